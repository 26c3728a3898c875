' Windows Forms partial class whose fields hold a form's shared state (database and config paths,
' counters, integer date bounds, a list of C_DPE_Analyse_Regeneration_DPE objects, a contact
' SortedList, sending flags, caption strings and a context menu), beside handlers for buttons,
' timers, grid cells, link labels and a label. The grid helpers are built to chain:
' Actualiser_DTGV_create_LC turns one mission into a List(Of _Creation_Actualiser_DTGV_C), and
' Actualiser_DTGV_from_LC takes that list together with the same mission and a row number. The
' constructor must run InitializeComponent before Load fires, so the designer controls exist
' before any handler touches them.
Imports Torlavo.Fonction_Communes.Mdl_Remplissage_DTGV

Namespace Virtualisation
Partial Class Frm_RegenerationDPE

    ''' <summary>
    ''' Integer and Boolean fields start at 0 and False until code assigns them, so any test made
    ''' before that sees those defaults.
    ''' </summary>
    Private version_module_regeneration_dpe As Integer
    Private OutilRegenerationDPE_actif As Boolean

    Private chemin_base_de_donnee As String
    Private base_de_donnee_status As String
    Private base_de_donnee_status_manuels_envoyes As String
    Private base_de_donnee_status_manuels_confirmes As String
    Private base_de_donnee_contact As String
    Private base_de_donnee As String
    Private fichier_config As String
    Private fichier_config_fondis As String
    ''' <summary>
    ''' Both counters are Integer, so any count they hold is bounded by Integer.MaxValue.
    ''' </summary>
    Private _Nb_DPE_possible_a_Reediter As Integer
    Private _Nb_DPE_systematique_a_Reediter As Integer
    ''' <summary>
    ''' Holds the same analysis type that the grid, file and request methods below receive as their
    ''' mission argument.
    ''' </summary>
    Private _lister_dossiers_DPE As List(Of C_DPE_Analyse_Regeneration_DPE)
    ''' <summary>
    ''' These bounds are held as Integer, so comparing against them is a plain integer comparison.
    ''' </summary>
    Private _date_01_07_2021 As Integer
    Private _date_01_11_2021 As Integer
    Private _date_20_10_2021 As Integer
    Private _date_min As Integer
    Private _date_max As Integer
    Private _repertoire_dossiers_clients As String

    Private _liste_dossiers_rapport_envoyes As String
    Private _liste_dossiers_D_E_confirmes As String
    ''' <summary>
    ''' The non-generic SortedList keeps its keys in sorted order, and Add throws ArgumentException
    ''' on a duplicate key.
    ''' </summary>
    Private _liste_contact As SortedList


    ''' <summary>
    ''' Three independent flags, each False by default.
    ''' </summary>
    Private _autorisation_envoie_Rapports As Boolean
    Private _autorisation_envoie_DMD_Mail As Boolean
    Private _autorisation_envoie_DMD_SMS As Boolean
    Private _sodiete_trop_importante As Boolean

    Private Traduction_Actualiser As String
    Private Traduction_Changer_de_repertoire_et_Actualiser As String
    Private Traduction_Changer_de_Charger_Contact_et_Actualiser As String
    Private Traduction_Considérer_dossier_D_E_a_traiter As String
    Private Traduction_Exporter_modele_excel As String
    ''' <summary>
    ''' ContextMenuStrip shown by Afficher_Menu; its item clicks arrive as
    ''' ToolStripItemClickedEventArgs, as in MenuPriveActualisation_Click and
    ''' MenuPriveOuverture_Click.
    ''' </summary>
    Private MenuPrive As ContextMenuStrip

    Private Selectionner_A_regenerer_F_et_G As String
    Private Selectionner_A_regenerer_D_et_E As String
    Private Selectionner_A_Envoyer As String
    Private Selectionner_A_Relancer_D_et_E As String
    Private Selectionner_Afficher_toutesleslignes As String


    Private Selectionner_Masquerlignes_Pas_FG As String
    Private Selectionner_Masquerlignes_Pas_DEFG As String
    Private Selectionner_F_et_G_ayant_numADEME As String
    Private Selectionner_D_E_F_et_G_Regénérés As String
    Private Selectionner_ChnagerOperateurs_Diag As String

    ''' <summary>
    ''' A Dim at class level in Visual Basic declares a Private field, so these four are private
    ''' like the others.
    ''' </summary>
    Dim _original_Lbl_Resultats_analyse As String
    Dim _original_Lbl_Resultats_analyse_nb1 As String
    Dim _original_Lbl_Resultats_analyse_nb2 As String
    Dim _original_Lbl_Resultats_analyse_nb3 As String
    Private Traduction_Considerer_comme_confirmation_recu As String
    Private Traduction_Considerer_comme_envoye As String
    Private Traduction_Afficher_Log_ValidationClient As String
    Private Menu_RegenerationDPE_ModifierEmail As String

    Private Regenerer_normalement As String
    Private Regenerer_forcer As String

#Region "Sanitisation du nom du dossier clients"

    ''' <summary>
    ''' Returns Nothing for any state of the form, so callers must accept Nothing as the result.
    ''' </summary>
    Private Function _repertoire_dossiers_clients_ou_Vide() As String
        Return Nothing
    End Function

#End Region

#Region "Initialisation du panneau des clients"

    ''' <summary>
    ''' Boolean shared between the label's Click and DoubleClick handlers below and False until set.
    ''' </summary>
    Private _lblDTGV_Listes_Zones_homogenes_dblClik As Boolean


    ''' <summary>
    ''' The designer call must come first; code placed before it would find the controls not yet
    ''' created.
    ''' </summary>
    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

    End Sub

    Private Sub Frm_RegenerationDPE_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

#End Region

#Region "bouton commander prestation"


    ''' <summary>
    ''' Has no Handles clause, so it runs only if a handler is attached to it.
    ''' </summary>
    Private Sub Btn_Commander_prestation_Click(sender As Object, e As EventArgs)
    End Sub

#End Region

#Region "Gestion du Bouton Analyser 2 (Analyser 1 dossier)"

    ''' <summary>
    ''' Tick runs on the UI thread each time the timer's interval elapses while it is enabled.
    ''' </summary>
    Private Sub Timer_lancer_calcul_Tick(sender As Object, e As EventArgs)
    End Sub

    Private Sub Timer_dmd_marie_Tick(sender As Object, e As EventArgs)


    End Sub

    Private Sub BtnLancerAnalyse_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' MouseDown is raised before Click for the same press, so this handler always runs ahead of
    ''' BtnLancerAnalyse_Click.
    ''' </summary>
    Private Sub BtnLancerAnalyse_MouseDown(sender As Object, e As MouseEventArgs)

    End Sub

    Private Sub MenuPriveActualisation_Click(sender As Object, e As ToolStripItemClickedEventArgs)

    End Sub


    Private Sub Btn_Fermer_Analyser3_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub BtnSelection_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub BtnSelection_MouseDown(sender As Object, e As MouseEventArgs)

    End Sub
    ''' <summary>
    ''' Overload of BtnSelection_Click that Visual Basic tells apart only by its second parameter
    ''' type; this one matches a ToolStrip ItemClicked event.
    ''' </summary>
    Private Sub BtnSelection_Click(sender As Object, e As ToolStripItemClickedEventArgs)


    End Sub
#End Region

#Region "Actualiser les DPE"


#Region "Tentative de sérialisation avec SortList pour supèrimer les arrondis"


    ''' <summary>
    ''' The Boolean argument is passed by value, so changing it inside cannot affect the caller.
    ''' </summary>
    Private Sub Actualiser_Dossiers_DPE(ByVal forcer_actualisation As Boolean)
    End Sub

    ''' <summary>
    ''' Returns Nothing for any list, so a caller must not expect a string it can parse back.
    ''' </summary>
    Public Function Serialiser_SortedList(ByVal _SortedList As SortedList) As String
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing whatever text is given, so a caller must check for Nothing before using the
    ''' list.
    ''' </summary>
    Public Function UnSerialiser_SortedList(ByVal _txt_valeur_cochee_DTGV_resultats As String) As SortedList
        Return Nothing
    End Function


#End Region

#Region "Chargement des mordèles"

    Private Sub Rechercher_DOSSIERS_DPE()
    End Sub

#End Region

#Region "traduction Code en texte"

    Private Function Traduction_Code_to_Texte(ByVal _code As String) As String
        Return Nothing
    End Function

#End Region

#End Region

#Region "mise a jour des infos du dossier"

#Region "actualisation des info avec les infos des fichiers"

    ''' <summary>
    ''' Reports True whatever mission, id or folder it receives, so callers cannot read a failure
    ''' from the result.
    ''' </summary>
    Private Function actualiser_data_from_files(ByVal _mission As C_DPE_Analyse_Regeneration_DPE, ByVal _id As String, ByVal _rep_dossier As String) As Boolean
        Return True
    End Function


#End Region

#End Region
    Private Sub Actualiser_compteur()
    End Sub
    Private Sub Actualiser_DTGV()
    End Sub


    ''' <summary>
    ''' Returns Nothing, so Actualiser_DTGV_from_LC must cope with a Nothing list when given this
    ''' result.
    ''' </summary>
    Private Function Actualiser_DTGV_create_LC(ByVal _mission As C_DPE_Analyse_Regeneration_DPE) As List(Of _Creation_Actualiser_DTGV_C)
        Return Nothing
    End Function


    ''' <summary>
    ''' vide vide un train de ligne le temps d'avoir les infos à agrégéer depuis status.csv.txt
    ''' </summary>
    ''' <param name="_mission"></param>
    ''' <param name="num_ligne"></param>
    Private Sub Actualiser_DTGV_from_LC(ByVal _mission As C_DPE_Analyse_Regeneration_DPE, ByVal num_ligne As Integer, ByVal _info_ligne As List(Of _Creation_Actualiser_DTGV_C))

    End Sub


    ''' <summary>
    ''' Takes the same mission and row number as Actualiser_DTGV_from_LC but no line list.
    ''' </summary>
    Private Sub Actualiser_DTGV_from_data_couleurs(ByVal _mission As C_DPE_Analyse_Regeneration_DPE, ByVal num_ligne As Integer)

    End Sub

#Region "Modifs indviduelles dans le Data grid view"

    Private Sub DTGV_Listes_Dossiers_DPE_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)

    End Sub

    Private Sub DTGV_Listes_Dossiers_DPE_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)

    End Sub

