Namespace Virtualisation
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Options_Synchronisation_Cloud
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Options_Synchronisation_Cloud))
        Me.Chk_Actver_Cloud_Societe = New System.Windows.Forms.CheckBox()
        Me.Chk_NP_Avertir_MAJ_Cloud_Societe = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Chk_Info_Web_5_Synchro_auto_TORLAVOCloud = New System.Windows.Forms.CheckBox()
        Me.Btn_Info_TORLAVO_CLOUD_ModifierMdp = New System.Windows.Forms.Button()
        Me.Lbl_heure_recup_max = New System.Windows.Forms.Label()
        Me.Lbl_heure_recup_min = New System.Windows.Forms.Label()
        Me.Lbl_dates_upload_dossiers = New System.Windows.Forms.Label()
        Me.Lbl_dates_recup_dossiers = New System.Windows.Forms.Label()
        Me.Chk_Syncro_Dossiers_Down = New System.Windows.Forms.CheckBox()
        Me.Chk_Syncro_Dossiers_Heures = New System.Windows.Forms.CheckBox()
        Me.Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste = New System.Windows.Forms.CheckBox()
        Me.Chk_Syncro_Dossiers_Stats = New System.Windows.Forms.CheckBox()
        Me.Chk_Syncro_Dossiers_UPL = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Btn_EtatDossier_Valider_cases = New VIBlend.WinForms.Controls.vButton()
        Me.Lbl_dates_recup_dossiers_max_x_jours = New System.Windows.Forms.Label()
        Me.Chk_Actualiser_l_etat_de_synchronisation = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Chk_NP_Envoyer_systematiquement_sur_le_cloud = New System.Windows.Forms.CheckBox()
        Me.Chk_Actver_ParametrageCummunCloud_Societe = New System.Windows.Forms.CheckBox()
        Me.Chk_Actver_ParametrageDifferent_Poste = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.InfoPosteFacturationMaster = New System.Windows.Forms.TextBox()
        Me.Btn_Definir_ce_poste = New VIBlend.WinForms.Controls.vButton()
        Me.Btn_Definir_ce_poste_Annuler = New VIBlend.WinForms.Controls.vButton()
        Me.Chk_Ne_plus_envoyer_facturation_dans_LWV2 = New System.Windows.Forms.CheckBox()
        Me.Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'Chk_Actver_Cloud_Societe
        '
        resources.ApplyResources(Me.Chk_Actver_Cloud_Societe, "Chk_Actver_Cloud_Societe")
        Me.Chk_Actver_Cloud_Societe.BackColor = System.Drawing.Color.Transparent
        Me.Chk_Actver_Cloud_Societe.Name = "Chk_Actver_Cloud_Societe"
        Me.Chk_Actver_Cloud_Societe.UseVisualStyleBackColor = False
        '
        'Chk_NP_Avertir_MAJ_Cloud_Societe
        '
        resources.ApplyResources(Me.Chk_NP_Avertir_MAJ_Cloud_Societe, "Chk_NP_Avertir_MAJ_Cloud_Societe")
        Me.Chk_NP_Avertir_MAJ_Cloud_Societe.BackColor = System.Drawing.Color.Transparent
        Me.Chk_NP_Avertir_MAJ_Cloud_Societe.Name = "Chk_NP_Avertir_MAJ_Cloud_Societe"
        Me.Chk_NP_Avertir_MAJ_Cloud_Societe.UseVisualStyleBackColor = False
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Name = "Label13"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Name = "Label12"
        '
        'Chk_Info_Web_5_Synchro_auto_TORLAVOCloud
        '
        resources.ApplyResources(Me.Chk_Info_Web_5_Synchro_auto_TORLAVOCloud, "Chk_Info_Web_5_Synchro_auto_TORLAVOCloud")
        Me.Chk_Info_Web_5_Synchro_auto_TORLAVOCloud.BackColor = System.Drawing.Color.Transparent
        Me.Chk_Info_Web_5_Synchro_auto_TORLAVOCloud.Name = "Chk_Info_Web_5_Synchro_auto_TORLAVOCloud"
        Me.Chk_Info_Web_5_Synchro_auto_TORLAVOCloud.UseVisualStyleBackColor = False
        '
        'Btn_Info_TORLAVO_CLOUD_ModifierMdp
        '
        resources.ApplyResources(Me.Btn_Info_TORLAVO_CLOUD_ModifierMdp, "Btn_Info_TORLAVO_CLOUD_ModifierMdp")
        Me.Btn_Info_TORLAVO_CLOUD_ModifierMdp.Name = "Btn_Info_TORLAVO_CLOUD_ModifierMdp"
        Me.Btn_Info_TORLAVO_CLOUD_ModifierMdp.UseVisualStyleBackColor = True
        '
        'Lbl_heure_recup_max
        '
        resources.ApplyResources(Me.Lbl_heure_recup_max, "Lbl_heure_recup_max")
        Me.Lbl_heure_recup_max.Name = "Lbl_heure_recup_max"
        '
        'Lbl_heure_recup_min
        '
        resources.ApplyResources(Me.Lbl_heure_recup_min, "Lbl_heure_recup_min")
        Me.Lbl_heure_recup_min.Name = "Lbl_heure_recup_min"
        '
        'Lbl_dates_upload_dossiers
        '
        resources.ApplyResources(Me.Lbl_dates_upload_dossiers, "Lbl_dates_upload_dossiers")
        Me.Lbl_dates_upload_dossiers.Name = "Lbl_dates_upload_dossiers"
        '
        'Lbl_dates_recup_dossiers
        '
        resources.ApplyResources(Me.Lbl_dates_recup_dossiers, "Lbl_dates_recup_dossiers")
        Me.Lbl_dates_recup_dossiers.Name = "Lbl_dates_recup_dossiers"
        '
        'Chk_Syncro_Dossiers_Down
        '
        resources.ApplyResources(Me.Chk_Syncro_Dossiers_Down, "Chk_Syncro_Dossiers_Down")
        Me.Chk_Syncro_Dossiers_Down.Name = "Chk_Syncro_Dossiers_Down"
        Me.Chk_Syncro_Dossiers_Down.UseVisualStyleBackColor = True
        '
        'Chk_Syncro_Dossiers_Heures
        '
        resources.ApplyResources(Me.Chk_Syncro_Dossiers_Heures, "Chk_Syncro_Dossiers_Heures")
        Me.Chk_Syncro_Dossiers_Heures.Name = "Chk_Syncro_Dossiers_Heures"
        Me.Chk_Syncro_Dossiers_Heures.UseVisualStyleBackColor = True
        '
        'Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste
        '
        resources.ApplyResources(Me.Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste, "Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste")
        Me.Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste.Name = "Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste"
        Me.Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste.UseVisualStyleBackColor = True
        '
        'Chk_Syncro_Dossiers_Stats
        '
        resources.ApplyResources(Me.Chk_Syncro_Dossiers_Stats, "Chk_Syncro_Dossiers_Stats")
        Me.Chk_Syncro_Dossiers_Stats.Name = "Chk_Syncro_Dossiers_Stats"
        Me.Chk_Syncro_Dossiers_Stats.UseVisualStyleBackColor = True
        '
        'Chk_Syncro_Dossiers_UPL
        '
        resources.ApplyResources(Me.Chk_Syncro_Dossiers_UPL, "Chk_Syncro_Dossiers_UPL")
        Me.Chk_Syncro_Dossiers_UPL.Name = "Chk_Syncro_Dossiers_UPL"
        Me.Chk_Syncro_Dossiers_UPL.UseVisualStyleBackColor = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Name = "Label11"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Name = "Label1"
        '
        'Btn_EtatDossier_Valider_cases
        '
        resources.ApplyResources(Me.Btn_EtatDossier_Valider_cases, "Btn_EtatDossier_Valider_cases")
        Me.Btn_EtatDossier_Valider_cases.Name = "Btn_EtatDossier_Valider_cases"
        Me.Btn_EtatDossier_Valider_cases.UseVisualStyleBackColor = True
        '
        'Lbl_dates_recup_dossiers_max_x_jours
        '
        resources.ApplyResources(Me.Lbl_dates_recup_dossiers_max_x_jours, "Lbl_dates_recup_dossiers_max_x_jours")
        Me.Lbl_dates_recup_dossiers_max_x_jours.Name = "Lbl_dates_recup_dossiers_max_x_jours"
        '
        'Chk_Actualiser_l_etat_de_synchronisation
        '
        resources.ApplyResources(Me.Chk_Actualiser_l_etat_de_synchronisation, "Chk_Actualiser_l_etat_de_synchronisation")
        Me.Chk_Actualiser_l_etat_de_synchronisation.BackColor = System.Drawing.Color.Transparent
        Me.Chk_Actualiser_l_etat_de_synchronisation.Name = "Chk_Actualiser_l_etat_de_synchronisation"
        Me.Chk_Actualiser_l_etat_de_synchronisation.UseVisualStyleBackColor = False
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Name = "Label2"
        '
        'Chk_NP_Envoyer_systematiquement_sur_le_cloud
        '
        resources.ApplyResources(Me.Chk_NP_Envoyer_systematiquement_sur_le_cloud, "Chk_NP_Envoyer_systematiquement_sur_le_cloud")
        Me.Chk_NP_Envoyer_systematiquement_sur_le_cloud.BackColor = System.Drawing.Color.Transparent
        Me.Chk_NP_Envoyer_systematiquement_sur_le_cloud.Name = "Chk_NP_Envoyer_systematiquement_sur_le_cloud"
        Me.Chk_NP_Envoyer_systematiquement_sur_le_cloud.UseVisualStyleBackColor = False
        '
        'Chk_Actver_ParametrageCummunCloud_Societe
        '
        resources.ApplyResources(Me.Chk_Actver_ParametrageCummunCloud_Societe, "Chk_Actver_ParametrageCummunCloud_Societe")
        Me.Chk_Actver_ParametrageCummunCloud_Societe.BackColor = System.Drawing.Color.Transparent
        Me.Chk_Actver_ParametrageCummunCloud_Societe.Name = "Chk_Actver_ParametrageCummunCloud_Societe"
        Me.Chk_Actver_ParametrageCummunCloud_Societe.UseVisualStyleBackColor = False
        '
        'Chk_Actver_ParametrageDifferent_Poste
        '
        resources.ApplyResources(Me.Chk_Actver_ParametrageDifferent_Poste, "Chk_Actver_ParametrageDifferent_Poste")
        Me.Chk_Actver_ParametrageDifferent_Poste.BackColor = System.Drawing.Color.Transparent
        Me.Chk_Actver_ParametrageDifferent_Poste.Name = "Chk_Actver_ParametrageDifferent_Poste"
        Me.Chk_Actver_ParametrageDifferent_Poste.UseVisualStyleBackColor = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Name = "Label3"
        '
        'InfoPosteFacturationMaster
        '
        resources.ApplyResources(Me.InfoPosteFacturationMaster, "InfoPosteFacturationMaster")
        Me.InfoPosteFacturationMaster.Name = "InfoPosteFacturationMaster"
        '
        'Btn_Definir_ce_poste
        '
        resources.ApplyResources(Me.Btn_Definir_ce_poste, "Btn_Definir_ce_poste")
        Me.Btn_Definir_ce_poste.Name = "Btn_Definir_ce_poste"
        Me.Btn_Definir_ce_poste.UseVisualStyleBackColor = True
        '
        'Btn_Definir_ce_poste_Annuler
        '
        resources.ApplyResources(Me.Btn_Definir_ce_poste_Annuler, "Btn_Definir_ce_poste_Annuler")
        Me.Btn_Definir_ce_poste_Annuler.Name = "Btn_Definir_ce_poste_Annuler"
        Me.Btn_Definir_ce_poste_Annuler.UseVisualStyleBackColor = True
        '
        'Chk_Ne_plus_envoyer_facturation_dans_LWV2
        '
        resources.ApplyResources(Me.Chk_Ne_plus_envoyer_facturation_dans_LWV2, "Chk_Ne_plus_envoyer_facturation_dans_LWV2")
        Me.Chk_Ne_plus_envoyer_facturation_dans_LWV2.BackColor = System.Drawing.Color.Transparent
        Me.Chk_Ne_plus_envoyer_facturation_dans_LWV2.Name = "Chk_Ne_plus_envoyer_facturation_dans_LWV2"
        Me.Chk_Ne_plus_envoyer_facturation_dans_LWV2.UseVisualStyleBackColor = False
        '
        'Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers
        '
        resources.ApplyResources(Me.Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers, "Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers")
        Me.Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers.Name = "Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers"
        Me.Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        '
        'Frm_Options_Synchronisation_Cloud
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers)
        Me.Controls.Add(Me.Chk_Ne_plus_envoyer_facturation_dans_LWV2)
        Me.Controls.Add(Me.Btn_Definir_ce_poste_Annuler)
        Me.Controls.Add(Me.Btn_Definir_ce_poste)
        Me.Controls.Add(Me.InfoPosteFacturationMaster)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Chk_Actver_ParametrageDifferent_Poste)
        Me.Controls.Add(Me.Chk_Actver_ParametrageCummunCloud_Societe)
        Me.Controls.Add(Me.Chk_NP_Envoyer_systematiquement_sur_le_cloud)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Chk_Actualiser_l_etat_de_synchronisation)
        Me.Controls.Add(Me.Lbl_dates_recup_dossiers_max_x_jours)
        Me.Controls.Add(Me.Btn_EtatDossier_Valider_cases)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Chk_Syncro_Dossiers_UPL)
        Me.Controls.Add(Me.Chk_Syncro_Dossiers_Stats)
        Me.Controls.Add(Me.Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste)
        Me.Controls.Add(Me.Chk_Syncro_Dossiers_Heures)
        Me.Controls.Add(Me.Chk_Syncro_Dossiers_Down)
        Me.Controls.Add(Me.Lbl_dates_recup_dossiers)
        Me.Controls.Add(Me.Lbl_dates_upload_dossiers)
        Me.Controls.Add(Me.Lbl_heure_recup_min)
        Me.Controls.Add(Me.Lbl_heure_recup_max)
        Me.Controls.Add(Me.Btn_Info_TORLAVO_CLOUD_ModifierMdp)
        Me.Controls.Add(Me.Chk_NP_Avertir_MAJ_Cloud_Societe)
        Me.Controls.Add(Me.Chk_Actver_Cloud_Societe)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Chk_Info_Web_5_Synchro_auto_TORLAVOCloud)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Options_Synchronisation_Cloud"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents Chk_Actver_Cloud_Societe As Windows.Forms.CheckBox
    Public WithEvents Chk_NP_Avertir_MAJ_Cloud_Societe As Windows.Forms.CheckBox
    Friend WithEvents Label13 As Windows.Forms.Label
    Friend WithEvents Label12 As Windows.Forms.Label
    Public WithEvents Chk_Info_Web_5_Synchro_auto_TORLAVOCloud As Windows.Forms.CheckBox
    Public WithEvents Btn_Info_TORLAVO_CLOUD_ModifierMdp As Windows.Forms.Button
    Friend WithEvents Lbl_heure_recup_max As Windows.Forms.Label
    Friend WithEvents Lbl_heure_recup_min As Windows.Forms.Label
    Friend WithEvents Lbl_dates_upload_dossiers As Windows.Forms.Label
    Friend WithEvents Lbl_dates_recup_dossiers As Windows.Forms.Label
    Friend WithEvents Chk_Syncro_Dossiers_Down As Windows.Forms.CheckBox
    Friend WithEvents Chk_Syncro_Dossiers_Heures As Windows.Forms.CheckBox
    Friend WithEvents Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste As Windows.Forms.CheckBox
    Friend WithEvents Chk_Syncro_Dossiers_Stats As Windows.Forms.CheckBox
    Friend WithEvents Chk_Syncro_Dossiers_UPL As Windows.Forms.CheckBox
    Friend WithEvents Label11 As Windows.Forms.Label
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents Btn_EtatDossier_Valider_cases As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Lbl_dates_recup_dossiers_max_x_jours As Windows.Forms.Label
    Public WithEvents Chk_Actualiser_l_etat_de_synchronisation As Windows.Forms.CheckBox
    Friend WithEvents Label2 As Windows.Forms.Label
    Public WithEvents Chk_NP_Envoyer_systematiquement_sur_le_cloud As Windows.Forms.CheckBox
    Public WithEvents Chk_Actver_ParametrageCummunCloud_Societe As Windows.Forms.CheckBox
    Public WithEvents Chk_Actver_ParametrageDifferent_Poste As Windows.Forms.CheckBox
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents InfoPosteFacturationMaster As Windows.Forms.TextBox
    Friend WithEvents Btn_Definir_ce_poste As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Definir_ce_poste_Annuler As VIBlend.WinForms.Controls.vButton
    Public WithEvents Chk_Ne_plus_envoyer_facturation_dans_LWV2 As Windows.Forms.CheckBox
    Public WithEvents Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers As Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As Windows.Forms.ToolTip
End Class
End Namespace
