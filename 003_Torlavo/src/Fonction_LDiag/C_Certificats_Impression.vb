Imports System.IO

Namespace Fonction_LDiag
    ''' <summary>
    ''' Classe contenant les certificats d'impression lus par le logiciel
    ''' </summary>
    Friend Class C_Certificats_Impression
        Private Shared MDP_Certificats_ELRANO As String = "<WORD_PASSWORD>"
        ''' <summary>
        ''' Texte à remplacer dans la diffusion par erreur de la récupération d'informations de licence au lieu de la bonne licence
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Phrase_non_dispo_Certificat As String = "Ce certificat n'est pas disponible à l'impression."
        ''' <summary>
        ''' Shared and rebuilt from one folder at a time, so it holds only the last folder scanned.
        ''' An archive that cannot be read adds a Nothing entry.
        ''' </summary>
        Public Shared liste_des_certificats As New Collections.Generic.List(Of C_Certificats)

#Region "Récupérer mot de passe Word General TorlaVo"
        Public Shared Function MDP_Word_TORLAVO() As String
            Return MDP_Certificats_ELRANO
        End Function
#End Region

#Region "Tester importation des certificats d'impression"
        ''' <summary>
        ''' Returns True unconditionally, so the refusal branch in
        ''' Activer_Certificat_Impression_dune_societe_avec_verification is not reached.
        ''' </summary>
        Public Shared Function Tester_Imoprtation_Certificats_impression_autorises() As Boolean
            Return True
        End Function
#End Region

#Region "Outils certificats impression"
#Region "Supprimer un certificat impression dans un dossier client"
        ''' <summary>
        ''' Deletes no file. It only rebuilds liste_des_certificats from the folder.
        ''' </summary>
        Public Shared Sub Supprimer_Certificat_Rechercher(ByVal _rep_dossier_client As String)
            Call Actualiser_liste_des_Certificats(_rep_dossier_client)
        End Sub
#End Region

#Region "Notices"
        Public Shared Sub Notices()

        End Sub
#End Region

