Namespace Fonction_LDiag
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Activation_GestionLicences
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
    Friend WithEvents TextDescription As TextBox
    Friend WithEvents Label3 As Label
    Public WithEvents DTGV_Gestion_Licences As DataGridView
    Friend WithEvents Btn_Gestion_FlecheBas_Bas As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Gestion_FlecheHaut_Bas As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Label1 As Label
    Friend WithEvents Btn_Ajouter_Licence As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Valider As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Actualiser As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Espace_mon_compte As VIBlend.WinForms.Controls.vButton
    Friend WithEvents DTGV_Gestion_Licences_Principales As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Gestion_Licences_Num_Serie As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Gestion_Licences_Num_Serie_All As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Gestion_Licences_Modules As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Gestion_Licences_MAJ_Dates_Echeance As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Gestion_Licences_RenouvellerMAJ As DataGridViewButtonColumn
    Friend WithEvents DTGV_Gestion_Licences_Activer As DataGridViewImageColumn
    Friend WithEvents DTGV_Gestion_Licences_Supp As DataGridViewImageColumn
    Friend WithEvents BtnNettoyerActivationsPrecedentes As VIBlend.WinForms.Controls.vButton
End Class
End Namespace
