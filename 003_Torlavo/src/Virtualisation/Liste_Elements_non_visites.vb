' Keeps a shared list of six C_Elements_non_visites entries, named Elem 1 to Elem 6, created on
' the first read of Elements_non_visites when the backing field holds no list.
' Elements_non_visites_SansCreation reads or replaces that field without building anything.
Namespace Virtualisation
Class Liste_Elements_non_visites
    Private Shared _Elements_non_visites As List(Of C_Elements_non_visites)

    Public Shared Sub Creer_Liste_Elements_non_visites()

        Elements_non_visites = New List(Of C_Elements_non_visites)

        ' All six entries use the same reference, 1223.01.1234, so a lookup by reference matches
        ' each of them, and only the name or the list position separates them.
        Elements_non_visites.Add(New C_Elements_non_visites("1223.01.1234", "Elem 1"))
        Elements_non_visites.Add(New C_Elements_non_visites("1223.01.1234", "Elem 2"))
        Elements_non_visites.Add(New C_Elements_non_visites("1223.01.1234", "Elem 3"))
        Elements_non_visites.Add(New C_Elements_non_visites("1223.01.1234", "Elem 4"))
        Elements_non_visites.Add(New C_Elements_non_visites("1223.01.1234", "Elem 5"))
        Elements_non_visites.Add(New C_Elements_non_visites("1223.01.1234", "Elem 6"))

    End Sub

    Public Shared Property Elements_non_visites As List(Of C_Elements_non_visites)
        Get
            If Not (TypeOf (_Elements_non_visites) Is List(Of C_Elements_non_visites)) Then Creer_Liste_Elements_non_visites()
            Return _Elements_non_visites
        End Get
        Set(value As List(Of C_Elements_non_visites))
            _Elements_non_visites = value
        End Set
    End Property

    Public Shared Property Elements_non_visites_SansCreation As List(Of C_Elements_non_visites)
        Get
            Return _Elements_non_visites
        End Get
        Set(value As List(Of C_Elements_non_visites))
            _Elements_non_visites = value
        End Set
    End Property


End Class
End Namespace
