' Caches a shared list of C_General_Prefecture from
' Liste_General_Elements.Lister_General_Prefecture. General_Prefecture loads it on the first read,
' and General_Prefecture_SansCreation gives the same field without loading.
Namespace Virtualisation
Class Liste_General_Prefecture
    Private Shared _General_Prefecture As List(Of C_General_Prefecture)

    Public Shared Sub Creer_Liste_General_Prefecture()
        ' Each call fetches again and overwrites the cached list.
        General_Prefecture = Liste_General_Elements.Lister_General_Prefecture()
    End Sub

    Public Shared Property General_Prefecture As List(Of C_General_Prefecture)
        Get
            ' Setting Nothing forces a reload on the next read; an empty list does not.
            If _General_Prefecture Is Nothing Then Creer_Liste_General_Prefecture()
            Return Liste_General_Prefecture._General_Prefecture
        End Get
        Set(value As List(Of C_General_Prefecture))
            Liste_General_Prefecture._General_Prefecture = value
        End Set
    End Property


    ''' <summary>
    ''' Yields Nothing before any load or assignment.
    ''' </summary>
    Public Shared Property General_Prefecture_SansCreation As List(Of C_General_Prefecture)
        Get
            Return Liste_General_Prefecture._General_Prefecture
        End Get
        Set(value As List(Of C_General_Prefecture))
            Liste_General_Prefecture._General_Prefecture = value
        End Set
    End Property
End Class
End Namespace
