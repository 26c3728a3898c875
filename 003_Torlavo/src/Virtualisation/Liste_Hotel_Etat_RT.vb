' Keeps a single shared List(Of C_Hotel_Etat_RT); Hotel_Etat_RT calls Creer_Liste_Hotel_Etat_RT
' before each read, and both properties assign to the same field.
Option Explicit On

Namespace Virtualisation
Class Liste_Hotel_Etat_RT
    Private Shared _Hotel_Etat_RT As List(Of C_Hotel_Etat_RT)

#Region "Déclaration des propriétées"
    Public Shared Sub Creer_Liste_Hotel_Etat_RT()


    End Sub
    Public Shared Property Hotel_Etat_RT As List(Of C_Hotel_Etat_RT)
        Get
            Creer_Liste_Hotel_Etat_RT()
            Return _Hotel_Etat_RT
        End Get
        Set(ByVal value As List(Of C_Hotel_Etat_RT))
            _Hotel_Etat_RT = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the shared field without calling Creer_Liste_Hotel_Etat_RT, so the result is Nothing
    ''' until a list has been assigned through either setter.
    ''' </summary>
    Public Shared Property Hotel_Etat_RT_SansCreation As List(Of C_Hotel_Etat_RT)
        Get
            Return _Hotel_Etat_RT
        End Get
        Set(ByVal value As List(Of C_Hotel_Etat_RT))
            _Hotel_Etat_RT = value
        End Set
    End Property
#End Region
End Class
End Namespace