#Region "Gestion du double clic avec everClicMouseUp"

    ''' <summary>
    ''' Public, unlike the other grid handlers, so code outside the form can call it directly.
    ''' </summary>
    Public Sub DataGridView_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs)

    End Sub


#End Region

#Region "DEBUT à partir de ici ajouter menu clique droit"

    ''' <summary>
    ''' Affiche le menu prive à l'endroit cliqué
    ''' </summary>
    ''' <param name="_row_index"></param>
    ''' <param name="_x"></param>
    ''' <param name="_y"></param>
    Private Sub Afficher_Menu(ByVal _row_index As Integer, ByVal _x As Integer, ByVal _y As Integer)

    End Sub

    Private Sub MenuPriveOuverture_Click(sender As Object, e As ToolStripItemClickedEventArgs)


    End Sub

#End Region

#Region "Bouton re-générer Selection"

    Private Sub Btn_Regeneration_Click(sender As Object, e As EventArgs)

    End Sub
    ''' <summary>
    ''' Runs before Btn_Regeneration_Click for the same press, as MouseDown precedes Click.
    ''' </summary>
    Private Sub Btn_Regeneration_MouseDown(sender As Object, e As MouseEventArgs)

    End Sub
    ''' <summary>
    ''' Second overload told apart only by its ToolStripItemClickedEventArgs parameter.
    ''' </summary>
    Private Sub Btn_Regeneration_Click(sender As Object, e As ToolStripItemClickedEventArgs)

    End Sub

#End Region

#End Region

#Region "Sauvegarde du dossier de la ligne selectionnée des DSPE dans le fichier "

    Private Sub sauver_fichier_DPE_V1(ByVal _repertoire_client As String)

    End Sub


#End Region

#Region "Envoie volontaire des mails"

    Private Sub Btn_Envoie_mail_Click(sender As Object, e As EventArgs)

    End Sub

#End Region

#Region "Envoie Volontaire des SMS et EMAIL des demandes de ifnos manquantes"

    Private Sub Btn_Envoie_Demande_mail_DPE_D_E_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Btn_Envoie_Demande_SMS_DPE_D_E_Click(sender As Object, e As EventArgs)

    End Sub


#End Region


#Region "Export Excel"
    Private Sub Btn_Export_Excel_Click(sender As Object, e As EventArgs)


    End Sub
#End Region


#Region "Bouton Voir les logs"

    Private Sub Btn_Voir_Logs_Click(sender As Object, e As EventArgs)

    End Sub

#End Region

#Region "Generer demande d'info"

    ''' <summary>
    ''' Returns Nothing for any type and mission, so a caller must handle Nothing rather than text.
    ''' </summary>
    Private Function Generer_demande_DPE(ByVal _type As String, ByVal _mission As C_DPE_Analyse_Regeneration_DPE) As String
        Return Nothing
    End Function

#End Region


    Private Sub LinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)

    End Sub

    ''' <summary>
    ''' LinkClicked passes LinkLabelLinkClickedEventArgs, whose Link property names the link that
    ''' was clicked.
    ''' </summary>
    Private Sub LinkLabel_emlaim_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)

    End Sub


#Region "rafraichissement du compteur dossier DPE"

    ''' <summary>
    ''' On a double click, Windows Forms raises Click on the first press before DoubleClick, so both
    ''' handlers run for one double click.
    ''' </summary>
    Private Sub lblDTGV_Listes_Zones_homogenes_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub lblDTGV_Listes_Zones_homogenes_DoubleClick(sender As Object, e As EventArgs)

    End Sub
#End Region

End Class
End Namespace
