<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrameDescription_Crep_Autres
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
        Me.Btn_Element0 = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Element1 = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Element2 = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Element3 = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Element4 = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Element5 = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Element6 = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Element7 = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Element8 = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Element9 = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Element10 = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Element11 = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Element12 = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Element13 = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Element14 = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Element15 = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Element16 = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Element17 = New VIBlend.WinForms.Controls.vButton
        Me.CmbCREP_Composant_Select = New System.Windows.Forms.ComboBox
        Me.Btn_Ajouter_menu_deroullant = New VIBlend.WinForms.Controls.vButton
        Me.SuspendLayout()
        '
        'Btn_Element0
        '
        Me.Btn_Element0.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Element0.Location = New System.Drawing.Point(4, 28)
        Me.Btn_Element0.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Element0.MaximumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element0.MinimumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element0.Name = "Btn_Element0"
        Me.Btn_Element0.Size = New System.Drawing.Size(262, 35)
        Me.Btn_Element0.TabIndex = 0
        Me.Btn_Element0.Text = "Element0"
        Me.Btn_Element0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Element1
        '
        Me.Btn_Element1.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Element1.Location = New System.Drawing.Point(4, 65)
        Me.Btn_Element1.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Element1.MaximumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element1.MinimumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element1.Name = "Btn_Element1"
        Me.Btn_Element1.Size = New System.Drawing.Size(262, 35)
        Me.Btn_Element1.TabIndex = 1
        Me.Btn_Element1.Text = "Element1"
        Me.Btn_Element1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Element2
        '
        Me.Btn_Element2.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Element2.Location = New System.Drawing.Point(4, 102)
        Me.Btn_Element2.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Element2.MaximumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element2.MinimumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element2.Name = "Btn_Element2"
        Me.Btn_Element2.Size = New System.Drawing.Size(262, 35)
        Me.Btn_Element2.TabIndex = 2
        Me.Btn_Element2.Text = "Element2"
        Me.Btn_Element2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Element3
        '
        Me.Btn_Element3.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Element3.Location = New System.Drawing.Point(4, 140)
        Me.Btn_Element3.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Element3.MaximumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element3.MinimumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element3.Name = "Btn_Element3"
        Me.Btn_Element3.Size = New System.Drawing.Size(262, 35)
        Me.Btn_Element3.TabIndex = 3
        Me.Btn_Element3.Text = "Element3"
        Me.Btn_Element3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Element4
        '
        Me.Btn_Element4.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Element4.Location = New System.Drawing.Point(4, 175)
        Me.Btn_Element4.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Element4.MaximumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element4.MinimumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element4.Name = "Btn_Element4"
        Me.Btn_Element4.Size = New System.Drawing.Size(262, 35)
        Me.Btn_Element4.TabIndex = 4
        Me.Btn_Element4.Text = "Element4"
        Me.Btn_Element4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Element5
        '
        Me.Btn_Element5.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Element5.Location = New System.Drawing.Point(4, 210)
        Me.Btn_Element5.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Element5.MaximumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element5.MinimumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element5.Name = "Btn_Element5"
        Me.Btn_Element5.Size = New System.Drawing.Size(262, 35)
        Me.Btn_Element5.TabIndex = 5
        Me.Btn_Element5.Text = "Element5"
        Me.Btn_Element5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Element6
        '
        Me.Btn_Element6.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Element6.Location = New System.Drawing.Point(4, 245)
        Me.Btn_Element6.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Element6.MaximumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element6.MinimumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element6.Name = "Btn_Element6"
        Me.Btn_Element6.Size = New System.Drawing.Size(262, 35)
        Me.Btn_Element6.TabIndex = 6
        Me.Btn_Element6.Text = "Element6"
        Me.Btn_Element6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Element7
        '
        Me.Btn_Element7.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Element7.Location = New System.Drawing.Point(4, 280)
        Me.Btn_Element7.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Element7.MaximumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element7.MinimumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element7.Name = "Btn_Element7"
        Me.Btn_Element7.Size = New System.Drawing.Size(262, 35)
        Me.Btn_Element7.TabIndex = 7
        Me.Btn_Element7.Text = "Element7"
        Me.Btn_Element7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Element8
        '
        Me.Btn_Element8.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Element8.Location = New System.Drawing.Point(4, 315)
        Me.Btn_Element8.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Element8.MaximumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element8.MinimumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element8.Name = "Btn_Element8"
        Me.Btn_Element8.Size = New System.Drawing.Size(262, 35)
        Me.Btn_Element8.TabIndex = 8
        Me.Btn_Element8.Text = "Element8"
        Me.Btn_Element8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Element9
        '
        Me.Btn_Element9.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Element9.Location = New System.Drawing.Point(4, 350)
        Me.Btn_Element9.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Element9.MaximumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element9.MinimumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element9.Name = "Btn_Element9"
        Me.Btn_Element9.Size = New System.Drawing.Size(262, 35)
        Me.Btn_Element9.TabIndex = 9
        Me.Btn_Element9.Text = "Element9"
        Me.Btn_Element9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Element10
        '
        Me.Btn_Element10.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Element10.Location = New System.Drawing.Point(4, 385)
        Me.Btn_Element10.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Element10.MaximumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element10.MinimumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element10.Name = "Btn_Element10"
        Me.Btn_Element10.Size = New System.Drawing.Size(262, 35)
        Me.Btn_Element10.TabIndex = 10
        Me.Btn_Element10.Text = "Element10"
        Me.Btn_Element10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Element11
        '
        Me.Btn_Element11.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Element11.Location = New System.Drawing.Point(4, 420)
        Me.Btn_Element11.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Element11.MaximumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element11.MinimumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element11.Name = "Btn_Element11"
        Me.Btn_Element11.Size = New System.Drawing.Size(262, 35)
        Me.Btn_Element11.TabIndex = 11
        Me.Btn_Element11.Text = "Element11"
        Me.Btn_Element11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Element12
        '
        Me.Btn_Element12.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Element12.Location = New System.Drawing.Point(4, 455)
        Me.Btn_Element12.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Element12.MaximumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element12.MinimumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element12.Name = "Btn_Element12"
        Me.Btn_Element12.Size = New System.Drawing.Size(262, 35)
        Me.Btn_Element12.TabIndex = 12
        Me.Btn_Element12.Text = "Element12"
        Me.Btn_Element12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Element13
        '
        Me.Btn_Element13.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Element13.Location = New System.Drawing.Point(4, 490)
        Me.Btn_Element13.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Element13.MaximumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element13.MinimumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element13.Name = "Btn_Element13"
        Me.Btn_Element13.Size = New System.Drawing.Size(262, 35)
        Me.Btn_Element13.TabIndex = 13
        Me.Btn_Element13.Text = "Element13"
        Me.Btn_Element13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Element14
        '
        Me.Btn_Element14.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Element14.Location = New System.Drawing.Point(4, 525)
        Me.Btn_Element14.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Element14.MaximumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element14.MinimumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element14.Name = "Btn_Element14"
        Me.Btn_Element14.Size = New System.Drawing.Size(262, 35)
        Me.Btn_Element14.TabIndex = 14
        Me.Btn_Element14.Text = "Element14"
        Me.Btn_Element14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Element15
        '
        Me.Btn_Element15.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Element15.Location = New System.Drawing.Point(4, 560)
        Me.Btn_Element15.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Element15.MaximumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element15.MinimumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element15.Name = "Btn_Element15"
        Me.Btn_Element15.Size = New System.Drawing.Size(262, 35)
        Me.Btn_Element15.TabIndex = 15
        Me.Btn_Element15.Text = "Element15"
        Me.Btn_Element15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Element16
        '
        Me.Btn_Element16.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Element16.Location = New System.Drawing.Point(4, 595)
        Me.Btn_Element16.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Element16.MaximumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element16.MinimumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element16.Name = "Btn_Element16"
        Me.Btn_Element16.Size = New System.Drawing.Size(262, 35)
        Me.Btn_Element16.TabIndex = 16
        Me.Btn_Element16.Text = "Element16"
        Me.Btn_Element16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Element17
        '
        Me.Btn_Element17.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Element17.Location = New System.Drawing.Point(4, 630)
        Me.Btn_Element17.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Element17.MaximumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element17.MinimumSize = New System.Drawing.Size(0, 35)
        Me.Btn_Element17.Name = "Btn_Element17"
        Me.Btn_Element17.Size = New System.Drawing.Size(262, 35)
        Me.Btn_Element17.TabIndex = 17
        Me.Btn_Element17.Text = "Element17"
        Me.Btn_Element17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmbCREP_Composant_Select
        '
        Me.CmbCREP_Composant_Select.FormatString = "N2"
        Me.CmbCREP_Composant_Select.Location = New System.Drawing.Point(5, 3)
        Me.CmbCREP_Composant_Select.Name = "CmbCREP_Composant_Select"
        Me.CmbCREP_Composant_Select.Size = New System.Drawing.Size(231, 21)
        Me.CmbCREP_Composant_Select.TabIndex = 18
        '
        'Btn_Ajouter_menu_deroullant
        '
        Me.Btn_Ajouter_menu_deroullant.BackDrawMode = ((VIBlend.WinForms.Controls.vBackDrawModes.GradientFill Or VIBlend.WinForms.Controls.vBackDrawModes.GradientBorder) _
                    Or VIBlend.WinForms.Controls.vBackDrawModes.InnerBorderColor)
        Me.Btn_Ajouter_menu_deroullant.BackgroundStyle.ImageAlign = VIBlend.WinForms.Controls.vImageAlign.MiddleCenter
        Me.Btn_Ajouter_menu_deroullant.BackgroundStyle.ImageLayout = System.Windows.Forms.ImageLayout.Tile
        Me.Btn_Ajouter_menu_deroullant.Location = New System.Drawing.Point(241, 2)
        Me.Btn_Ajouter_menu_deroullant.MaximumSize = New System.Drawing.Size(0, 22)
        Me.Btn_Ajouter_menu_deroullant.MinimumSize = New System.Drawing.Size(25, 22)
        Me.Btn_Ajouter_menu_deroullant.Name = "Btn_Ajouter_menu_deroullant"
        Me.Btn_Ajouter_menu_deroullant.Size = New System.Drawing.Size(25, 22)
        Me.Btn_Ajouter_menu_deroullant.TabIndex = 19
        Me.Btn_Ajouter_menu_deroullant.Text = "+"
        '
        'FrameDescription_Crep_Autres
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(176, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(269, 577)
        Me.ControlBox = False
        Me.Controls.Add(Me.Btn_Ajouter_menu_deroullant)
        Me.Controls.Add(Me.CmbCREP_Composant_Select)
        Me.Controls.Add(Me.Btn_Element17)
        Me.Controls.Add(Me.Btn_Element16)
        Me.Controls.Add(Me.Btn_Element15)
        Me.Controls.Add(Me.Btn_Element14)
        Me.Controls.Add(Me.Btn_Element13)
        Me.Controls.Add(Me.Btn_Element12)
        Me.Controls.Add(Me.Btn_Element11)
        Me.Controls.Add(Me.Btn_Element10)
        Me.Controls.Add(Me.Btn_Element9)
        Me.Controls.Add(Me.Btn_Element8)
        Me.Controls.Add(Me.Btn_Element7)
        Me.Controls.Add(Me.Btn_Element6)
        Me.Controls.Add(Me.Btn_Element5)
        Me.Controls.Add(Me.Btn_Element4)
        Me.Controls.Add(Me.Btn_Element3)
        Me.Controls.Add(Me.Btn_Element2)
        Me.Controls.Add(Me.Btn_Element1)
        Me.Controls.Add(Me.Btn_Element0)
        Me.Name = "FrameDescription_Crep_Autres"
        Me.Opacity = 0.9
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Btn_Element0 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Element1 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Element2 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Element3 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Element4 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Element5 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Element6 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Element7 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Element8 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Element9 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Element10 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Element11 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Element12 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Element13 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Element14 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Element15 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Element16 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Element17 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents CmbCREP_Composant_Select As System.Windows.Forms.ComboBox
    Friend WithEvents Btn_Ajouter_menu_deroullant As VIBlend.WinForms.Controls.vButton
End Class
