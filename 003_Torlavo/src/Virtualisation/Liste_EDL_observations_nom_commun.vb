' Serves one program-wide list of six reference/name pairs, built on first use. Reading
' EDL_observations_nom_commun while the backing field is Nothing runs
' Creer_EDL_observations_nom_commun, which stores a new list and fills it. Every later read hands
' back that same object, so additions or removals made by any caller are seen by all.
' EDL_observations_nom_commun_SansCreation shares the field but never builds it.
Namespace Virtualisation
Class Liste_EDL_observations_nom_commun
    Private Shared _EDL_observations_nom_commun As List(Of C_EDL_observations_nom_commun)

    Public Shared Sub Creer_EDL_observations_nom_commun()


        EDL_observations_nom_commun = New List(Of C_EDL_observations_nom_commun)

        EDL_observations_nom_commun.Add(New C_EDL_observations_nom_commun("2020.08.1023", "Approche fleuve"))
        EDL_observations_nom_commun.Add(New C_EDL_observations_nom_commun("2020.08.1024", "FEP"))
        EDL_observations_nom_commun.Add(New C_EDL_observations_nom_commun("2020.08.1025", ""))
        EDL_observations_nom_commun.Add(New C_EDL_observations_nom_commun("2020.08.1026", "Conditions climatiques"))
        EDL_observations_nom_commun.Add(New C_EDL_observations_nom_commun("2020.08.1027", "ABF / Monuments Historiques"))
        EDL_observations_nom_commun.Add(New C_EDL_observations_nom_commun("2020.08.1028", "Dispositions particulières"))


    End Sub

    Public Shared Property EDL_observations_nom_commun As List(Of C_EDL_observations_nom_commun)
        Get
            ' TypeOf Nothing Is List(...) evaluates to False, so a field that was never set, or
            ' was set to Nothing, causes the defaults to be rebuilt here.
            If Not (TypeOf (_EDL_observations_nom_commun) Is List(Of C_EDL_observations_nom_commun)) Then Creer_EDL_observations_nom_commun()
            Return _EDL_observations_nom_commun
        End Get
        Set(value As List(Of C_EDL_observations_nom_commun))
            _EDL_observations_nom_commun = value
        End Set
    End Property

    Public Shared Property EDL_observations_nom_commun_SansCreation As List(Of C_EDL_observations_nom_commun)
        Get
            Return _EDL_observations_nom_commun
        End Get
        Set(value As List(Of C_EDL_observations_nom_commun))
            _EDL_observations_nom_commun = value
        End Set
    End Property


End Class
End Namespace
