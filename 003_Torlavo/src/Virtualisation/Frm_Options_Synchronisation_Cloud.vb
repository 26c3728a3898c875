' Shows the company cloud synchronisation options for the current site as an MDI child of
' Frm_Param_Options, and copies them between its controls and the shared Class_Params_Enc object.
' Loading fills the controls from Class_Params_Enc, while the validate button and the
' billing-station buttons copy the controls back into it. Hour and date labels are edited through
' a context menu rebuilt on each mouse-down around a Type_Param_Define_Dates picker, and its
' validate button writes GV_Date_Add into the clicked label. Loading and saving each copy the same
' set of fields in opposite directions, so a control added to one needs its twin line in the
' other.
Imports Torlavo.Fonction_Communes

Namespace Virtualisation
Partial Class Frm_Options_Synchronisation_Cloud
    ''' <summary>
    ''' While this is False, unticking the cloud checkbox leaves the automatic-sync checkbox visible
    ''' and enabled.
    ''' </summary>
    Private _formLoaded As Boolean
    Public Compte_Cloud_Utilise As String
    ''' <summary>
    ''' Keeps the date menu that was last shown, so the next call can dispose it before building a
    ''' new one.
    ''' </summary>
    Dim MenuPrive As ContextMenuStrip
    Private _Parametrage_active As Boolean

    Public Sub New()
        Me.InitializeComponent()
        Me.MinimizeBox = False
        ' Labels are translated once, at construction, in the language held by GL.Langue.
        Call Traduction(GL.Langue)
    End Sub


    Public Sub Traduction(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel)
    End Sub


#Region "Formulaire"
    Private Sub Frm_Options_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.MinParent()

        ' The form must be opened as an MDI child of Frm_Param_Options. CType throws for any other
        ' parent type, and with no parent the next line fails on Nothing.
        Dim _parentform As Frm_Param_Options = CType(Me.MdiParent, Frm_Param_Options)
        ' A base title "Options" becomes "Options (Company - Site)", built from the parent's
        ' current company and site labels.
        Me.Text += " (" + _parentform.Lbl_Nom_Societe_Actuel.Text + " - " + _parentform.Lbl_Nom_Site_Actuel.Text + ")"

        Me.Actualiser_config_fenetre_from_Class()
    End Sub

    Private Sub Btn_Info_TORLAVO_CLOUD_ModifierMdp_Click(sender As Object, e As EventArgs) Handles Btn_Info_TORLAVO_CLOUD_ModifierMdp.Click

    End Sub

    Private Sub Chk_Actver_Cloud_Societe_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' MouseClick is raised after the click has toggled Checked, so Checked already holds the new
    ''' state. Setting Checked from code, as loading does, never runs this handler.
    ''' </summary>
    Private Sub Chk_Actver_Cloud_Societe_MouseClick(sender As Object, e As MouseEventArgs) Handles Chk_Actver_Cloud_Societe.MouseClick

        ' Ticking always shows and enables the automatic-sync option. Unticking hides and disables
        ' it only once _formLoaded is True.
        If Me.Chk_Actver_Cloud_Societe.Checked = True Then
            Me.Chk_Info_Web_5_Synchro_auto_TORLAVOCloud.Show()
            Me.Chk_Info_Web_5_Synchro_auto_TORLAVOCloud.Enabled = True
        ElseIf _formLoaded = True Then
            Me.Chk_Info_Web_5_Synchro_auto_TORLAVOCloud.Hide()
            Me.Chk_Info_Web_5_Synchro_auto_TORLAVOCloud.Enabled = False
        End If
    End Sub

    Private Sub Chk_Ne_plus_envoyer_facturation_dans_LWV2_MouseClick(sender As Object, e As MouseEventArgs) Handles Chk_Ne_plus_envoyer_facturation_dans_LWV2.MouseClick

    End Sub

    Private Sub Activer_desactiver_Parametrage_poste()

    End Sub

#End Region


