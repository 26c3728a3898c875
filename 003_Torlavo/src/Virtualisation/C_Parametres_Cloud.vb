' Loads cloud synchronisation settings as XML text and can upload a new settings string to the
' web. Charger_config_fenetre resets one default and reads both the local file copy and the remote
' copy on every call. ForceDownload picks which copy is used, and a single tag is then copied into
' its property through Import_XML_traitement_Update_isoler_correctif_si_present.
' SetParametres_cloud_From_Web builds the upload payload and posts it. When the server answers
' with the confirmation text, it records a block end time one minute ahead under date_fin_blocage.
Imports Torlavo.Fonction_Communes
Namespace Virtualisation
Class C_Parametres_Cloud

    Public Variable_pour_blocage_synchro As Windows.Forms.Form


    ''' <summary>
    ''' Runs at the start of every load, so this property is back to "0" even when the load stops
    ''' early on an empty configuration; other properties keep their previous values.
    ''' </summary>
    Private Sub initialiser_les_champs_defauts()
        Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers = "0"

    End Sub
    Public Property Chk_Actver_ParametrageDifferent_Poste As String
    Public Property Chk_Syncro_Dossiers_UPL As String
    Public Property Chk_Syncro_Dossiers_Down As String
    Public Property Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers As String
    Public Property Mot_de_Passe_Admin As String
    Public Property Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste As String
    Public Property Lbl_dates_recup_dossiers As String
    Public Property Lbl_dates_upload_dossiers As String
    Public Property Chk_Actualiser_l_etat_de_synchronisation As String
    Public Property Lbl_dates_recup_dossiers_max_x_jours As String


    Public Charger_config_fenetre_derniere_validation As System.Double

    ''' <summary>
    ''' Errors are logged and swallowed, so the caller cannot tell a failed load from a load with no
    ''' configuration.
    ''' </summary>
    Public Sub Charger_config_fenetre(ForceDownload As Boolean)
        Try

            Me.initialiser_les_champs_defauts()


            Dim Local_xml_config As String = ""
            Local_xml_config = Torlavo.Fonction_Communes.Fonctions_diverses.Lire_fichier_ini(Torlavo.Fonction_Communes.Fonctions_diverses.Parametres_cloud_File_path, "")

            ' The download runs whatever ForceDownload says; on failure
            ' GetParametres_cloud_From_Web returns an empty string.
            Dim Distant_xml_config As String = GetParametres_cloud_From_Web()
            Dim _xml_config As String = ""

            ' There is no fallback: with ForceDownload set, an empty remote copy ends the load
            ' even if the local copy has content.
            If ForceDownload = True Then

                _xml_config = Distant_xml_config

            Else

                _xml_config = Local_xml_config

            End If

            If String.IsNullOrEmpty(_xml_config) = True Then
                Exit Sub
            End If

            ' Only this one tag is read from the XML, and its value goes into
            ' Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste.
            Me.Import_XML_traitement_Update_isoler_correctif_si_present(Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste, _xml_config, "Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste")

        Catch ex As Exception
            Torlavo.Fonction_Communes.Log.ajouter("Erreur - " & ex.Message & " - " & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Returns an empty string when the download fails or returns nothing; both cases are only
    ''' logged.
    ''' </summary>
    Private Function GetParametres_cloud_From_Web() As String
        Dim _webcontent As String = ""

        Try
            _webcontent = Fonctions_Web.Sharepoint_url.DownloadString(Fonctions_Web.Sharepoint_url.Liste_url_Sharepoint.Download_Licel_Synchro_Parametres_cloud_config__synchronise_xml)

            If String.IsNullOrEmpty(_webcontent) = True Then
                Log.ajouter("_webcontent is nothing.")
            End If
        Catch ex As Exception
            Torlavo.Fonction_Communes.Log.ajouter("Erreur - " & ex.Message & " - " & ex.StackTrace)
        End Try

        Return _webcontent
    End Function

    Friend Function SetParametres_cloud_From_Web(POST_CONFIG As String) As String
        Try

            Dim _result As String = ""

            ' An empty payload is refused before any network call is made.
            If String.IsNullOrEmpty(POST_CONFIG) = True Then
                Torlavo.Fonction_Communes.Log.ajouter("Erreur - Parametres_de_cloud - sauvegarde - chaine vide.")
                Return False
            End If

            Dim _chaine_resultante As String = Torlavo.Fonction_Communes.Fonctions_Web.Sharepoint_url.Construire_url_parametres_cloud(POST_CONFIG)
            _result = Torlavo.Fonction_Communes.Fonctions_Web.Sharepoint_url.UploadString(Torlavo.Fonction_Communes.Fonctions_Web.Sharepoint_url.Liste_url_Sharepoint.Upload_Licel_Synchro_Parametres_cloud_config__synchronise_xml, _chaine_resultante)

            ' Only the exact reply "Success_confirmed", as judged by Strings_Compareto, counts as
            ' success; any other reply is logged and still returned.
            If Torlavo.Fonction_Communes.Fonctions_diverses.Strings_Compareto(_result, "Success_confirmed") = False Then
                Torlavo.Fonction_Communes.Log.ajouter("Erreur - Parametres_de_cloud - sauvegarde - impossible de modifier les parametres cloud.")
            Else
                Dim _date_fin_du_blocage As New Date
                ' The blocking window lasts one minute from now, and the format drops the seconds:
                ' a save at 09:59:40 stores 10:00 as the end time.
                _date_fin_du_blocage = Date.Now.AddMinutes(1)

                Torlavo.Fonction_Communes.Fonctions_Web.Sharepoint_url.set_dernier_test_Web(Torlavo.Fonction_Communes.Fonctions_Web.Sharepoint_url.Liste_url_Sharepoint.date_fin_blocage, _date_fin_du_blocage.ToString("yyyy-MM-dd HH:mm"))

            End If

            Return _result

        Catch ex As Exception
            Torlavo.Fonction_Communes.Log.ajouter("Erreur - " & ex.Message & " - " & ex.StackTrace)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The parameter is ByRef, so a property passed here is written back after the call and
    ''' receives whatever value the lookup stores into it.
    ''' </summary>
    Public Sub Import_XML_traitement_Update_isoler_correctif_si_present(ByRef Varriable_parametre As String, _xml_config As String, ByVal Nom_Balise As String)
        Call Torlavo.Fonction_Communes.Fonctions_XML.Chercher_XML_value(Varriable_parametre, _xml_config, Nom_Balise)
    End Sub

    Public Function Sauver_config_fenetre() As String
        Return ""
    End Function
End Class
End Namespace
