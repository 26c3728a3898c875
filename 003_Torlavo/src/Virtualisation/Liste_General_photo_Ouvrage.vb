' Caches a shared list of C_General_photo_Ouvrage from
' Liste_General_Elements.Lister_General_photo_Ouvrage. General_photo_Ouvrage loads it on the first
' read; General_photo_Ouvrage_SansCreation reads and replaces the same field without loading.
Namespace Virtualisation
Class Liste_General_photo_Ouvrage
    Private Shared _General_photo_Ouvrage As List(Of C_General_photo_Ouvrage)

    Public Shared Sub Creer_Liste_General_photo_Ouvrage()
        ' Each call lists again and replaces the cached collection.
        General_photo_Ouvrage = Liste_General_Elements.Lister_General_photo_Ouvrage()
    End Sub

    Public Shared Property General_photo_Ouvrage As List(Of C_General_photo_Ouvrage)
        Get
            ' A list with Count 0 is treated as loaded; only Nothing leads to a fetch.
            If _General_photo_Ouvrage Is Nothing Then Creer_Liste_General_photo_Ouvrage()
            Return Liste_General_photo_Ouvrage._General_photo_Ouvrage
        End Get
        Set(value As List(Of C_General_photo_Ouvrage))
            Liste_General_photo_Ouvrage._General_photo_Ouvrage = value
        End Set
    End Property


    ''' <summary>
    ''' May return Nothing, because no load is attempted here.
    ''' </summary>
    Public Shared Property General_photo_Ouvrage_SansCreation As List(Of C_General_photo_Ouvrage)
        Get
            Return Liste_General_photo_Ouvrage._General_photo_Ouvrage
        End Get
        Set(value As List(Of C_General_photo_Ouvrage))
            Liste_General_photo_Ouvrage._General_photo_Ouvrage = value
        End Set
    End Property
End Class
End Namespace