#Region "Ajouter un certificat impression dans un dossier client"
        ''' <summary>
        ''' Copies the company's certificate archive and its _parameters archive from the
        ''' certificate base into the client folder under fixed names. Returns False when no company
        ''' is set (with no message), when the source is missing, or when a copy cannot be found
        ''' afterwards.
        ''' </summary>
        Public Shared Function Ajouter_Certificat_Rechercher(ByVal _rep_dossier_client As String, ByRef _formulaire_parent As System.Windows.Forms.Form) As Boolean
            Try
                ''Rappatrier fichiers certoifcats prorpes au dossier depuis la basse certificats générée auparavant
                If Lire_Parametre_Base_debarquer(Table_Parametres_logiciels.Table_user_field, CP_Societe_certificat_impression_courante) = "" Then Exit Function
                Dim Nom_Societe_Entree_Debarquer As String = Lire_Parametre_Base_debarquer(Table_Parametres_logiciels.Table_user_field, CP_Societe_certificat_impression_courante)

                ''Base certificats
                Dim Chemin_Base_certificats_absolu As String = System.IO.Path.GetFullPath(chemin_Base_Certificats_In_General_Folder).Replace(")", "")

                ''Créer
                If Creer_repertoire_si_nexiste_pas = False Then
                    Call directory_CreateDirectory(_rep_dossier_client)
                End If

                ''Récupérer chèmin certificat selon Licence courante ou Entreprise courante
                Dim Depuis_Certificat_chemin As String = Chemin_Base_certificats_absolu _
                    & "\" & Nom_Societe_Entree_Debarquer _
                    & ".zip"

                ''Effacer tous les certificats du dossier client
                Supprimer_Certificat_Rechercher(_rep_dossier_client)

                ''Vérifier que le fichier certificat existe
                If My.Computer.FileSystem.FileExists(Depuis_Certificat_chemin) = False Then
                    ' Each message box in this class sits between two calls to
                    ' Redim_DBA_Impression_aff_Zoom_MDI.
                    Call Redim_DBA_Impression_aff_Zoom_MDI(NP_Pas_Agrandir_Affichage)
                    Langue_logiciel.MsgBox_Texte_0053_Message_fichier_du_certificat_inexistant(Depuis_Certificat_chemin, Nom_Societe_Entree_Debarquer)
                    Call Redim_DBA_Impression_aff_Zoom_MDI(NP_Pas_Agrandir_Affichage)
                    Return False
                End If

                ''Ajouter parametres_logiciels
                If C_Certificats_Impression.Tester_Certificat_Impression_dune_societe_autorise(Depuis_Certificat_chemin) = True Then
                    ''Copier le certificat dans le dossier client
                    Dim Destination_Certificat_chemin As String = _rep_dossier_client & "\" & ".zip"
                    ' The copy is judged only by the file existing afterwards. The destination is
                    ' the fixed name ".zip", the same name
                    ' Activer_Certificat_Impression_dune_societe_avec_verification writes.
                    Call file_copy_or_upload(Depuis_Certificat_chemin, Destination_Certificat_chemin, _formulaire_parent)

                    ''Vérifier que la copie est correctement effectuée
                    If My.Computer.FileSystem.FileExists(Destination_Certificat_chemin) = False Then
                        Return False
                    End If

                    ''Ajouter également les parametres_logiciels LD
                    Depuis_Certificat_chemin = Chemin_Base_certificats_absolu _
                        & "\" & Nom_Societe_Entree_Debarquer _
                        & "_parameters.zip"

                    ''Copier le certificat dans le dossier client
                    Destination_Certificat_chemin = _rep_dossier_client & "\" & "_parameters.zip"

                    ' If this second copy fails, the certificate copied above stays in the client
                    ' folder and the method returns False.
                    Call file_copy_or_upload(Depuis_Certificat_chemin, Destination_Certificat_chemin, _formulaire_parent)

                    ''Vérifier que la copie est correctement effectuée
                    If My.Computer.FileSystem.FileExists(Destination_Certificat_chemin) = False Then
                        Return False
                    End If
                End If

                ''Lancer l'actualisation de la liste des certificats
                Actualiser_liste_des_Certificats(_rep_dossier_client)

                ''Message info
                Call Redim_DBA_Impression_aff_Zoom_MDI(NP_Pas_Agrandir_Affichage)
                ' Shows Depuis_Certificat_chemin. That is the _parameters.zip source when the
                ' copies ran, and the certificate source when the certificate was not authorised.
                ' That case also ends here with True.
                Langue_logiciel.MsgBox_Texte_0054_Message_info_certificat_ajoute(Depuis_Certificat_chemin)
                Call Redim_DBA_Impression_aff_Zoom_MDI(NP_Pas_Agrandir_Affichage)
                Return True
            Catch
                ' Any exception shows the temporary file name, cut to
                ' LargeurMaxFichiersTemporaires, and returns False.
                Call Redim_DBA_Impression_aff_Zoom_MDI(NP_Pas_Agrandir_Affichage)
                Langue_logiciel.MsgBox_Texte_0055_Message_erreur_des_le_chargement_du_certificat(_Fichier_Temporaire.Limit(LargeurMaxFichiersTemporaires))
                Call Redim_DBA_Impression_aff_Zoom_MDI(NP_Pas_Agrandir_Affichage)
                Return False
            End Try
        End Function
