' Caches one shared list of C_General_Photo_Partie_Ouvrage from
' Liste_General_Elements.Lister_General_Photo_Partie_Ouvrage. General_Photo_Partie_Ouvrage loads
' on the first read while the field is Nothing; General_Photo_Partie_Ouvrage_SansCreation reads
' and writes the same field with no load.
Namespace Virtualisation
Class Liste_General_Photo_Partie_Ouvrage
    Private Shared _General_Photo_Partie_Ouvrage As List(Of C_General_Photo_Partie_Ouvrage)

    Public Shared Sub Creer_Liste_General_Photo_Partie_Ouvrage()
        ' Goes through the setter, so each call replaces whatever list is cached.
        General_Photo_Partie_Ouvrage = Liste_General_Elements.Lister_General_Photo_Partie_Ouvrage()
    End Sub

    Public Shared Property General_Photo_Partie_Ouvrage As List(Of C_General_Photo_Partie_Ouvrage)
        Get
            ' Loading happens only for Nothing; a list with Count 0 is returned unchanged.
            If _General_Photo_Partie_Ouvrage Is Nothing Then Creer_Liste_General_Photo_Partie_Ouvrage()
            Return Liste_General_Photo_Partie_Ouvrage._General_Photo_Partie_Ouvrage
        End Get
        Set(value As List(Of C_General_Photo_Partie_Ouvrage))
            Liste_General_Photo_Partie_Ouvrage._General_Photo_Partie_Ouvrage = value
        End Set
    End Property


    ''' <summary>
    ''' Can return Nothing, since it skips loading; assigning here also changes what
    ''' General_Photo_Partie_Ouvrage returns.
    ''' </summary>
    Public Shared Property General_Photo_Partie_Ouvrage_SansCreation As List(Of C_General_Photo_Partie_Ouvrage)
        Get
            Return Liste_General_Photo_Partie_Ouvrage._General_Photo_Partie_Ouvrage
        End Get
        Set(value As List(Of C_General_Photo_Partie_Ouvrage))
            Liste_General_Photo_Partie_Ouvrage._General_Photo_Partie_Ouvrage = value
        End Set
    End Property
End Class
End Namespace
