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
        ' The plainest layout of the controls that the window's code uses (the designer's was not in the sources); the
        ' grid takes its columns from the licence base. Named as Lancer_GestionLicences looks for it.
        Me.DTGV_Gestion_Licences = New DataGridView With {.Name = "DTGV_Gestion_Licences", .Location = New Point(12, 12), .Size = New Size(600, 250), .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom}
        Me.Btn_Gestion_FlecheHaut_Bas = New VIBlend.WinForms.Controls.vButton With {.Name = "Btn_Gestion_FlecheHaut_Bas", .Text = "Monter", .Location = New Point(620, 12), .Size = New Size(90, 28)}
        Me.Btn_Ajouter_Licence = New VIBlend.WinForms.Controls.vButton With {.Name = "Btn_Ajouter_Licence", .Text = "Ajouter", .Location = New Point(12, 272), .Size = New Size(90, 28)}
        Me.Btn_Valider = New VIBlend.WinForms.Controls.vButton With {.Name = "Btn_Valider", .Text = "Valider", .Location = New Point(108, 272), .Size = New Size(90, 28)}
        Me.Btn_Actualiser = New VIBlend.WinForms.Controls.vButton With {.Name = "Btn_Actualiser", .Text = "Actualiser", .Location = New Point(204, 272), .Size = New Size(90, 28)}
        Me.Btn_Espace_mon_compte = New VIBlend.WinForms.Controls.vButton With {.Name = "Btn_Espace_mon_compte", .Text = "Mon compte", .Location = New Point(300, 272), .Size = New Size(100, 28)}
        Me.BtnNettoyerActivationsPrecedentes = New VIBlend.WinForms.Controls.vButton With {.Name = "BtnNettoyerActivationsPrecedentes", .Text = "Nettoyer", .Location = New Point(406, 272), .Size = New Size(90, 28)}
        Me.ClientSize = New Size(720, 310)
        Me.Controls.AddRange(New Control() {Me.DTGV_Gestion_Licences, Me.Btn_Gestion_FlecheHaut_Bas, Me.Btn_Ajouter_Licence, Me.Btn_Valider, Me.Btn_Actualiser, Me.Btn_Espace_mon_compte, Me.BtnNettoyerActivationsPrecedentes})
        Me.Name = "Frm_GestionLicences"
        Me.Text = "Gestion des licences"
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
