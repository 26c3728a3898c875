' Groups the shared entry points for case-folder work: launching mission and field steps, sending
' and receiving folders through an exchange zone, importing XML exports and packing folders into
' zip files. Every method is Shared and keeps no state between calls, apart from the
' Dernier_dossier_importe_ZE field. In the bodies shown, each Function returns a fixed value
' (True, 0 or Nothing) and each Sub returns at once. None of them reads its arguments or assigns
' its ByRef parameters, so a caller gets the same result for any input.
Imports Newtonsoft.Json
Imports System.Xml.Serialization
Imports RalsaLin.DAO.DAO

Namespace Virtualisation
Friend Class C_Fonction_Dossier_gestion_Co


    ''' <summary>
    ''' Being Shared, this is one value for the whole process, starting at 0; no method in this
    ''' class reads or assigns it.
    ''' </summary>
    Public Shared Dernier_dossier_importe_ZE As Integer = 0

    ''' <summary>
    ''' Fonction de gestion des actions dans la gestion dossier 
    ''' </summary>
    Public Shared Function Lancer_Ordre_de_Mission_dossier(ByVal wait_fermerture As Boolean, ByVal txt_options As String, ByRef _Formulaire_appelant As Form) As Boolean

        ' Returns True whatever wait_fermerture and txt_options hold, and _Formulaire_appelant is
        ' never reassigned, so the caller's form reference comes back unchanged.
        Return True
    End Function

    Public Shared Function Lancer_Partie_terrain_dossier(ByVal wait_fermerture As Boolean, ByVal txt_options As String) As Boolean
        ' Returns True for any arguments, so a caller branching on the result always takes the
        ' success path.
        Return True
    End Function

    Public Shared Sub Lancer_Partie_terrain_dossier_initialisation()

    End Sub

    Public Shared Sub Interger_les_resultats_Amiante(ByVal id_dossier As Integer)


    End Sub


    ''' <summary>
    ''' This Sub and the Function of the same name below are overloads told apart by id_origine: a
    ''' String array selects this Sub, which returns at once, and a single String selects the
    ''' Function, which returns 0.
    ''' </summary>
    Public Shared Sub Zone_echange_Dossier_ExportWEB(ByVal id_origine() As String, ByVal service_technique As Boolean, ByRef lbl_etat_avancement_transmission_var As String, ByVal Type_Zone_echange As String, ByVal URL_Zone_echange As String, ByVal Reference_Zone_echange As String, ByVal Mot_de_passe_Zone_echange As String, ByVal Pas_de_message As Boolean, ByVal LancementDirectSansHTTPSTransfert As Boolean, ByVal Affichage_avancement As Boolean, ByVal raison_transfert As String)

    End Sub

    Public Shared Function Zone_echange_Dossier_Verif_Existance_Dossier(ByVal num_dossier As String, ByVal date_modification As String, ByVal Type_Zone_echange As String, ByVal URL_Zone_echange As String, ByVal Reference_Zone_echange As String, ByVal Mot_de_passe_Zone_echange As String, ByVal Pas_de_message As Boolean) As C_Reponse_transfert_Web

        ' The caller receives Nothing, so reading any member of the result without a null check
        ' throws a NullReferenceException.
        Return Nothing


    End Function
    Public Shared Function Zone_echange_Dossier_Verif_Existance_Dossier_ou_en_cours_envoie(ByVal num_dossier As String, ByVal date_modification As String, ByVal Type_Zone_echange As String, ByVal URL_Zone_echange As String, ByVal Reference_Zone_echange As String, ByVal Mot_de_passe_Zone_echange As String, ByVal Pas_de_message As Boolean) As C_Reponse_transfert_Web

        ' Returns Nothing like the plain existence check, so both variants answer the same for any
        ' folder number and date.
        Return Nothing


    End Function

    Public Shared Function Zone_echange_Dossier_Telecharger_details_Dossier(ByVal Type_Zone_echange As String, ByVal URL_Zone_echange As String, ByVal Reference_Zone_echange As String, ByVal Mot_de_passe_Zone_echange As String, ByVal uniquement_les_id As Boolean, ByVal date_modification As String, ByVal filtre_int_date_min_RDV As Integer, ByVal Pas_de_message As Boolean) As C_Reponse_transfert_Web

        ' Returns Nothing whatever uniquement_les_id, date_modification or filtre_int_date_min_RDV
        ' are set to, so no filter changes the outcome.
        Return Nothing

    End Function
    Public Shared Function Zone_echange_Dossier_ExportWEB(ByVal id_origine As String, ByVal service_technique As Boolean, ByRef lbl_etat_avancement_transmission_var As String, ByVal Type_Zone_echange As String, ByVal URL_Zone_echange As String, ByVal Reference_Zone_echange As String, ByVal Mot_de_passe_Zone_echange As String, ByVal Max_zip_Size_Mo_moins_1_si_no_limite As Integer, ByVal Pas_de_message As Boolean, ByVal LancementDirectSansHTTPSTransfert As Boolean, ByVal Affichage_avancement As Boolean, ByVal raison_transfert As String) As Integer

        ' Returns 0 for any id and size limit, and lbl_etat_avancement_transmission_var is not
        ' assigned, so the caller's progress text keeps its previous value.
        Return 0

    End Function
    Private Shared Function Zone_echange_Creation_Liste_Fichier_MD5(ByVal Chemin_rep_a_scanner As String, ByVal Remplacer_AntiSlash_par_Slash As Boolean) As String
        ' Private and called by no method in this class; returns Nothing for any folder path.
        Return Nothing
    End Function

    Public Shared Sub Re_initialiser_date_modification_dossiers_TorlaVo_Cloud_tr(ByVal base_origine As String, ByVal id_origine As String, ByVal Forcer As Boolean)

    End Sub

    Public Shared Sub Zone_echange_Log_transmission_dossier(ByVal id_origine As String, ByVal Date_envoie As String)

    End Sub

    Public Shared Function Zone_echange_Dossier_ImportWEB(ByVal id_origine As String, ByVal fichers_origine As String, ByVal fichers_acces_relatif_origine As String, ByRef lbl_etat_avancement_transmission_var As String, ByVal Type_Zone_echange As String, ByVal URL_Zone_echange As String, ByVal Reference_Zone_echange As String, ByVal Mot_de_passe_Zone_echange As String, ByVal Transfert_silencieux As Boolean, ByVal raison_transfert As String) As Boolean


        ' Returns True without assigning lbl_etat_avancement_transmission_var, so a caller that
        ' shows that text after the call displays whatever it held before.
        Return True
    End Function

    Public Shared Sub Zone_echange_Cloud_Masquer_fichier(ByVal _id_fichier As String, ByVal nom_fichier As String, ByVal Type_Zone_echange As String, ByVal URL_Zone_echange As String, ByVal Reference_Zone_echange As String, ByVal Mot_de_passe_Zone_echange As String)

    End Sub
    Public Shared Sub Zone_echange_Supprimer_fichier(ByVal _id_fichier As String, ByVal nom_fichier As String, ByVal Type_Zone_echange As String, ByVal URL_Zone_echange As String, ByVal Reference_Zone_echange As String, ByVal Mot_de_passe_Zone_echange As String)


    End Sub


    Public Shared Function Import_Dossier_LICIELWEB_XML_traitement(ByVal chemin_acces_fichier_XML As String, ByVal pas_de_message_d_erreures As Boolean) As Boolean
        ' Returns True whether or not the file at chemin_acces_fichier_XML exists, so the result
        ' cannot confirm an import.
        Return True

    End Function

    Public Shared Function Import_Dossier_LICIELWEB_XML_traitement_tr(ByVal _Xml_Dossier As String, ByVal pas_de_message_d_erreures As Boolean) As Boolean
        ' Takes the XML as text rather than as a path and returns True for any content, including
        ' an empty or null string.
        Return True
    End Function

    Public Shared Function Import_DossierLICIELCLOUD_XML_traitement(ByVal chemin_acces_fichier_XML As String, ByVal pas_de_message_d_erreures As Boolean) As Boolean
        Return True

    End Function
    Public Shared Function Import_Dossier_LICIELCLOUD_XML_to_Dataset(ByVal chemin_acces_fichier_XML As String, ByVal pas_de_message_d_erreures As Boolean) As DataSet
        ' The caller receives Nothing rather than an empty DataSet, so touching its Tables
        ' collection without a null check throws.
        Return Nothing
    End Function
    Public Shared Function Import_Dossier_LICIELCLOUD_XML_traitement_tr(ByVal _Xml_Dossier As String, ByVal Chemin_Base_de_donnee As String, ByVal MDP_Base_de_donnee As String, ByVal pas_de_message_d_erreures As Boolean) As Integer
        ' Returns 0 for any XML text and database path.
        Return 0

    End Function


    ''' <summary>
    ''' liste_fichiers_a_exclure defaults to Nothing when omitted; the body is empty, so no file is
    ''' written at Chemin_fichier_destination.
    ''' </summary>
    Public Shared Sub Dossier_ExportZip(ByVal Chemin_fichier_destination As String, ByVal id_origine() As String, ByVal Exportation As Boolean, ByVal Preparation_Web As Boolean, ByVal service_technique As Boolean, ByRef lbl_etat_avancement_transmission_var As String, ByVal Type_Zone_echange As String, ByVal URL_Zone_echange As String, ByVal Reference_Zone_echange As String, ByVal Mot_de_passe_Zone_echange As String, Optional ByVal liste_fichiers_a_exclure As List(Of C_Fichier_Info) = Nothing)

    End Sub

    Public Shared Function Dossier_ImportZip(ByVal Chemin_fichier_source As String, ByVal Importation_LICIELWEB_XML As Boolean, ByVal Importation_LICIELCLOUD_XML As Boolean, ByRef lbl_etat_avancement_transmission_var As String, ByVal Type_Zone_echange As String, ByVal URL_Zone_echange As String, ByVal Reference_Zone_echange As String, ByVal Mot_de_passe_Zone_echange As String, ByVal Transfert_silencieux As Boolean) As Boolean

        ' Returns True whichever of the two XML import flags is set, and leaves
        ' lbl_etat_avancement_transmission_var unchanged.
        Return True

    End Function
    Public Shared Function Dossier_Transferer_Dossier_tr(ByVal rep_base_origine As String, ByVal id_origine As String, ByVal rep_base_destination As String, ByVal Exportation As Boolean, ByVal Preparation_Web As Boolean, ByVal service_technique As Boolean, ByVal Importation_LICIELWEB_XML As Boolean, ByVal Importation_LICIELCLOUD_XML As Boolean, ByVal Type_Zone_echange As String, ByVal URL_Zone_echange As String, ByVal Reference_Zone_echange As String, ByVal Mot_de_passe_Zone_echange As String, ByVal Transfert_silencieux As Boolean) As Boolean

        ' Returns True for any source and destination folders.
        Return True

    End Function

    Public Shared Function Dossier_Transferer_Dossier_tr_Insertion_Base_distante(ByVal numero_dossier_origine As String, ByVal adresse_source As String, ByVal base_destination As String, ByVal pas_de_message_d_erreures As Boolean, ByRef fields_destination As DataTable) As Integer

        ' Returns 0 and does not reassign fields_destination, so the caller's DataTable reference
        ' is the same object after the call.
        Return 0

    End Function

End Class
End Namespace
