' Caches a shared list of C_General_Photo_Description from
' Liste_General_Elements.Lister_General_Photo_Description. General_Photo_Description loads it when
' the field is Nothing; General_Photo_Description_SansCreation shares that field but never loads,
' so both setters replace the same list.
Namespace Virtualisation
Class Liste_General_Photo_Description
    Private Shared _General_Photo_Description As List(Of C_General_Photo_Description)

    Public Shared Sub Creer_Liste_General_Photo_Description()
        ' Calling this again swaps in a freshly listed collection through the setter.
        General_Photo_Description = Liste_General_Elements.Lister_General_Photo_Description()
    End Sub

    Public Shared Property General_Photo_Description As List(Of C_General_Photo_Description)
        Get
            ' An empty but assigned list counts as loaded and is not fetched again.
            If _General_Photo_Description Is Nothing Then Creer_Liste_General_Photo_Description()
            Return Liste_General_Photo_Description._General_Photo_Description
        End Get
        Set(value As List(Of C_General_Photo_Description))
            Liste_General_Photo_Description._General_Photo_Description = value
        End Set
    End Property


    ''' <summary>
    ''' Returns Nothing until the list is loaded or set, letting callers check for it without
    ''' loading.
    ''' </summary>
    Public Shared Property General_Photo_Description_SansCreation As List(Of C_General_Photo_Description)
        Get
            Return Liste_General_Photo_Description._General_Photo_Description
        End Get
        Set(value As List(Of C_General_Photo_Description))
            Liste_General_Photo_Description._General_Photo_Description = value
        End Set
    End Property
End Class
End Namespace
