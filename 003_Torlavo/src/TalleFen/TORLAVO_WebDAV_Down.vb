Imports Torlavo
Imports Torlavo.Fonction_Communes

Namespace Global.TalleFen
Module TORLAVO_WebDAV_Down
    ''' <summary>
    ''' This list lives as long as the module, so titles stay recorded between timer checks.
    ''' </summary>
    Private _liste_fichier_vue As New List(Of String) ' liste des titres de fichiers déjà vues pour ne pas les charges 2 fois


    Private _liste_commandes_a_traiter As New List(Of String) ' fichiers donnés en ligne de commande, en attente du timer

    Friend Sub Ajouter_Fichier_A_traiter_en_WebDAV(ByVal LigneDeCommande As String)
        If LigneDeCommande Is Nothing OrElse LigneDeCommande.Trim = "" Then Exit Sub
        SyncLock _liste_commandes_a_traiter
            _liste_commandes_a_traiter.Add(LigneDeCommande.Trim)
        End SyncLock
    End Sub

    'Vérifier les nouveaux fichiers :
    Friend Function VerifierNouveauFichiers() As Boolean
        Dim commandes As String()
        SyncLock _liste_commandes_a_traiter
            commandes = _liste_commandes_a_traiter.ToArray
            _liste_commandes_a_traiter.Clear()
        End SyncLock
        For Each _commandeFichier As String In commandes
            If Not _liste_fichier_vue.Contains(_commandeFichier) Then
                _liste_fichier_vue.Add(_commandeFichier)
                OuvertureNouveauFichier(_commandeFichier)
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Fetches the file from the WebDAV server into a folder of its own in the WebDAV exchange zone,
    ''' lists it for the watch and opens it. A path without http(s):// is taken on the server named
    ''' by the setting TORLAVO_WEBDAV (e.g. http://127.0.0.1:8080/).
    ''' </summary>
    Friend Sub OuvertureNouveauFichier(ByVal _commandeFichier As String)
        Try
            Dim adresse As String = _commandeFichier
            If Not adresse.StartsWith("http://", StringComparison.OrdinalIgnoreCase) AndAlso Not adresse.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then
                adresse = Environment.GetEnvironmentVariable("TORLAVO_WEBDAV").TrimEnd("/"c) & "/" & adresse.TrimStart("/"c)
            End If
            Dim titre As String = IO.Path.GetFileName(Uri.UnescapeDataString(New Uri(adresse).AbsolutePath))
            Dim repertoire As String = Mdl_Fonction_Communes.Nom_Repertoire_Temporaire_unique_zone_echange(Mdl_Fonction_Communes.Nom_Repertoire_Temporaire_Type._Zone_WEBDAV)
            IO.Directory.CreateDirectory(repertoire)
            Dim chemin As String = IO.Path.Combine(repertoire, titre)
            Using client As New Net.WebClient
                client.DownloadFile(adresse, chemin)
            End Using
            Dim info As New IO.FileInfo(chemin)
            SyncLock _liste_fichier_Fichier_WebDav
                _liste_fichier_Fichier_WebDav.Add(New C_Fichier_WebDav With {.Fichier_WebDAV = adresse, .Titre_Fichier = titre, .Chemin_local = chemin, .Date_modification = info.LastWriteTime, .Taille = info.Length})
            End SyncLock
            Actualiser_DTGV_Gestion_Dossiers_FromThread()
            Try
                Process.Start(chemin)
            Catch ex As Exception
                ' no program opens this kind of file here: the copy is still watched
            End Try
        Catch ex As Exception
            Message_erreur("OuvertureNouveauFichier " & _commandeFichier, ex, 1)
        End Try
    End Sub
End Module
End Namespace