#End Region
#End Region

        ''' <summary>
        ''' Ignores its arguments and returns True.
        ''' </summary>
        Public Shared Function Importer_parametres_Cerificat_sur_internet(ByVal Mode_silence As Boolean, ByVal _id_societe_certificat As String, ByVal destination_fichier_de_sauvegarde_des_parametre As String) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Builds &lt;certificate base&gt;\&lt;company&gt;.zip without checking that it exists. On
        ''' an exception, False comes back converted to the text "False".
        ''' </summary>
        Public Shared Function Get_Certificat_Impression_dune_societe_Modeles(ByVal _rep_dossier_client As String, ByVal nom_entreprise_recherchee As String) As String
            Try
                ''Base certificats
                Dim Chemin_Base_certificats_absolu As String = System.IO.Path.GetFullPath(chemin_Base_Certificats_In_General_Folder).Replace(")", "")

                ''Chemim fichier
                Dim Depuis_Certificat_chemin As String = Chemin_Base_certificats_absolu & "\" & nom_entreprise_recherchee & ".zip"

                Return (Depuis_Certificat_chemin)
            Catch
                Call Redim_DBA_Impression_aff_Zoom_MDI(NP_Pas_Agrandir_Affichage)
                Langue_logiciel.MsgBox_Texte_0055_Message_erreur_des_le_chargement_du_certificat(_Fichier_Temporaire.Limit(LargeurMaxFichiersTemporaires))
                Call Redim_DBA_Impression_aff_Zoom_MDI(NP_Pas_Agrandir_Affichage)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Refreshes the list, copies &lt;company&gt;.zip from the certificate base into the client
        ''' folder as ".zip" (without the parameters archive), then refreshes again. Messages appear
        ''' only when avec_messages_informations is True. The refresh also runs after an exception.
        ''' </summary>
        Public Shared Function Activer_Certificat_Impression_dune_societe_avec_verification(ByVal _rep_dossier_client As String, ByVal nom_entreprise_recherchee As String, ByVal avec_messages_informations As Boolean) As Boolean
            Try
                ''Actualiser la liste des certificats
                Actualiser_liste_des_Certificats(_rep_dossier_client)

                ''Importer certificat seulement si la famille de la licence le permet
                If Tester_Imoprtation_Certificats_impression_autorises() = True Then
                    ''Rappatrier fichier certificat modèle dnas le dossier client
                    ''Supprimmer tous les certificats du dossier client
                    Call Supprimer_Certificat_Rechercher(_rep_dossier_client)

                    ''Base certificats
                    Dim Depuis_Roche_Certificat_chemin As String = Get_Certificat_Impression_dune_societe_Modeles(_rep_dossier_client, nom_entreprise_recherchee)

                    ''Vérifier que le fichier certificat existe
                    If My.Computer.FileSystem.FileExists(Depuis_Roche_Certificat_chemin) = False Then
                        ''Si le certificat n'existe pas on informe l'utilisateur -> anomalie probable pendant le cours du logiciel
                        If avec_messages_informations = True Then
                            Call Redim_DBA_Impression_aff_Zoom_MDI(NP_Pas_Agrandir_Affichage)
                            Langue_logiciel.MsgBox_Texte_0057_Message_fichier_certificat_inexistant(Depuis_Roche_Certificat_chemin, Langue_logiciel.Txt_0066_Le_Certificat_defini)
                            Call Redim_DBA_Impression_aff_Zoom_MDI(NP_Pas_Agrandir_Affichage)
                        End If
                    Else
                        ''Copier le certificat modèle depuis le disque local
                        Call file_copy_or_upload(Depuis_Roche_Certificat_chemin, _rep_dossier_client & "\.zip", Nothing)

                        ''Réactualiser la liste des certificats
                        Actualiser_liste_des_Certificats(_rep_dossier_client)
                        Return True
                    End If
                Else
                    ''Message en cas d'anomalie
                    If avec_messages_informations = True Then
                        Langue_logiciel.MsgBox_Texte_0060_Message_information_tableau_general_impossible_de_tester_certificat_impression_autorise(_rep_dossier_client)
                    End If
                    Return False
                End If

                ''Réactualiser la liste des certificats
                Actualiser_liste_des_Certificats(_rep_dossier_client)
                Return True
            Catch
                If avec_messages_informations = True Then
                    Call Redim_DBA_Impression_aff_Zoom_MDI(NP_Pas_Agrandir_Affichage)
                    Langue_logiciel.MsgBox_Texte_0058_Message_erreur_dans_le_chargement_du_certificat(_Fichier_Temporaire.Limit(LargeurMaxFichiersTemporaires))
                    Call Redim_DBA_Impression_aff_Zoom_MDI(NP_Pas_Agrandir_Affichage)
                End If
                ''Réactualiser la liste des certificats
                Actualiser_liste_des_Certificats(_rep_dossier_client)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Lire_Certificat never returns Nothing, so the test rests on id_marie, which stays
        ''' Nothing when the file has no ID_MARIE entry. Any exception, including a malformed entry,
        ''' gives False.
        ''' </summary>
        Public Shared Function Tester_Certificat_Impression_dune_societe_autorise(ByVal Chemin_fichier_certificat As String) As Boolean
            Try
                Dim _LE_Certificat As C_Certificats_Impression.C_Certificats = Lire_Certificat(Chemin_fichier_certificat)
                If Tester_cles_specifiques_pour_chaque_societe(_LE_Certificat.id_marie) = True Then
                    Return True
                Else
                    Return False
                End If
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The list is cleared before the folder is read, so an exception leaves it empty. A path
        ''' counts when ".zip" appears anywhere in it, folder names included. Files containing
        ''' "_parameters.zip" are skipped.
        ''' </summary>
        Public Shared Sub Actualiser_liste_des_Certificats(ByVal _rep_dossier_client As String)
            liste_des_certificats.Clear()
            Dim liste_tous_les_fichiers As List(Of String) = Read_Folder_content_recursif(_rep_dossier_client)
            For Each Ligne As String In liste_tous_les_fichiers
                If Ligne.Contains(".zip") = True AndAlso Ligne.Contains("_parameters.zip") = False Then
                    Dim objDBA As C_Certificats_Impression.C_Certificats = Lire_Certificat_dans_le_zip(Ligne)
                    liste_des_certificats.Add(objDBA)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Reads &lt;_Destination&gt;.cert when it exists. Otherwise it extracts the archive into
        ''' _rep_Fichier_Temporaire and reads the .cert named after it, so X.zip gives
        ''' &lt;temp&gt;\X.cert. Any exception returns Nothing.
        ''' </summary>
        Public Shared Function Lire_Certificat_dans_le_zip(ByVal Chemin_fichier_certificat_zip As String) As C_Certificats_Impression.C_Certificats
            Try
                ''Lire le contenu du fichier zip du certificat
                Read_Folder_content_recursif(Chemin_fichier_certificat_zip)

                If file_exists(_Destination & ".cert") = True Then
                    Return Lire_Certificat(_Destination & ".cert")
                Else
                    Langue_logiciel.MsgBox_Texte_0236_Tous_les_fichiers_commencant_par_LCI_ET_avec_extension_DAT_ECRAS_SINON(_Fichier_Temporaire.Limit(LargeurMaxFichiersTemporaires), _rep_Fichier_Temporaire.Limit(LargeurMaxFichiersTemporaires))
                    C_Désarchivage_Archive.DecompresserArchive(Chemin_fichier_certificat_zip, _rep_Fichier_Temporaire)
                    Return Lire_Certificat(_rep_Fichier_Temporaire & "\" & Path.GetFileNameWithoutExtension(Chemin_fichier_certificat_zip) & ".cert")
                End If
            Catch
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' For a missing file, shows a message and returns an empty certificate whose fields are
        ''' all Nothing. The result itself is never Nothing.
        ''' </summary>
        Public Shared Function Lire_Certificat(ByVal Chemin_fichier_certificat As String) As C_Certificats_Impression.C_Certificats
            Lire_Certificat = New C_Certificats_Impression.C_Certificats

            ''Verifier que le fichier Existe -> Sinon construit importe quoi
            If file_exists(Chemin_fichier_certificat, True) = False Then
                Langue_logiciel.MsgBox_Texte_0056_Message_fichier_du_certificat_inexistant(Chemin_fichier_certificat, "")
                Return Lire_Certificat
            End If

            ''Récupérer info depuis Fichier
            Dim Struct_Certificat_information_recolte As String = Read_File_and_Return_Text(Chemin_fichier_certificat, True, False)

            ''Morceau de string
            Dim morceau_du_string() As String = Struct_Certificat_information_recolte.Split(New String() {"***"}, StringSplitOptions.None)

            ''Tester les informations lues 
            For Each morceau As String In morceau_du_string
                ' Entries are split on "***" and each one is read as KEY###value.
                ' "NOM###ABC***SERIE###12***ID_MARIE###7" sets Nom to "ABC", serie to "12" and
                ' id_marie to "7". Unknown keys and text after a second ### are ignored, and a
                ' later repeat of a key wins. A known key with no ### throws
                ' IndexOutOfRangeException, which is not caught here.
                Dim mini_morceau() As String = morceau.Split(New String() {"###"}, StringSplitOptions.None)

                ''Cncaténer les différentes éentités
                If mini_morceau(0) = "NOM" Then
                    Lire_Certificat.Nom = mini_morceau(1)
                ElseIf mini_morceau(0) = "SERIE" Then
                    Lire_Certificat.serie = mini_morceau(1)
                ElseIf mini_morceau(0) = "ID_MARIE" Then
                    Lire_Certificat.id_marie = mini_morceau(1)
                End If
            Next
        End Function

#Region "Création des Exports"
        ''' <summary>
        ''' Builds the parameters export. It reconnects the client and general databases, rebuilds
        ''' the general tables, zips the temporary SQLite file to the backup destination and exports
        ''' images. It then may drop the _mere table and delete the client database. Returns the
        ''' destination path with ".zip" appended.
        ''' </summary>
        Public Shared Function Creation_Fichier_parametres_LD_Certificat_impression(ByVal Rep_Base_donnees_centrales As String, ByVal Message_pour_affichager_des_details As Boolean) As String
            Langue_logiciel.MsgBox_Texte_0365_Message_actualisation_image_BASE_LDIAG(Rep_Base_donnees_centrales)

            ''Déconnecter la base sous peine de contrainte
            fn_connexion_cloud("disconnect_all")

            ''Reconnecter ---> ATTENTION NE PAS GENERER D'ERREUR
            If connectBD(base_client(Rep_Base_donnees_centrales)) = False Then
                ' A second attempt is made and its result ignored, so a failed connection raises
                ' no error here.
                Call connectBD(base_client(Rep_Base_donnees_centrales))
            End If

            ''Déconnecter la base sous peine de contrainte
            fn_connexion_cloud("disconnect_all")

            ''Reconnecter -> ATTENTION NE PAS GENERER D'ERREUR
            If connectBD(General.base_general_client) = False Then
                ' Same single retry for the general base.
                Call connectBD(General.base_general_client)
            End If

            ''Créer la base LDiag du certificat 
            Call Redim_DBA_aff_Zoom_MDI(NP_Pas_Agrandir_Affichage)
            Call sup_doublon_tables_ajout_champ_general_client()
            Call Redim_DBA_aff_Zoom_MDI(NP_Pas_Agrandir_Affichage)

            ''Ajouter les couleurs au DBA lu depuis le Fichier Temporaire
            Call Redim_DBA_aff_Zoom_MDI(NP_Pas_Agrandir_Affichage)
            ''File Soucre
            Dim Fichier_Source As String = rep_Fichier_Temporaire & "\" & S_Base_fonct_BD_Map_01 & ".sqlite"

            ''Nom de au compact
            Dim Nom_Au_Compact As String = rep_Fichier_Temporaire & "\" & S_Base_fonct_BD_Map_01 & ".zip"

            ''Definir le nom du fichier de destination de la copie de la base de données actuelle
            Dim Fichier_Destination As String = Destination_backup_parameters_logiciel_utilis


            ''Récupérer fichier extion
            Rename_file(Fichier_Destination, Fichier_Destination & ".zip")
            ' The returned path carries the suffix: a destination of ...\params becomes
            ' ...\params.zip, and the compressed file is copied there.
            Fichier_Destination &= ".zip"

            ''Au compact real 
            Call Compresser_fichier_fournit(Fichier_Source, Nom_Au_Compact)

            ''Renommer un copié le fichir donction
            Call file_copy_or_upload(Nom_Au_Compact, Fichier_Destination, Nothing)


            ''Export Global des Images
            Call C_Base_Interne_Photo.Export_Global_Images()
            Call C_Base_Interne_Photo.Export_Global_Images()
            Call Redim_DBA_aff_Zoom_MDI(NP_Pas_Agrandir_Affichage)

            ''Exporter Base photo
            Call Redim_DBA_aff_Zoom_MDI(NP_Pas_Agrandir_Affichage)
            Call C_Base_Interne_Photo.Export_Global_Images()
            Call Redim_DBA_aff_Zoom_MDI(NP_Pas_Agrandir_Affichage)

            ''RAZ Base mere SIREN utilisateur
            If LRAZ_Base_mere = True Then
                Call Redim_DBA_aff_Zoom_MDI(NP_Pas_Agrandir_Affichage)
                ' IF EXISTS turns the drop into a no-op when the table is absent. Only the table
                ' named with the "_mere" suffix is dropped.
                Set_PRAGMA_General_Client("DROP TABLE IF EXISTS " & Nom_Table_general_client & "_mere")
                Call Redim_DBA_aff_Zoom_MDI(NP_Pas_Agrandir_Affichage)
            End If

            ''Supprimer la base de la licence utilisateur
            If NP_Supprimer_Base_Mere = True AndAlso file_exists(base_client(Rep_Base_donnees_centrales)) = True Then
                ''Faire attention le certificat peut exister même sans l'existence de la base des fonctions
                fn_connexion_cloud("disconnect_all")

                ''Supprimer la base
                Call Delete_file(base_client(Rep_Base_donnees_centrales))

            End If

            ''Retourner la destination du fichier d'export des fichierr
            Return Fichier_Destination
        End Function
#End Region

        ''' <summary>
        ''' Mode_silence is inverted into the message flag passed to
        ''' Activer_Certificat_Impression_dune_societe_avec_verification. The company comes from the
        ''' user field CP_Societe_certificat_impression_courante. With Mettre_a_jour_si_necessaire
        ''' False, no repair is tried.
        ''' </summary>
        Public Shared Function Tester_Certificat_A_Jour(ByVal _rep_dossier_client As String, ByVal Mode_silence As Boolean, ByVal Mettre_a_jour_si_necessaire As Boolean) As Integer
            ''Pas de certificat -> 3 ou 4
            ''Licence non autorisée -> 5 
            ''Le Certificat n'est pas le bon -> 6
            ''Le certificat passe le test -> 7
            ''Tous les problèmes ont pu être résolus -> 8

            ''Parcourir la liste des certificats
            ''Vérifier la présence de certificats
            If Tester_presence_certificats(_rep_dossier_client) = True Then
                ''Vérifier le bon accord avec la licence
                ''Récupérer licence courante

                ''LA SOCIETE NE NECESSITE PAS UNE VERIFICATION POUR ACTIVER LE CERTIFICAT D'IMPRESSION OU PAS
                If Tester_Certificat_Impression_dune_societe_autorise(_rep_dossier_client) = True Then
                    ''Vérifier que le certificat est à jour
                    If Tester_Certificat_Impression_dune_societe_a_jour(_rep_dossier_client, _rep_LD_official_certificate) = True Then
                        ''Le certificat est correct -> OK
                        Return 7
                    Else
                        ''Tester accord du certificat et licence
                        If Mettre_a_jour_si_necessaire = True Then
                            ''Le certificat est obsolète -> on le change comme si c'était la première fois
                            If Activer_Certificat_Impression_dune_societe_avec_verification(_rep_dossier_client, Lire_Parametre_Base_debarquer(Table_Parametres_logiciels.Table_user_field, CP_Societe_certificat_impression_courante), Not Mode_silence) = True Then Return 8
                        End If
                        ''Certificat obsolète sans actualisation ou actualisation impossible
                        Return 6
                    End If
                Else
                    ''La licence n'est pas autorisée pour ce certificat
                    Return 5
                End If
            Else
                ''Réinstaller le certificat au besoin
                If Mettre_a_jour_si_necessaire = True Then
                    ' A failed reinstall falls through to 4.
                    If Activer_Certificat_Impression_dune_societe_avec_verification(_rep_dossier_client, Lire_Parametre_Base_debarquer(Table_Parametres_logiciels.Table_user_field, CP_Societe_certificat_impression_courante), Not Mode_silence) = True Then Return 8

                    ''Pas de certificat
                    Return 4
                End If
                ' Reached only when Mettre_a_jour_si_necessaire is False.
                Return 3
            End If

        End Function

        ''' <summary>
        ''' VB string comparison treats Nothing as "", so a certificate without ID_MARIE also gives
        ''' False. Exceptions from Lire_Certificat are not caught here.
        ''' </summary>
        Public Shared Function Importer_parametres_LD_Certificat_impression(ByVal Chemin_fichier_certificat As String) As Boolean
            If Lire_Certificat(Chemin_fichier_certificat).id_marie = "" Then Return False
            Return True
        End Function

        ''' <summary>
        ''' Returns True without reading the file.
        ''' </summary>
        Public Shared Function Appliquer_parametres_LD_Certificat_impression(ByVal Chemin_fichier_certificat As String) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Lire_Certificat fills Nom, serie and id_marie.
        ''' </summary>
        Friend Class C_Certificats
            Public Nom As String
            Public rep As String
            Public serie As String
            Public id_marie As String
            Public repertoire_absolu_rep As String
        End Class
    End Class
End Namespace
