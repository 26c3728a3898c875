' Keeps one shared list of C_Etat_Lieux_Chiffrage. Both properties read and write the same static
' field, so a list set through one name is returned by the other, and it is Nothing until
' assigned.
Namespace Virtualisation
Class Liste_Etat_Lieux_Chiffrage

    Private Shared _Etat_Lieux_Chiffrage As List(Of C_Etat_Lieux_Chiffrage)

    Public Shared Sub Creer_Liste_Etat_Lieux_Chiffrage()

    End Sub
    Public Shared Property Etat_Lieux_Chiffrage() As List(Of C_Etat_Lieux_Chiffrage)
        Get
            Return _Etat_Lieux_Chiffrage
        End Get
        Set(value As List(Of C_Etat_Lieux_Chiffrage))
            _Etat_Lieux_Chiffrage = value
        End Set
    End Property

    Public Shared Property Etat_Lieux_Chiffrage_SansCreation() As List(Of C_Etat_Lieux_Chiffrage)
        Get
            Return _Etat_Lieux_Chiffrage
        End Get
        Set(value As List(Of C_Etat_Lieux_Chiffrage))
            _Etat_Lieux_Chiffrage = value
        End Set
    End Property

End Class
End Namespace
