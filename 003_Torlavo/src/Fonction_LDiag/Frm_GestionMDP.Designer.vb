Namespace Fonction_LDiag
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Frm_GestionMDP
    Inherits System.Windows.Forms.Form

    'Base membres de la classe remplace le formulaire Dispose.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

    End Sub
    'Nécessaire au concepteur de Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur de Windows Form
    'Peut être modifié à l'aide du Concepteur de Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code. 
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

    End Sub

    Friend WithEvents Btn_Actualiser_MDP As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Txt_Mdp_Parametres As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Txt_Mdp_ResponsableAdmin As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Txt_Validite As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Txt_Clef_du_poste As TextBox
    Friend WithEvents Label4 As Label
End Class
End Namespace
