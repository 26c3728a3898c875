Imports System.Net

''' <summary>
''' The HTTPS upload queue of the transfer program and the sending of one file to the server named by
''' Repertoire_serveur_URL (the scheme comes with it), through the proxy of the options when one is set.
''' </summary>
Friend Class C_General_Internet_upload
    Friend ReadOnly File_attente As New List(Of C_Data_File_attente_Upload)
    Friend En_cours As C_Data_File_attente_Upload

    ''' <summary>A web client going through the proxy of the options (Config_HTTPS.ini) when one is set.</summary>
    Friend Shared Function Client() As WebClient
        Dim _client As New WebClient With {.Encoding = Text.Encoding.UTF8}
        If G_UtiliserUnProxy Then
            _client.Proxy = New WebProxy(G_Proxy1, CInt(G_Proxy2))
            If G_ProxyAuth Then _client.Proxy.Credentials = New NetworkCredential(G_ProxyAuth1, G_ProxyAuth2)
        End If
        Return _client
    End Function

    ''' <summary>Posts the file to upload?base=…&amp;chemin=folder/name; "" once the server answers OK, else the error.</summary>
    Friend Function Upload(_data As C_Data_File_attente_Upload) As String
        Try
            Using _client = Client()
                Dim _url = Repertoire_serveur_URL.TrimEnd("/"c) & "/upload?base=" & Uri.EscapeDataString(_data.ID_base) &
                    "&chemin=" & Uri.EscapeDataString(_data.Repertoire_distant.TrimEnd("/"c) & "/" & IO.Path.GetFileName(_data.Fichier_local))
                Dim _reponse = Text.Encoding.UTF8.GetString(_client.UploadData(_url, IO.File.ReadAllBytes(_data.Fichier_local)))
                Return If(_reponse = "OK", "", _reponse)
            End Using
        Catch ex As Exception When TypeOf ex Is WebException OrElse TypeOf ex Is IO.IOException
            Return ex.Message
        End Try
    End Function
End Class
