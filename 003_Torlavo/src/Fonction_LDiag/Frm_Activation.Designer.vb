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
        ' The plainest layout of the controls that the window's code uses (the designer's was not in the sources).
        Me.Lbl_Evaluation_tittre_ligiciel = New Label With {.Name = "Lbl_Evaluation_tittre_ligiciel", .Text = "Activation du logiciel", .Location = New Point(12, 12), .AutoSize = True}
        Me.Label2 = New Label With {.Name = "Label2", .Location = New Point(12, 40), .AutoSize = True}
        Me.option_num_serie = New RadioButton With {.Name = "option_num_serie", .Text = "Numéro de série", .Location = New Point(12, 65), .AutoSize = True, .Checked = True}
        Me.Label3 = New Label With {.Name = "Label3", .Location = New Point(12, 95), .AutoSize = True}
        Me.Option_DEMO = New RadioButton With {.Name = "Option_DEMO", .Text = "Version d'évaluation", .Location = New Point(12, 120), .AutoSize = True}
        Me.Lbl_Texte_explicatif_version_demo = New Label With {.Name = "Lbl_Texte_explicatif_version_demo", .Location = New Point(12, 145), .AutoSize = True}
        Me.Label4 = New Label With {.Name = "Label4", .Location = New Point(12, 170), .AutoSize = True}
        Me.LinkLabel_commander = New LinkLabel With {.Name = "LinkLabel_commander", .Text = "Commander", .Location = New Point(12, 195), .AutoSize = True}
        Me.BtnNettoyerActivationsPrecedentes = New VIBlend.WinForms.Controls.vButton With {.Name = "BtnNettoyerActivationsPrecedentes", .Text = "Nettoyer les activations précédentes", .Location = New Point(12, 225), .Size = New Size(230, 28)}
        Me.btn_continuer = New VIBlend.WinForms.Controls.vButton With {.Name = "btn_continuer", .Text = "Continuer", .Location = New Point(300, 225), .Size = New Size(100, 28)}
        Me.Controls.AddRange(New Control() {Me.Lbl_Evaluation_tittre_ligiciel, Me.Label2, Me.option_num_serie, Me.Label3, Me.Option_DEMO, Me.Lbl_Texte_explicatif_version_demo, Me.Label4, Me.LinkLabel_commander, Me.BtnNettoyerActivationsPrecedentes, Me.btn_continuer})
        Me.ClientSize = New Size(420, 265)
        Me.Name = "Formulaire_Activation"
        Me.Text = "Activation"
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
