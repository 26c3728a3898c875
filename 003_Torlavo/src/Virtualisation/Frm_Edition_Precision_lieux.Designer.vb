Namespace Virtualisation
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Edition_Precision_lieux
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

    'Requise par le concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Btn_Valider = New VIBlend.WinForms.Controls.vButton()
        Me.Cmb_porte = New System.Windows.Forms.ComboBox()
        Me.Cmb_etage = New System.Windows.Forms.ComboBox()
        Me.Cmb_Escalier = New System.Windows.Forms.ComboBox()
        Me.Cmb_batiment = New System.Windows.Forms.ComboBox()
        Me.Label126 = New System.Windows.Forms.Label()
        Me.Label125 = New System.Windows.Forms.Label()
        Me.Label124 = New System.Windows.Forms.Label()
        Me.Label123 = New System.Windows.Forms.Label()
        Me.Cmb_Complement = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Txt_bien_coprop_detail = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Btn_Valider
        '
        Me.Btn_Valider.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Valider.Font = New System.Drawing.Font("Arial Narrow", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Valider.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Valider.Location = New System.Drawing.Point(42, 213)
        Me.Btn_Valider.Margin = New System.Windows.Forms.Padding(2)
        Me.Btn_Valider.Name = "Btn_Valider"
        Me.Btn_Valider.Size = New System.Drawing.Size(133, 31)
        Me.Btn_Valider.Style = VIBlend.Utilities.Style.Office
        Me.Btn_Valider.TabIndex = 151
        Me.Btn_Valider.Text = "Enregistrer"
        Me.Btn_Valider.UseVisualStyleBackColor = False
        '
        'Cmb_porte
        '
        Me.Cmb_porte.Font = New System.Drawing.Font("Arial", 11.0!)
        Me.Cmb_porte.FormattingEnabled = True
        Me.Cmb_porte.Location = New System.Drawing.Point(249, 14)
        Me.Cmb_porte.Margin = New System.Windows.Forms.Padding(2)
        Me.Cmb_porte.Name = "Cmb_porte"
        Me.Cmb_porte.Size = New System.Drawing.Size(60, 24)
        Me.Cmb_porte.Sorted = True
        Me.Cmb_porte.TabIndex = 150
        '
        'Cmb_etage
        '
        Me.Cmb_etage.Font = New System.Drawing.Font("Arial", 11.0!)
        Me.Cmb_etage.FormattingEnabled = True
        Me.Cmb_etage.Location = New System.Drawing.Point(249, 44)
        Me.Cmb_etage.Margin = New System.Windows.Forms.Padding(2)
        Me.Cmb_etage.Name = "Cmb_etage"
        Me.Cmb_etage.Size = New System.Drawing.Size(60, 24)
        Me.Cmb_etage.Sorted = True
        Me.Cmb_etage.TabIndex = 149
        '
        'Cmb_Escalier
        '
        Me.Cmb_Escalier.Font = New System.Drawing.Font("Arial", 11.0!)
        Me.Cmb_Escalier.FormattingEnabled = True
        Me.Cmb_Escalier.Location = New System.Drawing.Point(126, 13)
        Me.Cmb_Escalier.Margin = New System.Windows.Forms.Padding(2)
        Me.Cmb_Escalier.Name = "Cmb_Escalier"
        Me.Cmb_Escalier.Size = New System.Drawing.Size(60, 24)
        Me.Cmb_Escalier.Sorted = True
        Me.Cmb_Escalier.TabIndex = 148
        '
        'Cmb_batiment
        '
        Me.Cmb_batiment.Font = New System.Drawing.Font("Arial", 11.0!)
        Me.Cmb_batiment.FormattingEnabled = True
        Me.Cmb_batiment.Location = New System.Drawing.Point(126, 43)
        Me.Cmb_batiment.Margin = New System.Windows.Forms.Padding(2)
        Me.Cmb_batiment.Name = "Cmb_batiment"
        Me.Cmb_batiment.Size = New System.Drawing.Size(60, 24)
        Me.Cmb_batiment.Sorted = True
        Me.Cmb_batiment.TabIndex = 147
        '
        'Label126
        '
        Me.Label126.AutoSize = True
        Me.Label126.BackColor = System.Drawing.Color.Transparent
        Me.Label126.Font = New System.Drawing.Font("Arial Narrow", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label126.Location = New System.Drawing.Point(180, 19)
        Me.Label126.Name = "Label126"
        Me.Label126.Size = New System.Drawing.Size(47, 15)
        Me.Label126.TabIndex = 146
        Me.Label126.Text = "Porte :"
        '
        'Label125
        '
        Me.Label125.AutoSize = True
        Me.Label125.BackColor = System.Drawing.Color.Transparent
        Me.Label125.Font = New System.Drawing.Font("Arial Narrow", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label125.Location = New System.Drawing.Point(178, 49)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(49, 15)
        Me.Label125.TabIndex = 145
        Me.Label125.Text = "Etage :"
        '
        'Label124
        '
        Me.Label124.AutoSize = True
        Me.Label124.BackColor = System.Drawing.Color.Transparent
        Me.Label124.Font = New System.Drawing.Font("Arial Narrow", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label124.Location = New System.Drawing.Point(56, 20)
        Me.Label124.Name = "Label124"
        Me.Label124.Size = New System.Drawing.Size(66, 15)
        Me.Label124.TabIndex = 144
        Me.Label124.Text = "Escalier :"
        '
        'Label123
        '
        Me.Label123.AutoSize = True
        Me.Label123.BackColor = System.Drawing.Color.Transparent
        Me.Label123.Font = New System.Drawing.Font("Arial Narrow", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label123.Location = New System.Drawing.Point(25, 50)
        Me.Label123.Name = "Label123"
        Me.Label123.Size = New System.Drawing.Size(98, 15)
        Me.Label123.TabIndex = 143
        Me.Label123.Text = "Bâtiment  / Aile:"
        '
        'Cmb_Complement
        '
        Me.Cmb_Complement.Font = New System.Drawing.Font("Arial", 11.0!)
        Me.Cmb_Complement.FormattingEnabled = True
        Me.Cmb_Complement.Location = New System.Drawing.Point(42, 155)
        Me.Cmb_Complement.Margin = New System.Windows.Forms.Padding(2)
        Me.Cmb_Complement.Name = "Cmb_Complement"
        Me.Cmb_Complement.Size = New System.Drawing.Size(253, 24)
        Me.Cmb_Complement.Sorted = True
        Me.Cmb_Complement.TabIndex = 153
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial Narrow", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(104, 132)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 15)
        Me.Label1.TabIndex = 152
        Me.Label1.Text = "Précisions complémen."
        '
        'Txt_bien_coprop_detail
        '
        Me.Txt_bien_coprop_detail.BackColor = System.Drawing.SystemColors.Window
        Me.Txt_bien_coprop_detail.Location = New System.Drawing.Point(42, 83)
        Me.Txt_bien_coprop_detail.MaxLength = 50
        Me.Txt_bien_coprop_detail.Multiline = True
        Me.Txt_bien_coprop_detail.Name = "Txt_bien_coprop_detail"
        Me.Txt_bien_coprop_detail.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Txt_bien_coprop_detail.Size = New System.Drawing.Size(253, 44)
        Me.Txt_bien_coprop_detail.TabIndex = 154
        '
        'Frm_Edition_Precision_lieux
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(339, 258)
        Me.Controls.Add(Me.Txt_bien_coprop_detail)
        Me.Controls.Add(Me.Cmb_Complement)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Btn_Valider)
        Me.Controls.Add(Me.Cmb_porte)
        Me.Controls.Add(Me.Cmb_etage)
        Me.Controls.Add(Me.Cmb_Escalier)
        Me.Controls.Add(Me.Cmb_batiment)
        Me.Controls.Add(Me.Label126)
        Me.Controls.Add(Me.Label125)
        Me.Controls.Add(Me.Label124)
        Me.Controls.Add(Me.Label123)
        Me.Name = "Frm_Edition_Precision_lieux"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Description dans le bâtiment"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Btn_Valider As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Cmb_porte As ComboBox
    Friend WithEvents Cmb_etage As ComboBox
    Friend WithEvents Cmb_Escalier As ComboBox
    Friend WithEvents Cmb_batiment As ComboBox
    Friend WithEvents Label126 As Label
    Friend WithEvents Label125 As Label
    Friend WithEvents Label124 As Label
    Friend WithEvents Label123 As Label
    Friend WithEvents Cmb_Complement As ComboBox
    Friend WithEvents Label1 As Label
    Public Txt_bien_coprop_detail As TextBox
End Class
End Namespace
