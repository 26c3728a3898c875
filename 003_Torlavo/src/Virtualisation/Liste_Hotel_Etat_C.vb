' Holds a single shared List(Of C_Hotel_Etat_C) for the assembly; the two static properties write
' the same field, so a list assigned through one is returned by the other.
Option Explicit On
Namespace Virtualisation
Friend Class Liste_Hotel_Etat_C
    Private Shared _Hotel_Etat_C As List(Of C_Hotel_Etat_C)

#Region "Déclaration des propriétées"
    Public Shared Sub Creer_Liste_Hotel_Etat_C()


    End Sub
    Public Shared Property Hotel_Etat_C As List(Of C_Hotel_Etat_C)
        Get
            Creer_Liste_Hotel_Etat_C()
            Return _Hotel_Etat_C
        End Get
        Set(ByVal value As List(Of C_Hotel_Etat_C))
            _Hotel_Etat_C = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the field without calling Creer_Liste_Hotel_Etat_C first, so it gives Nothing until
    ''' a list has been assigned through either setter.
    ''' </summary>
    Public Shared Property Hotel_Etat_C_SansCreation As List(Of C_Hotel_Etat_C)
        Get
            Return _Hotel_Etat_C
        End Get
        Set(ByVal value As List(Of C_Hotel_Etat_C))
            _Hotel_Etat_C = value
        End Set
    End Property
#End Region
End Class
End Namespace
