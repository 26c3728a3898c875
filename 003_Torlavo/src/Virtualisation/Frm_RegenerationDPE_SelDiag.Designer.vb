Namespace Virtualisation
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_RegenerationDPE_SelDiag
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
    End Sub
    Friend WithEvents DTGV_Operateurs_Bdd As DataGridView
    Friend WithEvents Btn_ToutAjouter As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VLabel1 As Label
    Friend WithEvents Cmb_SelectionDiagnostiqueurs As ComboBox
    Friend WithEvents DTGV_Operateurs_Bdd_Nom As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Operateurs_Bdd_Prestation As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Operateurs_Bdd_Date As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Operateurs_Bdd_SocieteCertification As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Operateurs_Bdd_NumeroCertification As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Operateurs_Bdd_SignatureOperateur As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Operateurs_Bdd_DateObtentionCertif As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Operateurs_Bdd_CertificationPDF As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Operateurs_Bdd_NumTel As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Operateurs_Bdd_Photo As DataGridViewTextBoxColumn
End Class
End Namespace
