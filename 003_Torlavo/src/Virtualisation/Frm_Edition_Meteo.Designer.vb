Namespace Virtualisation
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Edition_Meteo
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
        Me.Btn_Valider = New VIBlend.WinForms.Controls.vButton()
        Me.Cmb_temperature = New System.Windows.Forms.TextBox()
        Me.Cmb_Meteo = New System.Windows.Forms.ComboBox()
        Me.Label128 = New System.Windows.Forms.Label()
        Me.Label127 = New System.Windows.Forms.Label()
        Me.ButtonSeparateur = New VIBlend.WinForms.Controls.vButton()
        Me.Button7 = New VIBlend.WinForms.Controls.vButton()
        Me.Button4 = New VIBlend.WinForms.Controls.vButton()
        Me.Button0 = New VIBlend.WinForms.Controls.vButton()
        Me.Button1 = New VIBlend.WinForms.Controls.vButton()
        Me.Button9 = New VIBlend.WinForms.Controls.vButton()
        Me.Button6 = New VIBlend.WinForms.Controls.vButton()
        Me.Button3 = New VIBlend.WinForms.Controls.vButton()
        Me.Button8 = New VIBlend.WinForms.Controls.vButton()
        Me.Button5 = New VIBlend.WinForms.Controls.vButton()
        Me.Button2 = New VIBlend.WinForms.Controls.vButton()
        Me.ButtonSupp = New VIBlend.WinForms.Controls.vButton()
        Me.ButtonEff = New VIBlend.WinForms.Controls.vButton()
        Me.SuspendLayout()
        '
        'Btn_Valider
        '
        Me.Btn_Valider.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Valider.ColorTable = VIBlend.WinForms.Controls.vButtonColors.Office2010Green
        Me.Btn_Valider.Location = New System.Drawing.Point(356, 168)
        Me.Btn_Valider.Name = "Btn_Valider"
        Me.Btn_Valider.Padding = New System.Windows.Forms.Padding(5)
        Me.Btn_Valider.Size = New System.Drawing.Size(85, 53)
        Me.Btn_Valider.Style = VIBlend.Utilities.LunaStyle.Office2010Black
        Me.Btn_Valider.TabIndex = 64
        Me.Btn_Valider.Text = "Valider"
        Me.Btn_Valider.ThemeName = "Office2010Green"
        Me.Btn_Valider.UseVisualStyleBackColor = False
        '
        'Cmb_temperature
        '
        Me.Cmb_temperature.Location = New System.Drawing.Point(82, 179)
        Me.Cmb_temperature.Name = "Cmb_temperature"
        Me.Cmb_temperature.Size = New System.Drawing.Size(151, 31)
        Me.Cmb_temperature.TabIndex = 63
        '
        'Cmb_Meteo
        '
        Me.Cmb_Meteo.DropDownHeight = 500
        Me.Cmb_Meteo.DropDownWidth = 250
        Me.Cmb_Meteo.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_Meteo.FormattingEnabled = True
        Me.Cmb_Meteo.Location = New System.Drawing.Point(82, 12)
        Me.Cmb_Meteo.Name = "Cmb_Meteo"
        Me.Cmb_Meteo.Size = New System.Drawing.Size(359, 39)
        Me.Cmb_Meteo.TabIndex = 62
        '
        'Label128
        '
        Me.Label128.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label128.ForeColor = System.Drawing.Color.Black
        Me.Label128.Location = New System.Drawing.Point(8, 178)
        Me.Label128.Name = "Label128"
        Me.Label128.Size = New System.Drawing.Size(64, 33)
        Me.Label128.TabIndex = 61
        Me.Label128.Text = "T° :"
        Me.Label128.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label127
        '
        Me.Label127.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label127.ForeColor = System.Drawing.Color.Black
        Me.Label127.Location = New System.Drawing.Point(8, 12)
        Me.Label127.Name = "Label127"
        Me.Label127.Size = New System.Drawing.Size(64, 33)
        Me.Label127.TabIndex = 60
        Me.Label127.Text = "Météo :"
        Me.Label127.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonSeparateur
        '
        Me.ButtonSeparateur.BackColor = System.Drawing.Color.Transparent
        Me.ButtonSeparateur.ColorTable = VIBlend.WinForms.Controls.vButtonColors.Office2010Green
        Me.ButtonSeparateur.Location = New System.Drawing.Point(180, 278)
        Me.ButtonSeparateur.Name = "ButtonSeparateur"
        Me.ButtonSeparateur.Padding = New System.Windows.Forms.Padding(5)
        Me.ButtonSeparateur.Size = New System.Drawing.Size(84, 52)
        Me.ButtonSeparateur.Style = VIBlend.Utilities.LunaStyle.Office2010Black
        Me.ButtonSeparateur.TabIndex = 107
        Me.ButtonSeparateur.Text = " "
        Me.ButtonSeparateur.ThemeName = "Office2010Green"
        Me.ButtonSeparateur.UseVisualStyleBackColor = False
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.Color.Transparent
        Me.Button7.ColorTable = VIBlend.WinForms.Controls.vButtonColors.Office2010Green
        Me.Button7.Location = New System.Drawing.Point(50, 222)
        Me.Button7.Name = "Button7"
        Me.Button7.Padding = New System.Windows.Forms.Padding(5)
        Me.Button7.Size = New System.Drawing.Size(84, 52)
        Me.Button7.Style = VIBlend.Utilities.LunaStyle.Office2010Black
        Me.Button7.TabIndex = 55
        Me.Button7.Text = "7"
        Me.Button7.ThemeName = "Office2010Green"
        Me.Button7.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.Transparent
        Me.Button4.ColorTable = VIBlend.WinForms.Controls.vButtonColors.Office2010Green
        Me.Button4.Location = New System.Drawing.Point(50, 278)
        Me.Button4.Name = "Button4"
        Me.Button4.Padding = New System.Windows.Forms.Padding(5)
        Me.Button4.Size = New System.Drawing.Size(84, 52)
        Me.Button4.Style = VIBlend.Utilities.LunaStyle.Office2010Black
        Me.Button4.TabIndex = 58
        Me.Button4.Text = "4"
        Me.Button4.ThemeName = "Office2010Green"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Button0
        '
        Me.Button0.BackColor = System.Drawing.Color.Transparent
        Me.Button0.ColorTable = VIBlend.WinForms.Controls.vButtonColors.Office2010Green
        Me.Button0.Location = New System.Drawing.Point(50, 390)
        Me.Button0.Name = "Button0"
        Me.Button0.Padding = New System.Windows.Forms.Padding(5)
        Me.Button0.Size = New System.Drawing.Size(84, 52)
        Me.Button0.Style = VIBlend.Utilities.LunaStyle.Office2010Black
        Me.Button0.TabIndex = 59
        Me.Button0.Text = "0"
        Me.Button0.ThemeName = "Office2010Green"
        Me.Button0.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.ColorTable = VIBlend.WinForms.Controls.vButtonColors.Office2010Green
        Me.Button1.Location = New System.Drawing.Point(50, 334)
        Me.Button1.Name = "Button1"
        Me.Button1.Padding = New System.Windows.Forms.Padding(5)
        Me.Button1.Size = New System.Drawing.Size(84, 52)
        Me.Button1.Style = VIBlend.Utilities.LunaStyle.Office2010Black
        Me.Button1.TabIndex = 53
        Me.Button1.Text = "1"
        Me.Button1.ThemeName = "Office2010Green"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button9
        '
        Me.Button9.BackColor = System.Drawing.Color.Transparent
        Me.Button9.ColorTable = VIBlend.WinForms.Controls.vButtonColors.Office2010Green
        Me.Button9.Location = New System.Drawing.Point(180, 222)
        Me.Button9.Name = "Button9"
        Me.Button9.Padding = New System.Windows.Forms.Padding(5)
        Me.Button9.Size = New System.Drawing.Size(84, 52)
        Me.Button9.Style = VIBlend.Utilities.LunaStyle.Office2010Black
        Me.Button9.TabIndex = 57
        Me.Button9.Text = "9"
        Me.Button9.ThemeName = "Office2010Green"
        Me.Button9.UseVisualStyleBackColor = False
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.Transparent
        Me.Button6.ColorTable = VIBlend.WinForms.Controls.vButtonColors.Office2010Green
        Me.Button6.Location = New System.Drawing.Point(180, 334)
        Me.Button6.Name = "Button6"
        Me.Button6.Padding = New System.Windows.Forms.Padding(5)
        Me.Button6.Size = New System.Drawing.Size(84, 52)
        Me.Button6.Style = VIBlend.Utilities.LunaStyle.Office2010Black
        Me.Button6.TabIndex = 56
        Me.Button6.Text = "6"
        Me.Button6.ThemeName = "Office2010Green"
        Me.Button6.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.Transparent
        Me.Button3.ColorTable = VIBlend.WinForms.Controls.vButtonColors.Office2010Green
        Me.Button3.Location = New System.Drawing.Point(180, 390)
        Me.Button3.Name = "Button3"
        Me.Button3.Padding = New System.Windows.Forms.Padding(5)
        Me.Button3.Size = New System.Drawing.Size(84, 52)
        Me.Button3.Style = VIBlend.Utilities.LunaStyle.Office2010Black
        Me.Button3.TabIndex = 54
        Me.Button3.Text = "3"
        Me.Button3.ThemeName = "Office2010Green"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.Color.Transparent
        Me.Button8.ColorTable = VIBlend.WinForms.Controls.vButtonColors.Office2010Green
        Me.Button8.Location = New System.Drawing.Point(114, 222)
        Me.Button8.Name = "Button8"
        Me.Button8.Padding = New System.Windows.Forms.Padding(5)
        Me.Button8.Size = New System.Drawing.Size(65, 52)
        Me.Button8.Style = VIBlend.Utilities.LunaStyle.Office2010Black
        Me.Button8.TabIndex = 50
        Me.Button8.Text = "8"
        Me.Button8.ThemeName = "Office2010Green"
        Me.Button8.UseVisualStyleBackColor = False
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.Transparent
        Me.Button5.ColorTable = VIBlend.WinForms.Controls.vButtonColors.Office2010Green
        Me.Button5.Location = New System.Drawing.Point(114, 278)
        Me.Button5.Name = "Button5"
        Me.Button5.Padding = New System.Windows.Forms.Padding(5)
        Me.Button5.Size = New System.Drawing.Size(65, 52)
        Me.Button5.Style = VIBlend.Utilities.LunaStyle.Office2010Black
        Me.Button5.TabIndex = 51
        Me.Button5.Text = "5"
        Me.Button5.ThemeName = "Office2010Green"
        Me.Button5.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Transparent
        Me.Button2.ColorTable = VIBlend.WinForms.Controls.vButtonColors.Office2010Green
        Me.Button2.Location = New System.Drawing.Point(114, 334)
        Me.Button2.Name = "Button2"
        Me.Button2.Padding = New System.Windows.Forms.Padding(5)
        Me.Button2.Size = New System.Drawing.Size(65, 52)
        Me.Button2.Style = VIBlend.Utilities.LunaStyle.Office2010Black
        Me.Button2.TabIndex = 52
        Me.Button2.Text = "2"
        Me.Button2.ThemeName = "Office2010Green"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'ButtonSupp
        '
        Me.ButtonSupp.BackColor = System.Drawing.Color.Transparent
        Me.ButtonSupp.ColorTable = VIBlend.WinForms.Controls.vButtonColors.Office2010Green
        Me.ButtonSupp.Location = New System.Drawing.Point(290, 222)
        Me.ButtonSupp.Name = "ButtonSupp"
        Me.ButtonSupp.Padding = New System.Windows.Forms.Padding(5)
        Me.ButtonSupp.Size = New System.Drawing.Size(151, 52)
        Me.ButtonSupp.Style = VIBlend.Utilities.LunaStyle.Office2010Black
        Me.ButtonSupp.TabIndex = 65
        Me.ButtonSupp.Text = "Supprimer"
        Me.ButtonSupp.ThemeName = "Office2010Green"
        Me.ButtonSupp.UseVisualStyleBackColor = False
        '
        'ButtonEff
        '
        Me.ButtonEff.BackColor = System.Drawing.Color.Transparent
        Me.ButtonEff.ColorTable = VIBlend.WinForms.Controls.vButtonColors.Office2010Green
        Me.ButtonEff.Location = New System.Drawing.Point(290, 390)
        Me.ButtonEff.Name = "ButtonEff"
        Me.ButtonEff.Padding = New System.Windows.Forms.Padding(5)
        Me.ButtonEff.Size = New System.Drawing.Size(151, 52)
        Me.ButtonEff.Style = VIBlend.Utilities.LunaStyle.Office2010Black
        Me.ButtonEff.TabIndex = 108
        Me.ButtonEff.Text = "Effacer"
        Me.ButtonEff.ThemeName = "Office2010Green"
        Me.ButtonEff.UseVisualStyleBackColor = False
        '
        'Frm_Edition_Meteo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(473, 458)
        Me.Controls.Add(Me.ButtonEff)
        Me.Controls.Add(Me.ButtonSeparateur)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button0)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.ButtonSupp)
        Me.Controls.Add(Me.Btn_Valider)
        Me.Controls.Add(Me.Cmb_temperature)
        Me.Controls.Add(Me.Cmb_Meteo)
        Me.Controls.Add(Me.Label128)
        Me.Controls.Add(Me.Label127)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = Global.Torlavo.My.Resources.Resources.LOGO_TORLAVO_ICO
        Me.Name = "Frm_Edition_Meteo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Météo"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Btn_Valider As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Cmb_temperature As TextBox
    Friend WithEvents Cmb_Meteo As ComboBox
    Friend WithEvents Label128 As Label
    Friend WithEvents Label127 As Label
    Friend WithEvents ButtonSeparateur As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button7 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button4 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button0 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button1 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button9 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button6 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button3 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button8 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button5 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button2 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents ButtonSupp As VIBlend.WinForms.Controls.vButton
    Friend WithEvents ButtonEff As VIBlend.WinForms.Controls.vButton
End Class
End Namespace
