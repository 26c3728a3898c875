' Holds one process-wide list of C_EDL_nom_commun, created lazily by Creer_EDL_nom_commun and
' shared by two properties over the same field.
Namespace Virtualisation

Class Liste_EDL_nom_commun
    Private Shared _EDL_nom_commun As List(Of C_EDL_nom_commun)

    Public Shared Sub Creer_EDL_nom_commun()

        ' Only a missing list is created; an existing list, empty or filled, is kept as it is, so
        ' calling this does not clear it.
        If _EDL_nom_commun Is Nothing Then _EDL_nom_commun = New List(Of C_EDL_nom_commun)


    End Sub

    Public Shared Property EDL_nom_commun() As List(Of C_EDL_nom_commun)
        Get
            Return Liste_EDL_nom_commun._EDL_nom_commun
        End Get
        Set(ByVal Value As List(Of C_EDL_nom_commun))
            Liste_EDL_nom_commun._EDL_nom_commun = Value
        End Set
    End Property

    Public Shared Property EDL_nom_commun_SansCreation() As List(Of C_EDL_nom_commun)
        Get
            Return Liste_EDL_nom_commun._EDL_nom_commun
        End Get
        Set(ByVal Value As List(Of C_EDL_nom_commun))
            Liste_EDL_nom_commun._EDL_nom_commun = Value
        End Set
    End Property
End Class
End Namespace
