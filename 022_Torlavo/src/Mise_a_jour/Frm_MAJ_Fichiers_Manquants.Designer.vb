Namespace Torlavo.Mise_a_jour
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_MAJ_Fichiers_Manquants
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    End Sub
    Friend WithEvents BnOptions As System.Windows.Forms.Button
    Friend WithEvents ImageList As System.Windows.Forms.ImageList

    Public WithEvents LlConnectSuccess As System.Windows.Forms.Label
    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    End Sub

    Public WithEvents ProgressBar As VIBlend.WinForms.Controls.vProgressBar
    Friend WithEvents Pic_Image_Page_de_Garde As System.Windows.Forms.PictureBox
    Public WithEvents DTGV_UPL As System.Windows.Forms.DataGridView
    Friend WithEvents DTGV_UPL_icone As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents DTGV_UPL_Nom As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DTGV_UPL_Fichier As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DTGV_UPL_Chemin As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DTGV_UPL_Taille As System.Windows.Forms.DataGridViewTextBoxColumn
    Public WithEvents StatusTextGauche1 As System.Windows.Forms.Label
    Public WithEvents StatusTextGauche2 As System.Windows.Forms.Label
    Public WithEvents StatusTextGauche3 As System.Windows.Forms.Label
    Public WithEvents StatusTextGauche4 As System.Windows.Forms.Label
    Public WithEvents StatusTextDroite1 As System.Windows.Forms.Label
End Class
End Namespace
