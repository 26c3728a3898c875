' Declares the entry points a client-management screen calls to fill search combo boxes, build a
' query string, lay out and fill DataGridView grids, show exchange-zone web results and drive a
' right-click menu on the grid. Every Sub body is empty and every Function returns Nothing.
' Calling any of them therefore changes no control, field or ByRef argument, and gives callers
' Nothing for the query text, the web request text and the DataTable. Shared state sits in public
' fields, such as the settings object Param_FrameGestion, the column positions and the
' exchange-zone id list, none of which the class assigns itself.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Data.SQLite
Imports RalsaLin.DAO
Imports Torlavo.Fonction_Communes

Namespace Torlavo.lib.gestion_co
''' <summary>
''' Friend by default, so it is visible only within its own assembly.
''' </summary>
Class C_Lib_gestino_Co

#Region "Zone des Déclarations"

    'VARIABLE À SUPPRMER
    Public liste_des_colonnes_liste_missions As Collections.Generic.List(Of DataGridViewColumn)
    ''' <summary>
    ''' Private array of detail columns that stays Nothing.
    ''' </summary>
    Dim liste_des_colonnes_liste_missions_details As DataGridViewColumn()

    'VARIABLE DONNEE LA POSITION DES COLONNES EN FONCTION DU FICHIER DE CONFIGURATION CHARGER POUR CHAQUE DOSSIER
    'exemple : liste_position_column("Client") = 1
    Public position_des_colonnes_dans_listview As Collections.SortedList

    'VARIABLE GENERALE
    Public Param_FrameGestion As C_Frm_Gestion_Clients_var
    'Variable probablement à supprimer 
    Public _lvGestion As DataGridView
    Public Couleur_liste_pour_serveur As Boolean
    ''' <summary>
    ''' Non-generic SortedList, so its keys are kept in sort order and values come back as Object
    ''' and need a cast.
    ''' </summary>
    Public liste_id_zone_echange_en_memoire As System.Collections.SortedList
    Public _lvGestion_txt As String

#End Region

#Region "Zone des fonctions"

#Region "Procédure d'initialisation"

    ''' <summary>
    ''' Empty; callers may invoke it at any point without affecting the other members.
    ''' </summary>
    Public Sub Init()

    End Sub

#End Region

#Region "Zone liée au combo de recherche"

    ''' <summary>
    ''' The combo box passed ByRef is neither replaced nor filled, so its item list is unchanged
    ''' after the call.
    ''' </summary>
    Public Sub Chargement_combo_recherche(ByRef cbxSearch As ComboBox, ajouter_champ_tous_indexe As Boolean)

    End Sub

    Public Sub Chargement_combo_Etat_Dossier(ByRef cbxDetails1 As ComboBox)

    End Sub

#End Region

#Region "Gestion de la requete"

    ''' <summary>
    ''' Returns Nothing for every combination of arguments, and the ByRef liste_des_colonnes
    ''' argument keeps whatever value the caller passed in.
    ''' </summary>
    Public Function Fn_Construction_requete(ByVal champ_de_recherche As String, ByVal variable_de_recherche As String,
                                  nom_operateur As String, nom_donneur_ordres As String,
                                  txt_date_debut As String, txt_date_fin As String, trie_AZ As Boolean, trie_Champs As String,
                                  ByVal Base_Max_Requete As Long,
                                            RequeteCloud As Boolean,
                                  ByRef liste_des_colonnes As String, ByVal liste_champs_index As List(Of String)) As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The ByRef column-width string is not written back, so the caller's configuration value is
    ''' unchanged.
    ''' </summary>
    Public Sub Fn_BuildListViewColumns(ByRef Ref_Config_GENERAL_Largeur_Colonne_Gestion_clients As String, _dt_donnes As DataTable, _liste_des_colonnes_base_centrale As Dictionary(Of String, C_Info_liste_colonnes), ajouter_colonne_taille As Boolean,
                                       ajouter_colonne_cloud As Boolean)

    End Sub

#End Region

#Region "Affichage des resultats : double affichage dans un listview ou dans un datagrid"


    Public Sub ActualizeListView_trColumns_Resize(lv_source As DataGridView, lv_destination As DataGridView)

    End Sub

    ''' <summary>
    ''' Neither clears nor fills any grid, whatever the flags passed in.
    ''' </summary>
    Public Sub Fn_FillListView(Vider_avant_ajout As Boolean, ByRef _dt As DataTable, barre_outil_presente As Boolean,
                               ajouter_ligne_totale_CA As Boolean, ajouter_ligne_totale_Paiements As Boolean, ajouter_colonne_taille As Boolean,
                               ajouter_colonne_cloud As Boolean)


    End Sub

    Public Sub Fn_ActualizeListView_tr_Icone(ByRef _row As DataGridViewRow, valeur_champ_id As String, valeur_champ_urgent As String, valeur_champ_dossier_etat As String)


    End Sub

    Public Sub Fn_ActualizeListView_tr_IconeEtatCloud(ByRef _row As DataGridViewRow, valeur_champ_id As String, valeur_champ_etat_licielweb As String, valeur_champ_num_dossierb As String, index_colonne_etat_licielweb As Integer)


    End Sub

