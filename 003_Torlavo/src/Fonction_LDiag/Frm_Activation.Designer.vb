Namespace Fonction_LDiag
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Activation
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

    Friend WithEvents TextSerie1 As TextBox
    Friend WithEvents btn_chercher_serie As VIBlend.WinForms.Controls.vButton
    Friend WithEvents TextDescription As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents btn_continuer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents option_num_serie As RadioButton
    Friend WithEvents TextSerie2 As TextBox
    Friend WithEvents TextSerie3 As TextBox
    Friend WithEvents TextSerie4 As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Option_DEMO As RadioButton
    Friend WithEvents Lbl_Texte_explicatif_version_demo As Label
    Friend WithEvents LinkLabel_Cond_general_vente As LinkLabel
    Friend WithEvents Lbl_Evaluation_tittre_ligiciel As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents PictureBoxLogo As PictureBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents pic_num_serie_valide As PictureBox
    Friend WithEvents LinkLabel_commander As LinkLabel
    Friend WithEvents TextSerie5 As TextBox
    Friend WithEvents BtnNettoyerActivationsPrecedentes As VIBlend.WinForms.Controls.vButton
End Class
End Namespace
