' Keeps one shared List(Of C_Hotel_Etat_M); Hotel_Etat_M calls Creer_Liste_Hotel_Etat_M before
' returning the field, while the SansCreation property reads and writes the same field directly.
Option Explicit On
Namespace Virtualisation
Class Liste_Hotel_Etat_M
    Private Shared _Hotel_Etat_M As List(Of C_Hotel_Etat_M)

#Region "Déclaration des propriétées"
    Public Shared Sub Creer_Liste_Hotel_Etat_M()


    End Sub
    Public Shared Property Hotel_Etat_M As List(Of C_Hotel_Etat_M)
        Get
            Creer_Liste_Hotel_Etat_M()
            Return _Hotel_Etat_M
        End Get
        Set(ByVal value As List(Of C_Hotel_Etat_M))
            _Hotel_Etat_M = value
        End Set
    End Property
    ''' <summary>
    ''' Reads the field without calling Creer_Liste_Hotel_Etat_M, so the result is Nothing until a
    ''' list has been assigned through either setter.
    ''' </summary>
    Public Shared Property Hotel_Etat_M_SansCreation As List(Of C_Hotel_Etat_M)
        Get
            Return _Hotel_Etat_M
        End Get
        Set(ByVal value As List(Of C_Hotel_Etat_M))
            _Hotel_Etat_M = value
        End Set
    End Property
#End Region
End Class
End Namespace