#End Region

#Region "Affichage des resultats dans le web - zone d'echange"

    ''' <summary>
    ''' Returns Nothing, so a caller that sends this result as a request gets no request text.
    ''' </summary>
    Public Function FnWeb_ActualizeListView_tr_web_Requete(requete_dossier_TorlaVo_Cloud As String, _filtre_text As String) As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The ByRef web-mode flag keeps the caller's value.
    ''' </summary>
    Public Sub Gestion_zone_echange(ByRef mode_torlavoWEB As Boolean)

    End Sub

    Public Sub FnWeb_ActualizeListView_tr_web_Afficher_Pnl_Message()

    End Sub

    ''' <summary>
    ''' Returns Nothing, so callers that read Rows or Columns on the result get
    ''' NullReferenceException.
    ''' </summary>
    Public Function FnWeb_ActualizeListView_tr_web_Crer_table(nom_table As String, liste_des_ids As String, liste_des_colonnes As String) As DataTable

        Return Nothing

    End Function

    Public Sub Filtrer_Diez_Table(ByRef _table As DataTable)

    End Sub

#End Region

#Region "MENU"

    ''' <summary>
    ''' Both menu fields stay Nothing, because no member assigns them.
    ''' </summary>
    Private MenuPrive As ContextMenuStrip
    Private Afficher_Menu_sender As DataGridView

    ''' <summary>
    ''' Its signature matches the DataGridView CellMouseUp event, so it can be attached with
    ''' AddHandler; the handler does nothing when it fires.
    ''' </summary>
    Public Sub DataGridView_CellMouseUp(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)

    End Sub

    Private Sub Afficher_Menu(_row_index As Integer, _x As Integer, _y As Integer)

    End Sub

    Private Sub MenuPriveOuverture_Click(sender As Object, e As ToolStripItemClickedEventArgs)


    End Sub

    ''' <summary>
    ''' Like the other menu handlers below, it leaves its ByRef id and row arguments untouched.
    ''' </summary>
    Private Sub MenuPriveOuverture_Click_Prevoir_Envoie_cloud(ByRef _Dossier_Client_Id As Integer, ByRef SelectedItem As DataGridViewRow, _Etat_Dossier_a_modifier As String)

    End Sub

    Private Sub MenuPriveOuverture_Click_Envoyer_cloud(ByRef _Dossier_Client_Id As Integer, ByRef SelectedItem As DataGridViewRow,
                                                       LancementDirectSansHTTPSTransfert As Boolean, _Etat_Dossier_a_modifier As String)

    End Sub

    Private Sub MenuPriveOuverture_Click_Analyser_cloud(ByRef _Dossier_Client_Id As Integer, ByRef SelectedItem As DataGridViewRow, ByRef Envoyer_cloud As Boolean)

    End Sub

    Private Sub MenuPriveOuverture_Click_Recuperer_depuis_cloud(ByRef _Dossier_Client_Id As Integer, ByRef SelectedItem As DataGridViewRow)

    End Sub

#End Region

#End Region

End Class
End Namespace
