<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrameDescription_Crep
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
       
    End Sub


    Friend WithEvents VTabControl1 As VIBlend.WinForms.Controls.vTabControl
    Friend WithEvents VTabPage1 As VIBlend.WinForms.Controls.vTabPage
    Friend WithEvents VTabPage2 As VIBlend.WinForms.Controls.vTabPage
    Friend WithEvents VTabPage3 As VIBlend.WinForms.Controls.vTabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BtnEnregistrer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Cmb_Observation As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Cmb_Classement_Auto As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_Type_Degradation As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_Revetement As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_Precision As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents VLabel1 As System.Windows.Forms.Label
    Friend WithEvents ButtonSupp As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Cmb_mesure As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_Nature_Degradation As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_Subsrtat As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonEff As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button9 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button6 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button3 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button8 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents ButtonOk As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button5 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents ButtonSeparateur As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button2 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button7 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button4 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button0 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button1 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Cmb_Hauteur As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_No_UD As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_Partie As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_Nom_UD As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_Repere As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_Localisation_element As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Cmb_Facteurs_degradation_bati As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Chk_Lst_Bx_Termites_Ep_Insectes As System.Windows.Forms.CheckedListBox
    Friend WithEvents Chk_Lst_Termites_EP_Incdices_Force As System.Windows.Forms.CheckedListBox
    Friend WithEvents Chk_Lst_Bx_Termites_Ep_indices As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Txt_Observation_Termite_Resultat As System.Windows.Forms.TextBox
    Friend WithEvents txt_Composant_Termite As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Observation_Termite As System.Windows.Forms.TextBox
    Friend WithEvents Chk_Lst_Bx_Parasite_Ep_Insectes As System.Windows.Forms.CheckedListBox
    Friend WithEvents Chk_Lst_Parasite_EP_Incdices_Force As System.Windows.Forms.CheckedListBox
    Friend WithEvents Chk_Lst_Bx_Parasite_Ep_indices As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Txt_Observation_Parasites_Resultat As System.Windows.Forms.TextBox
    Friend WithEvents txt_Composant_Parasites As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Observation_Parasites As System.Windows.Forms.TextBox
    Friend WithEvents Pnl_Verrou As System.Windows.Forms.Panel
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents VTabPage4 As VIBlend.WinForms.Controls.vTabPage
    Friend WithEvents Chk_Lst_Bx_Champi_Ep_Insectes As System.Windows.Forms.CheckedListBox
    Friend WithEvents Chk_Lst_Champi_EP_Incdices_Force As System.Windows.Forms.CheckedListBox
    Friend WithEvents Chk_Lst_Bx_Champi_Ep_indices As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Txt_Observation_Champignons_Resultat As System.Windows.Forms.TextBox
    Friend WithEvents txt_Composant_Champignons As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Observation_Champignons As System.Windows.Forms.TextBox
End Class