#Region "Autres"
    Private Sub Btn_EtatDossier_Valider_cases_Click(sender As Object, e As EventArgs) Handles Btn_EtatDossier_Valider_cases.Click

        ' Only copies the controls into Class_Params_Enc; nothing here writes that object anywhere
        ' else.
        Call Sauver_config_fenetre_dans_Class()
    End Sub


    Private Sub Lbl_heures_Click(sender As Object, e As EventArgs)
        Call SUB_Show_Hide_Form_Parent(True)
        Call Afficher_Menu_Dates(sender)
    End Sub

    ''' <summary>
    ''' Only MouseDown is wired to the hour labels, so this is what opens the menu. The Click-named
    ''' method is reached only through this call.
    ''' </summary>
    Private Sub Lbl_heures_MouseDown(sender As Object, e As MouseEventArgs) Handles Lbl_heure_recup_max.MouseDown, Lbl_heure_recup_min.MouseDown
        Call Lbl_heures_Click(sender, e)
    End Sub

    Private Sub Lbl_dates_Click(sender As Object, e As EventArgs)
        Call SUB_Show_Hide_Form_Parent(True)
        Call Afficher_Menu_Dates(sender)
    End Sub

    Private Sub Lbl_dates_MouseDown(sender As Object, e As MouseEventArgs) Handles Lbl_dates_upload_dossiers.MouseDown, Lbl_dates_recup_dossiers.MouseDown
        Call Lbl_dates_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Builds a one-item context menu whose dropdown is the picker's own Drop_Down, then shows it
    ''' where the cursor was when the call began.
    ''' </summary>
    Private Sub Afficher_Menu_Dates(Type_menu As Label)
        Dim Frm_Menu_Dates As Type_Param_Define_Dates

        Dim I_Menu_Pause_et_Repeter As System.Windows.Forms.ToolStripMenuItem

        Dim Mouse_pos As System.Drawing.Point = Cursor.Position

        ' Disposing the previous menu before replacing it stops one menu per click from piling up.
        If MenuPrive IsNot Nothing Then MenuPrive.Dispose()
        MenuPrive = New ContextMenuStrip With {.ImageScalingSize = New Size(24, 24)}

        '---------------------------------------------
        Frm_Menu_Dates = New Type_Param_Define_Dates

        ' The label's Name selects the picker mode. The two hour labels open it in "Heure" mode
        ' seeded with today, and every other label is read as a date.
        Select Case Type_menu.Name
            Case Is = "Lbl_heure_recup_max", "Lbl_heure_recup_min"
                Frm_Menu_Dates.Name = Type_menu.Name
                Frm_Menu_Dates.Text = Type_menu.Text
                ' CDate parses the label text, so a text of "08:30" gives a time of 08:30. Text
                ' that cannot be parsed makes CDate throw, so the label must always hold a
                ' readable value.
                Frm_Menu_Dates.Start_time = CDate(Type_menu.Text)

                Frm_Menu_Dates.Choix_date_type = "Heure"
                Frm_Menu_Dates.Start_day = System.DateTime.Now

            Case Else
                Frm_Menu_Dates.Start_day = CDate(Type_menu.Text)
        End Select

        I_Menu_Pause_et_Repeter = New System.Windows.Forms.ToolStripMenuItem
        I_Menu_Pause_et_Repeter.Image = Global.Torlavo.My.Resources.Resources.Icone_Time_Start
        I_Menu_Pause_et_Repeter.Name = "Choix_Lancer_Pause_et_Repeter"
        I_Menu_Pause_et_Repeter.Text = "CLOUD_Modifier_Date"

        With Frm_Menu_Dates
            I_Menu_Pause_et_Repeter.DropDown = .Drop_Down
            ' The lambda captures the clicked label and passes it as sender. A new picker is
            ' created on every call, so each one gets exactly one handler.
            AddHandler .Btn_Valider_choix_CLOUD_Modifier_Date.Click, Sub() MenuPriveDates_Click(Type_menu, Nothing)
        End With


        '---------------------------------------------
        MenuPrive.Items.Add(I_Menu_Pause_et_Repeter)

        MenuPrive.Show(Mouse_pos)

    End Sub

    ''' <summary>
    ''' The event args are never read; callers pass Nothing.
    ''' </summary>
    Private Sub MenuPriveDates_Click(sender As Object, e As ToolStripItemClickedEventArgs)
        Dim _label_recevant As Label = DirectCast(sender, Label)
        ' Identity comparison decides the format. The hour labels receive a short time such as
        ' "14:05", and any other label receives a short date.
        If _label_recevant Is Lbl_heure_recup_max OrElse _label_recevant Is Lbl_heure_recup_min Then
            _label_recevant.Text = CDate(GV_Date_Add).ToShortTimeString
        Else
            _label_recevant.Text = CDate(GV_Date_Add).ToShortDateString
        End If
    End Sub


#End Region

#Region "Config application"
    Private Sub Actualiser_config_fenetre_from_Class()
        Call MAJ_ListeParams()
        With Class_Params_Enc
            Me.Chk_Actver_Cloud_Societe.Checked = .Active_Cloud_Societe
            Me.Chk_Info_Web_5_Synchro_auto_TORLAVOCloud.Checked = .Synchro_auto_TORLAVOCloud
            Me.Chk_NP_Avertir_MAJ_Cloud_Societe.Checked = .D_NP_Avertir_MAJ_Cloud_Societe
            Me.Chk_NP_Envoyer_systematiquement_sur_le_cloud.Checked = .D_NP_Envoyer_systematiquement_sur_le_cloud

            Me.Chk_Syncro_Dossiers_Down.Checked = .Download_Dossiers
            Me.Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers.Checked = .Download_uniquement_ses_dossiers
            Me.Chk_Syncro_Dossiers_Heures.Checked = .Check_Heures
            Me.Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste.Checked = .Upload_Derniers_Dossiers_Modifies
            Me.Chk_Syncro_Dossiers_Stats.Checked = .Stats
            Me.Chk_Syncro_Dossiers_UPL.Checked = .UPL

            ' These texts are later parsed by CDate when the menu opens, so stored hours and dates
            ' must be in a format CDate can read.
            Me.Lbl_heure_recup_max.Text = .Download_heure_max
            Me.Lbl_heure_recup_min.Text = .Download_heure_min

            Me.Lbl_dates_recup_dossiers.Text = .Download_date_depuis
            Me.Lbl_dates_recup_dossiers_max_x_jours.Text = .Download_date_max_x_jours
            Me.Lbl_dates_upload_dossiers.Text = .Upload_date_depuis

            Me.InfoPosteFacturationMaster.Text = .Code_Poste_Facturation_Maitre
            Me.Chk_Ne_plus_envoyer_facturation_dans_LWV2.Checked = .Ne_plus_envoyer_facturation_dans_LWV2

            Me.Chk_Actualiser_l_etat_de_synchronisation.Checked = .Rafraichir

        End With


    End Sub

    Private Sub Sauver_config_fenetre_dans_Class()
        With Class_Params_Enc
            .Active_Cloud_Societe = Me.Chk_Actver_Cloud_Societe.Checked
            .Synchro_auto_TORLAVOCloud = Me.Chk_Info_Web_5_Synchro_auto_TORLAVOCloud.Checked
            .D_NP_Avertir_MAJ_Cloud_Societe = Me.Chk_NP_Avertir_MAJ_Cloud_Societe.Checked
            .D_NP_Envoyer_systematiquement_sur_le_cloud = Me.Chk_NP_Envoyer_systematiquement_sur_le_cloud.Checked

            .Download_Dossiers = Me.Chk_Syncro_Dossiers_Down.Checked
            .Download_uniquement_ses_dossiers = Me.Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers.Checked
            .Check_Heures = Me.Chk_Syncro_Dossiers_Heures.Checked
            .Upload_Derniers_Dossiers_Modifies = Me.Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste.Checked
            .Stats = Me.Chk_Syncro_Dossiers_Stats.Checked
            .UPL = Me.Chk_Syncro_Dossiers_UPL.Checked

            .Download_heure_max = Me.Lbl_heure_recup_max.Text
            .Download_heure_min = Me.Lbl_heure_recup_min.Text

            .Download_date_depuis = Me.Lbl_dates_recup_dossiers.Text
            .Download_date_max_x_jours = Me.Lbl_dates_recup_dossiers_max_x_jours.Text
            .Upload_date_depuis = Me.Lbl_dates_upload_dossiers.Text

            .Code_Poste_Facturation_Maitre = Me.InfoPosteFacturationMaster.Text
            .Ne_plus_envoyer_facturation_dans_LWV2 = Me.Chk_Ne_plus_envoyer_facturation_dans_LWV2.Checked

            .Rafraichir = Me.Chk_Actualiser_l_etat_de_synchronisation.Checked

        End With

    End Sub

    Private Sub Btn_Definir_ce_poste_Click(sender As Object, e As EventArgs) Handles Btn_Definir_ce_poste.Click
        ' Records this machine's client id and name as the master billing station, then saves the
        ' remaining controls.
        Call SET_PC_Non_Referent_Pour_Facturation_Interdite(LIC_CLOUD_Config_client_id, LIC_CLOUD_Machine_Nom)
        Call Sauver_config_fenetre_dans_Class()
    End Sub

    Private Sub Btn_Definir_ce_poste_Annuler_Click(sender As Object, e As EventArgs) Handles Btn_Definir_ce_poste_Annuler.Click
        ' Empty id and name clear the master billing station.
        Call SET_PC_Non_Referent_Pour_Facturation_Interdite("", "")

        Me.InfoPosteFacturationMaster.Clear()

        Call Sauver_config_fenetre_dans_Class()
    End Sub
    ''' <summary>
    ''' The order matters. Saving first keeps unsaved ticks from being lost, and setting the code
    ''' before the refresh puts master_id into InfoPosteFacturationMaster. The caller's next save
    ''' then writes that same value back instead of the old text.
    ''' </summary>
    Private Sub SET_PC_Non_Referent_Pour_Facturation_Interdite(master_id As String, master_nom As String)
        Call Sauver_config_fenetre_dans_Class()
        Class_Params_Enc.Code_Poste_Facturation_Maitre = master_id
        Class_Params_Enc.Nom_Poste_Facturation_Maitre = master_nom
        Call Actualiser_config_fenetre_from_Class()
    End Sub

#End Region

End Class
End Namespace
