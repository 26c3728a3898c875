Namespace Torlavo.Mise_a_jour
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_MAJ_Fichiers_Manquants
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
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
        Me.components = New System.ComponentModel.Container
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Pic_Image_Page_de_Garde = New System.Windows.Forms.PictureBox
        Me.DTGV_UPL = New System.Windows.Forms.DataGridView
        Me.DTGV_UPL_icone = New System.Windows.Forms.DataGridViewImageColumn
        Me.DTGV_UPL_Nom = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DTGV_UPL_Fichier = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DTGV_UPL_Chemin = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DTGV_UPL_Taille = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ProgressBar = New VIBlend.WinForms.Controls.vProgressBar
        Me.StatusTextGauche1 = New System.Windows.Forms.Label
        Me.StatusTextGauche2 = New System.Windows.Forms.Label
        Me.StatusTextGauche3 = New System.Windows.Forms.Label
        Me.StatusTextGauche4 = New System.Windows.Forms.Label
        Me.StatusTextDroite1 = New System.Windows.Forms.Label
        Me.LlConnectSuccess = New System.Windows.Forms.Label
        Me.BnOptions = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ImageList: the state of each file (waiting, fetched)
        '
        Me.ImageList.Images.Add("attente", New System.Drawing.Bitmap(16, 16))
        Me.ImageList.Images.Add("ok", New System.Drawing.Bitmap(16, 16))
        '
        'DTGV_UPL
        '
        Me.DTGV_UPL.AllowUserToAddRows = False
        Me.DTGV_UPL.ReadOnly = True
        Me.DTGV_UPL.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DTGV_UPL_icone, Me.DTGV_UPL_Nom, Me.DTGV_UPL_Fichier, Me.DTGV_UPL_Chemin, Me.DTGV_UPL_Taille})
        Me.DTGV_UPL.Location = New System.Drawing.Point(12, 12)
        Me.DTGV_UPL.Size = New System.Drawing.Size(560, 200)
        Me.DTGV_UPL_icone.HeaderText = ""
        Me.DTGV_UPL_Nom.HeaderText = "Nom"
        Me.DTGV_UPL_Fichier.HeaderText = "Fichier"
        Me.DTGV_UPL_Chemin.HeaderText = "Chemin"
        Me.DTGV_UPL_Taille.HeaderText = "Taille"
        '
        'ProgressBar and status texts
        '
        Me.ProgressBar.Location = New System.Drawing.Point(12, 220)
        Me.ProgressBar.Size = New System.Drawing.Size(560, 20)
        Me.StatusTextGauche1.Location = New System.Drawing.Point(12, 248)
        Me.StatusTextGauche1.Size = New System.Drawing.Size(400, 18)
        Me.StatusTextGauche2.Location = New System.Drawing.Point(12, 268)
        Me.StatusTextGauche2.Size = New System.Drawing.Size(400, 18)
        Me.StatusTextGauche3.Location = New System.Drawing.Point(12, 288)
        Me.StatusTextGauche3.Size = New System.Drawing.Size(400, 18)
        Me.StatusTextGauche4.Location = New System.Drawing.Point(12, 308)
        Me.StatusTextGauche4.Size = New System.Drawing.Size(400, 18)
        Me.StatusTextDroite1.Location = New System.Drawing.Point(420, 248)
        Me.StatusTextDroite1.Size = New System.Drawing.Size(152, 18)
        Me.LlConnectSuccess.Location = New System.Drawing.Point(12, 328)
        Me.LlConnectSuccess.Size = New System.Drawing.Size(560, 18)
        Me.LlConnectSuccess.Visible = False
        Me.BnOptions.Location = New System.Drawing.Point(472, 300)
        Me.BnOptions.Size = New System.Drawing.Size(100, 24)
        Me.BnOptions.Text = "Options"
        Me.Pic_Image_Page_de_Garde.Visible = False
        '
        'Frm_MAJ_Fichiers_Manquants
        '
        Me.ClientSize = New System.Drawing.Size(584, 356)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.DTGV_UPL, Me.ProgressBar, Me.StatusTextGauche1, Me.StatusTextGauche2, Me.StatusTextGauche3, Me.StatusTextGauche4, Me.StatusTextDroite1, Me.LlConnectSuccess, Me.BnOptions, Me.Pic_Image_Page_de_Garde})
        Me.Name = "Frm_MAJ_Fichiers_Manquants"
        Me.Text = "Téléchargement des fichiers manquants"
        Me.ResumeLayout(False)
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
