' Caches one shared list of C_General_Croquis_Menu taken from
' Liste_General_Elements.Lister_General_Croquis_Menu. Reading General_Croquis_Menu loads it on
' first use, while General_Croquis_Menu_SansCreation reads or replaces the same field without ever
' loading.
Namespace Virtualisation
Class Liste_General_Croquis_Menu
    Private Shared _General_Croquis_Menu As List(Of C_General_Croquis_Menu)

    Public Shared Sub Creer_Liste_General_Croquis_Menu()
        ' Writes through the property setter, so a second call replaces the cached list with a new
        ' one.
        General_Croquis_Menu = Liste_General_Elements.Lister_General_Croquis_Menu()
    End Sub

    Public Shared Property General_Croquis_Menu As List(Of C_General_Croquis_Menu)
        Get
            ' Only Nothing triggers a load: an assigned empty list, Count 0, is returned as is.
            If _General_Croquis_Menu Is Nothing Then Creer_Liste_General_Croquis_Menu()
            Return Liste_General_Croquis_Menu._General_Croquis_Menu
        End Get
        Set(value As List(Of C_General_Croquis_Menu))
            Liste_General_Croquis_Menu._General_Croquis_Menu = value
        End Set
    End Property


    Public Shared Property General_Croquis_Menu_SansCreation As List(Of C_General_Croquis_Menu)
        Get
            Return Liste_General_Croquis_Menu._General_Croquis_Menu
        End Get
        Set(value As List(Of C_General_Croquis_Menu))
            Liste_General_Croquis_Menu._General_Croquis_Menu = value
        End Set
    End Property
End Class
End Namespace
