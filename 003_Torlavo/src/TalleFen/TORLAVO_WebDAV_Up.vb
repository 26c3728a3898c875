Imports Torlavo
#Region "References"
'References Sytèmes
Imports Torlavo.Fonction_Communes
#End Region

Namespace Global.TalleFen
Module TORLAVO_WebDAV_Up

    ''' <summary>
    ''' Sends back every file whose local copy changed. The caller looks for new files only when
    ''' this returns True, that is when no send failed.
    ''' </summary>
    Friend Function VerifierMAJFichiers() As Boolean
        Dim fichiers As C_Fichier_WebDav()
        SyncLock _liste_fichier_Fichier_WebDav
            fichiers = _liste_fichier_Fichier_WebDav.ToArray
        End SyncLock
        Dim resultat As Boolean = True
        For Each _C_Fichier_WebDav As C_Fichier_WebDav In fichiers
            If Analyser_MAJ_Fichier(_C_Fichier_WebDav) Then
                If Envoyer_Fichier(_C_Fichier_WebDav).Reponse = "OK" Then
                    Actualiser_DTGV_Gestion_Dossiers_FromThread()
                Else
                    resultat = False
                End If
            End If
        Next
        Return resultat
    End Function

    ''' <summary>
    ''' True when the local copy was changed since it was fetched or last sent.
    ''' </summary>
    Private Function Analyser_MAJ_Fichier(ByVal _C_Fichier_WebDav As C_Fichier_WebDav) As Boolean
        Dim info As New IO.FileInfo(_C_Fichier_WebDav.Chemin_local)
        If Not info.Exists Then Return False
        Return info.LastWriteTime <> _C_Fichier_WebDav.Date_modification OrElse info.Length <> _C_Fichier_WebDav.Taille
    End Function

    ''' <summary>
    ''' Puts the local copy back on the WebDAV server at its address; on success the date and
    ''' size sent are kept, so it is sent again only when it changes again.
    ''' </summary>
    Private Function Envoyer_Fichier(ByVal _C_Fichier_WebDav As C_Fichier_WebDav) As C_Internet_upload_Resultat
        Dim info As New IO.FileInfo(_C_Fichier_WebDav.Chemin_local)
        Dim date_envoi As Date = info.LastWriteTime
        Dim taille As Long = info.Length
        Try
            Dim reponse As Byte()
            Using client As New Net.WebClient
                reponse = client.UploadFile(_C_Fichier_WebDav.Fichier_WebDAV, "PUT", _C_Fichier_WebDav.Chemin_local)
            End Using
            _C_Fichier_WebDav.Date_modification = date_envoi
            _C_Fichier_WebDav.Taille = taille
            Return New C_Internet_upload_Resultat("OK", "", Text.Encoding.UTF8.GetString(reponse))
        Catch ex As Exception
            Message_erreur("Envoyer_Fichier " & _C_Fichier_WebDav.Fichier_WebDAV, ex, 1)
            Return New C_Internet_upload_Resultat("ERREUR", ex.Message, ex.ToString)
        End Try
    End Function
End Module
End Namespace
