' Caches a shared list of C_General_surface_et_commentaires from
' Liste_General_Elements.Lister_General_surface_et_commentaires. General_surface_et_commentaires
' loads it through Creer_Liste_General_Particules_nom while the field is Nothing, and
' General_surface_et_commentaires_SansCreation reads or replaces the same field with no load.
Namespace Virtualisation
Class Liste_General_surface_et_commentaires
    Private Shared _General_surface_et_commentaires As List(Of C_General_surface_et_commentaires)

    Public Shared Sub Creer_Liste_General_Particules_nom()
        ' Fills General_surface_et_commentaires through its setter, replacing any cached list.
        General_surface_et_commentaires = Liste_General_Elements.Lister_General_surface_et_commentaires()
    End Sub

    Public Shared Property General_surface_et_commentaires As List(Of C_General_surface_et_commentaires)
        Get
            ' Only Nothing triggers the load; an assigned empty list is returned as it stands.
            If _General_surface_et_commentaires Is Nothing Then Creer_Liste_General_Particules_nom()
            Return Liste_General_surface_et_commentaires._General_surface_et_commentaires
        End Get
        Set(value As List(Of C_General_surface_et_commentaires))
            Liste_General_surface_et_commentaires._General_surface_et_commentaires = value
        End Set
    End Property


    ''' <summary>
    ''' Returns Nothing until a list is loaded or assigned, and its setter changes what the loading
    ''' property returns.
    ''' </summary>
    Public Shared Property General_surface_et_commentaires_SansCreation As List(Of C_General_surface_et_commentaires)
        Get
            Return Liste_General_surface_et_commentaires._General_surface_et_commentaires
        End Get
        Set(value As List(Of C_General_surface_et_commentaires))
            Liste_General_surface_et_commentaires._General_surface_et_commentaires = value
        End Set
    End Property
End Class
End Namespace
