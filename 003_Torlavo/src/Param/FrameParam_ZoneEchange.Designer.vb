Namespace Param
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrameParam_ZoneEchange
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtnValider = New VIBlend.WinForms.Controls.vButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Cmb_Info_Web_MDP = New System.Windows.Forms.TextBox()
        Me.Cmb_Info_Web_IDZoneEchange = New System.Windows.Forms.TextBox()
        Me.Cmb_Info_Web_ZoneEchange = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'BtnValider
        '
        Me.BtnValider.BackColor = System.Drawing.Color.Transparent
        Me.BtnValider.BaseStyle = VIBlend.Utilities.LightStyle.Turquoise
        Me.BtnValider.ButtonClassicBorderColor = System.Drawing.Color.Black
        Me.BtnValider.ButtonStyle = VIBlend.WinForms.Controls.enumButtonStyle.Classic
        Me.BtnValider.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Underline)
        Me.BtnValider.ForeColor = System.Drawing.Color.Black
        Me.BtnValider.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnValider.ImageSize = New System.Drawing.Size(16, 16)
        Me.BtnValider.Location = New System.Drawing.Point(269, 77)
        Me.BtnValider.Name = "BtnValider"
        Me.BtnValider.Size = New System.Drawing.Size(81, 40)
        Me.BtnValider.TabIndex = 12
        Me.BtnValider.Text = "Valider"
        Me.BtnValider.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Underline)
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 17)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Zone d'echange :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Underline)
        Me.Label2.Location = New System.Drawing.Point(12, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(119, 17)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Mot de passe :"
        '
        'Cmb_Info_Web_MDP
        '
        Me.Cmb_Info_Web_MDP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Cmb_Info_Web_MDP.ForeColor = System.Drawing.Color.OliveDrab
        Me.Cmb_Info_Web_MDP.Location = New System.Drawing.Point(12, 140)
        Me.Cmb_Info_Web_MDP.Name = "Cmb_Info_Web_MDP"
        Me.Cmb_Info_Web_MDP.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Cmb_Info_Web_MDP.Size = New System.Drawing.Size(338, 18)
        Me.Cmb_Info_Web_MDP.TabIndex = 18
        Me.Cmb_Info_Web_MDP.Tag = "LIC05250002"
        '
        'Cmb_Info_Web_IDZoneEchange
        '
        Me.Cmb_Info_Web_IDZoneEchange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Cmb_Info_Web_IDZoneEchange.ForeColor = System.Drawing.Color.OliveDrab
        Me.Cmb_Info_Web_IDZoneEchange.Location = New System.Drawing.Point(12, 85)
        Me.Cmb_Info_Web_IDZoneEchange.Name = "Cmb_Info_Web_IDZoneEchange"
        Me.Cmb_Info_Web_IDZoneEchange.Size = New System.Drawing.Size(241, 18)
        Me.Cmb_Info_Web_IDZoneEchange.TabIndex = 16
        Me.Cmb_Info_Web_IDZoneEchange.Tag = "LIC05250003"
        '
        'Cmb_Info_Web_ZoneEchange
        '
        Me.Cmb_Info_Web_ZoneEchange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Cmb_Info_Web_ZoneEchange.ForeColor = System.Drawing.Color.OliveDrab
        Me.Cmb_Info_Web_ZoneEchange.Location = New System.Drawing.Point(12, 30)
        Me.Cmb_Info_Web_ZoneEchange.Name = "Cmb_Info_Web_ZoneEchange"
        Me.Cmb_Info_Web_ZoneEchange.Size = New System.Drawing.Size(241, 18)
        Me.Cmb_Info_Web_ZoneEchange.TabIndex = 15
        Me.Cmb_Info_Web_ZoneEchange.Tag = "LIC05250004"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Underline)
        Me.Label3.Location = New System.Drawing.Point(12, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(183, 17)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Identifiant zone d'echange :"
        '
        'FrameParam_ZoneEchange
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(362, 170)
        Me.Controls.Add(Me.Cmb_Info_Web_ZoneEchange)
        Me.Controls.Add(Me.Cmb_Info_Web_IDZoneEchange)
        Me.Controls.Add(Me.Cmb_Info_Web_MDP)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnValider)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrameParam_ZoneEchange"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FrameInfoImportExport_Food"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BtnValider As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Cmb_Info_Web_MDP As TextBox
    Public WithEvents Cmb_Info_Web_IDZoneEchange As TextBox
    Public WithEvents Cmb_Info_Web_ZoneEchange As TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
End Namespace
