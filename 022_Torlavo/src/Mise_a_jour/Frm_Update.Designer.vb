Namespace Torlavo.Mise_a_jour
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Update
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Update))
        Me.PictureLogo = New System.Windows.Forms.PictureBox()
        Me.TextBoxLicence = New System.Windows.Forms.TextBox()
        Me.CheckBoxLicence = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer_installation = New System.Windows.Forms.Timer(Me.components)
        Me.ButtonInstaller = New VIBlend.WinForms.Controls.vButton()
        Me.CheckBoxModeles = New System.Windows.Forms.CheckBox()
        Me.CheckBoxModelesConfirmer = New System.Windows.Forms.CheckBox()
        CType(Me.PictureLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureLogo
        '
        Me.PictureLogo.Image = Global.My.Resources.Resources.Torlavo_56
        Me.PictureLogo.InitialImage = Nothing
        Me.PictureLogo.Location = New System.Drawing.Point(10, 10)
        Me.PictureLogo.Name = "PictureLogo"
        Me.PictureLogo.Size = New System.Drawing.Size(56, 56)
        Me.PictureLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureLogo.TabIndex = 38
        Me.PictureLogo.TabStop = False
        '
        'TextBoxLicence
        '
        Me.TextBoxLicence.Location = New System.Drawing.Point(12, 77)
        Me.TextBoxLicence.Multiline = True
        Me.TextBoxLicence.Name = "TextBoxLicence"
        Me.TextBoxLicence.ReadOnly = True
        Me.TextBoxLicence.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxLicence.Size = New System.Drawing.Size(367, 192)
        Me.TextBoxLicence.TabIndex = 46
        '
        'CheckBoxLicence
        '
        Me.CheckBoxLicence.AutoSize = True
        Me.CheckBoxLicence.Location = New System.Drawing.Point(12, 275)
        Me.CheckBoxLicence.Name = "CheckBoxLicence"
        Me.CheckBoxLicence.Size = New System.Drawing.Size(70, 17)
        Me.CheckBoxLicence.TabIndex = 47
        Me.CheckBoxLicence.Text = "Licence"
        Me.CheckBoxLicence.UseVisualStyleBackColor = True
        '
        'Timer_installation
        '
        Me.Timer_installation.Enabled = True
        Me.Timer_installation.Interval = 1000
        '
        'ButtonInstaller
        '
        Me.ButtonInstaller.BackColor = System.Drawing.Color.Transparent
        Me.ButtonInstaller.ForeColor = System.Drawing.Color.Black
        Me.ButtonInstaller.Location = New System.Drawing.Point(172, 14)
        Me.ButtonInstaller.Name = "ButtonInstaller"
        Me.ButtonInstaller.Size = New System.Drawing.Size(207, 50)
        Me.ButtonInstaller.TabIndex = 104
        Me.ButtonInstaller.Text = "Cliquez pour Mettre à jour Torlavo"
        Me.ButtonInstaller.Visible = False
        '
        'CheckBoxModeles
        '
        Me.CheckBoxModeles.AutoSize = True
        Me.CheckBoxModeles.BackColor = System.Drawing.Color.Transparent
        Me.CheckBoxModeles.Location = New System.Drawing.Point(178, 26)
        Me.CheckBoxModeles.Name = "CheckBoxModeles"
        Me.CheckBoxModeles.Size = New System.Drawing.Size(165, 17)
        Me.CheckBoxModeles.TabIndex = 110
        Me.CheckBoxModeles.Text = "Installer les modèles Word/Excel"
        Me.CheckBoxModeles.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckBoxModeles.UseVisualStyleBackColor = False
        Me.CheckBoxModeles.Visible = False
        '
        'CheckBoxModelesConfirmer
        '
        Me.CheckBoxModelesConfirmer.AutoSize = True
        Me.CheckBoxModelesConfirmer.BackColor = System.Drawing.Color.Transparent
        Me.CheckBoxModelesConfirmer.Location = New System.Drawing.Point(345, 26)
        Me.CheckBoxModelesConfirmer.Name = "CheckBoxModelesConfirmer"
        Me.CheckBoxModelesConfirmer.Size = New System.Drawing.Size(34, 17)
        Me.CheckBoxModelesConfirmer.TabIndex = 111
        Me.CheckBoxModelesConfirmer.Text = "0"
        Me.CheckBoxModelesConfirmer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckBoxModelesConfirmer.UseVisualStyleBackColor = False
        Me.CheckBoxModelesConfirmer.Visible = False
        '
        'Frm_Update
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(388, 300)
        Me.Controls.Add(Me.CheckBoxModelesConfirmer)
        Me.Controls.Add(Me.CheckBoxModeles)
        Me.Controls.Add(Me.ButtonInstaller)
        Me.Controls.Add(Me.CheckBoxLicence)
        Me.Controls.Add(Me.TextBoxLicence)
        Me.Controls.Add(Me.PictureLogo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Update"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Torlavo - Mettre à Jour"
        CType(Me.PictureLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureLogo As System.Windows.Forms.PictureBox
    Friend WithEvents TextBoxLicence As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxLicence As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Timer_installation As System.Windows.Forms.Timer
    Friend WithEvents ButtonInstaller As VIBlend.WinForms.Controls.vButton
    Friend WithEvents CheckBoxModeles As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxModelesConfirmer As System.Windows.Forms.CheckBox

End Class
End Namespace
