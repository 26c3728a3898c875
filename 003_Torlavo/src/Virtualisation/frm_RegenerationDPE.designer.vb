Namespace Virtualisation
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_RegenerationDPE
    Inherits System.Windows.Forms.Form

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
    End Sub
    Friend WithEvents VTabFacture As VIBlend.WinForms.Controls.vTabControl
    Friend WithEvents VTabPageInformation As VIBlend.WinForms.Controls.vTabPage
    Friend WithEvents DTGV_Listes_Dossiers_DPE As System.Windows.Forms.DataGridView
    Friend WithEvents lblDTGV_Listes_Zones_homogenes As System.Windows.Forms.Label
    Friend WithEvents VTabPageAnalyse As VIBlend.WinForms.Controls.vTabPage
    Friend WithEvents Label_reglementation As System.Windows.Forms.Label
    Friend WithEvents lblCompteurDossiers3 As System.Windows.Forms.Label
    Friend WithEvents Panel_boutons As System.Windows.Forms.Panel
    Friend WithEvents Panel_titre As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Lbl_nos_prestations As System.Windows.Forms.LinkLabel
    Friend WithEvents Lbl_Resultats_analyse As System.Windows.Forms.LinkLabel
    Friend WithEvents Btn_Analyser2 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Timer_lancer_calcul As System.Windows.Forms.Timer
    Friend WithEvents Btn_Envoie_Demande_SMS_DPE_D_E As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Envoie_Demande_mail_DPE_D_E As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Envoie_mail As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Regeneration As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Lbl_Notice As System.Windows.Forms.LinkLabel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents BtnSelection As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Timer_dmd_marie As System.Windows.Forms.Timer
    Friend WithEvents lbl_maj_obigatoire As System.Windows.Forms.Label
    Friend WithEvents Btn_Export_Excel As VIBlend.WinForms.Controls.vButton
    Friend WithEvents lblCompteurDossiers1 As System.Windows.Forms.Label
    Friend WithEvents lblCompteurDossiers2 As System.Windows.Forms.Label
    Friend WithEvents tbSearch_operateur As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DTGV_Listes_Dossiers_DPE_NumDossier As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Listes_Dossiers_DPE_NomOperateur As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Listes_Dossiers_DPE_DateVisite As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Listes_Dossiers_DPE_Contact As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Listes_Dossiers_DPE_Annee As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Listes_Dossiers_DPE_Classe_Energie As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Listes_Dossiers_DPE_Conso As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Listes_Dossiers_DPE_ADEME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Listes_Dossiers_DPE_Todo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Listes_Dossiers_DPE_Etat As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Listes_Dossiers_DPE_Commentaires As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Pnl_mettre_a_jour_analyse As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Btn_Analyser3 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Fermer_Analyser3 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Voir_Logs As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel_OOI_oDS As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel_DDI_XLS As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelDDI_PDF As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel_emlaim As System.Windows.Forms.LinkLabel
End Class
End Namespace
