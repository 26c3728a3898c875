Namespace Fonction_LDiag
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Input_texte_nombre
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Input_texte_nombre))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Btn_Annuler = New System.Windows.Forms.Button()
        Me.Btn_Valider = New System.Windows.Forms.Button()
        Me._Btn_CalParferm = New System.Windows.Forms.Button()
        Me._Btn_CalParouv = New System.Windows.Forms.Button()
        Me._Btn_CalDiv = New System.Windows.Forms.Button()
        Me._Btn_CalMult = New System.Windows.Forms.Button()
        Me._Btn_CalPlus = New System.Windows.Forms.Button()
        Me._Btn_CalMoins = New System.Windows.Forms.Button()
        Me._Btn_CalEff = New System.Windows.Forms.Button()
        Me._Btn_CalVirgule = New System.Windows.Forms.Button()
        Me._Btn_Cal0 = New System.Windows.Forms.Button()
        Me._Btn_Cal3 = New System.Windows.Forms.Button()
        Me._Btn_Cal6 = New System.Windows.Forms.Button()
        Me._Btn_Cal9 = New System.Windows.Forms.Button()
        Me._Btn_Cal2 = New System.Windows.Forms.Button()
        Me._Btn_Cal5 = New System.Windows.Forms.Button()
        Me._Btn_Cal1 = New System.Windows.Forms.Button()
        Me._Btn_Cal4 = New System.Windows.Forms.Button()
        Me._Btn_Cal8 = New System.Windows.Forms.Button()
        Me._Btn_CalOK = New System.Windows.Forms.Button()
        Me._Btn_Cal7 = New System.Windows.Forms.Button()
        Me._Btn_CalSupp = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(185, 13)
        Me.Label1.Text = "Rentrer un nombre de mesure puis valider"
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(10, 30)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(246, 20)
        Me.TextBox1.TabIndex = 0
        '
        'Btn_Annuler
        '
        Me.Btn_Annuler.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_Annuler.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.Btn_Annuler.Location = New System.Drawing.Point(10, 490)
        Me.Btn_Annuler.Name = "Btn_Annuler"
        Me.Btn_Annuler.Size = New System.Drawing.Size(91, 23)
        Me.Btn_Annuler.TabIndex = 14
        Me.Btn_Annuler.Text = "Annuler"
        Me.Btn_Annuler.UseVisualStyleBackColor = False
        '
        'Btn_Valider
        '
        Me.Btn_Valider.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Valider.BackColor = System.Drawing.Color.YellowGreen
        Me.Btn_Valider.Location = New System.Drawing.Point(165, 490)
        Me.Btn_Valider.Name = "Btn_Valider"
        Me.Btn_Valider.Size = New System.Drawing.Size(91, 23)
        Me.Btn_Valider.TabIndex = 13
        Me.Btn_Valider.Text = "Valider"
        Me.Btn_Valider.UseVisualStyleBackColor = False
        '
        '_Btn_CalParferm
        '
        Me._Btn_CalParferm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Btn_CalParferm.Location = New System.Drawing.Point(95, 71)
        Me._Btn_CalParferm.Name = "_Btn_CalParferm"
        Me._Btn_CalParferm.Size = New System.Drawing.Size(75, 54)
        Me._Btn_CalParferm.TabIndex = 61
        Me._Btn_CalParferm.Tag = ")"
        Me._Btn_CalParferm.Text = ")"
        Me._Btn_CalParferm.UseVisualStyleBackColor = True
        '
        '_Btn_CalParouv
        '
        Me._Btn_CalParouv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Btn_CalParouv.Location = New System.Drawing.Point(11, 71)
        Me._Btn_CalParouv.Name = "_Btn_CalParouv"
        Me._Btn_CalParouv.Size = New System.Drawing.Size(75, 54)
        Me._Btn_CalParouv.TabIndex = 59
        Me._Btn_CalParouv.Tag = "("
        Me._Btn_CalParouv.Text = "("
        Me._Btn_CalParouv.UseVisualStyleBackColor = True
        '
        '_Btn_CalDiv
        '
        Me._Btn_CalDiv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Btn_CalDiv.Location = New System.Drawing.Point(179, 71)
        Me._Btn_CalDiv.Name = "_Btn_CalDiv"
        Me._Btn_CalDiv.Size = New System.Drawing.Size(75, 54)
        Me._Btn_CalDiv.TabIndex = 63
        Me._Btn_CalDiv.Tag = "/"
        Me._Btn_CalDiv.Text = "/"
        Me._Btn_CalDiv.UseVisualStyleBackColor = True
        '
        '_Btn_CalMult
        '
        Me._Btn_CalMult.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Btn_CalMult.Location = New System.Drawing.Point(179, 131)
        Me._Btn_CalMult.Name = "_Btn_CalMult"
        Me._Btn_CalMult.Size = New System.Drawing.Size(75, 54)
        Me._Btn_CalMult.TabIndex = 67
        Me._Btn_CalMult.Tag = "x"
        Me._Btn_CalMult.Text = "*"
        Me._Btn_CalMult.UseVisualStyleBackColor = True
        '
        '_Btn_CalPlus
        '
        Me._Btn_CalPlus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Btn_CalPlus.Location = New System.Drawing.Point(179, 191)
        Me._Btn_CalPlus.Name = "_Btn_CalPlus"
        Me._Btn_CalPlus.Size = New System.Drawing.Size(75, 54)
        Me._Btn_CalPlus.TabIndex = 71
        Me._Btn_CalPlus.Tag = "+"
        Me._Btn_CalPlus.Text = "+"
        Me._Btn_CalPlus.UseVisualStyleBackColor = True
        '
        '_Btn_CalMoins
        '
        Me._Btn_CalMoins.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Btn_CalMoins.Location = New System.Drawing.Point(179, 251)
        Me._Btn_CalMoins.Name = "_Btn_CalMoins"
        Me._Btn_CalMoins.Size = New System.Drawing.Size(75, 54)
        Me._Btn_CalMoins.TabIndex = 75
        Me._Btn_CalMoins.Tag = "-"
        Me._Btn_CalMoins.Text = "-"
        Me._Btn_CalMoins.UseVisualStyleBackColor = True
        '
        '_Btn_CalEff
        '
        Me._Btn_CalEff.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Btn_CalEff.Location = New System.Drawing.Point(179, 310)
        Me._Btn_CalEff.Name = "_Btn_CalEff"
        Me._Btn_CalEff.Size = New System.Drawing.Size(75, 54)
        Me._Btn_CalEff.TabIndex = 79
        Me._Btn_CalEff.Tag = "EFF"
        Me._Btn_CalEff.Text = "Eff"
        Me._Btn_CalEff.UseVisualStyleBackColor = True
        '
        '_Btn_CalVirgule
        '
        Me._Btn_CalVirgule.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Btn_CalVirgule.Location = New System.Drawing.Point(95, 310)
        Me._Btn_CalVirgule.Name = "_Btn_CalVirgule"
        Me._Btn_CalVirgule.Size = New System.Drawing.Size(75, 54)
        Me._Btn_CalVirgule.TabIndex = 78
        Me._Btn_CalVirgule.Tag = ","
        Me._Btn_CalVirgule.Text = ","
        Me._Btn_CalVirgule.UseVisualStyleBackColor = True
        '
        '_Btn_Cal0
        '
        Me._Btn_Cal0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Btn_Cal0.Location = New System.Drawing.Point(11, 310)
        Me._Btn_Cal0.Name = "_Btn_Cal0"
        Me._Btn_Cal0.Size = New System.Drawing.Size(75, 54)
        Me._Btn_Cal0.TabIndex = 77
        Me._Btn_Cal0.Tag = "0"
        Me._Btn_Cal0.Text = "0"
        Me._Btn_Cal0.UseVisualStyleBackColor = True
        '
        '_Btn_Cal3
        '
        Me._Btn_Cal3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Btn_Cal3.Location = New System.Drawing.Point(95, 191)
        Me._Btn_Cal3.Name = "_Btn_Cal3"
        Me._Btn_Cal3.Size = New System.Drawing.Size(75, 54)
        Me._Btn_Cal3.TabIndex = 70
        Me._Btn_Cal3.Tag = "3"
        Me._Btn_Cal3.Text = "3"
        Me._Btn_Cal3.UseVisualStyleBackColor = True
        '
        '_Btn_Cal6
        '
        Me._Btn_Cal6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Btn_Cal6.Location = New System.Drawing.Point(95, 131)
        Me._Btn_Cal6.Name = "_Btn_Cal6"
        Me._Btn_Cal6.Size = New System.Drawing.Size(75, 54)
        Me._Btn_Cal6.TabIndex = 66
        Me._Btn_Cal6.Tag = "6"
        Me._Btn_Cal6.Text = "6"
        Me._Btn_Cal6.UseVisualStyleBackColor = True
        '
        '_Btn_Cal9
        '
        Me._Btn_Cal9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Btn_Cal9.Location = New System.Drawing.Point(179, 370)
        Me._Btn_Cal9.Name = "_Btn_Cal9"
        Me._Btn_Cal9.Size = New System.Drawing.Size(75, 54)
        Me._Btn_Cal9.TabIndex = 62
        Me._Btn_Cal9.Tag = "9"
        Me._Btn_Cal9.Text = "9"
        Me._Btn_Cal9.UseVisualStyleBackColor = True
        '
        '_Btn_Cal2
        '
        Me._Btn_Cal2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Btn_Cal2.Location = New System.Drawing.Point(11, 191)
        Me._Btn_Cal2.Name = "_Btn_Cal2"
        Me._Btn_Cal2.Size = New System.Drawing.Size(75, 54)
        Me._Btn_Cal2.TabIndex = 69
        Me._Btn_Cal2.Tag = "2"
        Me._Btn_Cal2.Text = "2"
        Me._Btn_Cal2.UseVisualStyleBackColor = True
        '
        '_Btn_Cal5
        '
        Me._Btn_Cal5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Btn_Cal5.Location = New System.Drawing.Point(11, 131)
        Me._Btn_Cal5.Name = "_Btn_Cal5"
        Me._Btn_Cal5.Size = New System.Drawing.Size(75, 54)
        Me._Btn_Cal5.TabIndex = 65
        Me._Btn_Cal5.Tag = "5"
        Me._Btn_Cal5.Text = "5"
        Me._Btn_Cal5.UseVisualStyleBackColor = True
        '
        '_Btn_Cal1
        '
        Me._Btn_Cal1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Btn_Cal1.Location = New System.Drawing.Point(11, 251)
        Me._Btn_Cal1.Name = "_Btn_Cal1"
        Me._Btn_Cal1.Size = New System.Drawing.Size(75, 54)
        Me._Btn_Cal1.TabIndex = 73
        Me._Btn_Cal1.Tag = "1"
        Me._Btn_Cal1.Text = "1"
        Me._Btn_Cal1.UseVisualStyleBackColor = True
        '
        '_Btn_Cal4
        '
        Me._Btn_Cal4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Btn_Cal4.Location = New System.Drawing.Point(11, 370)
        Me._Btn_Cal4.Name = "_Btn_Cal4"
        Me._Btn_Cal4.Size = New System.Drawing.Size(75, 54)
        Me._Btn_Cal4.TabIndex = 68
        Me._Btn_Cal4.Tag = "4"
        Me._Btn_Cal4.Text = "4"
        Me._Btn_Cal4.UseVisualStyleBackColor = True
        '
        '_Btn_Cal8
        '
        Me._Btn_Cal8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Btn_Cal8.Location = New System.Drawing.Point(95, 251)
        Me._Btn_Cal8.Name = "_Btn_Cal8"
        Me._Btn_Cal8.Size = New System.Drawing.Size(75, 54)
        Me._Btn_Cal8.TabIndex = 76
        Me._Btn_Cal8.Tag = "8"
        Me._Btn_Cal8.Text = "8"
        Me._Btn_Cal8.UseVisualStyleBackColor = True
        '
        '_Btn_CalOK
        '
        Me._Btn_CalOK.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Btn_CalOK.Location = New System.Drawing.Point(11, 430)
        Me._Btn_CalOK.Name = "_Btn_CalOK"
        Me._Btn_CalOK.Size = New System.Drawing.Size(75, 55)
        Me._Btn_CalOK.TabIndex = 60
        Me._Btn_CalOK.Tag = "="
        Me._Btn_CalOK.Text = "="
        Me._Btn_CalOK.UseVisualStyleBackColor = True
        '
        '_Btn_Cal7
        '
        Me._Btn_Cal7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Btn_Cal7.Location = New System.Drawing.Point(95, 370)
        Me._Btn_Cal7.Name = "_Btn_Cal7"
        Me._Btn_Cal7.Size = New System.Drawing.Size(75, 54)
        Me._Btn_Cal7.TabIndex = 72
        Me._Btn_Cal7.Tag = "7"
        Me._Btn_Cal7.Text = "7"
        Me._Btn_Cal7.UseVisualStyleBackColor = True
        '
        '_Btn_CalSupp
        '
        Me._Btn_CalSupp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Btn_CalSupp.Location = New System.Drawing.Point(95, 430)
        Me._Btn_CalSupp.Name = "_Btn_CalSupp"
        Me._Btn_CalSupp.Size = New System.Drawing.Size(75, 55)
        Me._Btn_CalSupp.TabIndex = 58
        Me._Btn_CalSupp.Tag = ""
        Me._Btn_CalSupp.Text = "C"
        Me._Btn_CalSupp.UseVisualStyleBackColor = True
        '
        'Input_texte_nombre
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(266, 516)
        Me.Controls.Add(Me._Btn_CalParferm)
        Me.Controls.Add(Me._Btn_CalParouv)
        Me.Controls.Add(Me._Btn_CalDiv)
        Me.Controls.Add(Me._Btn_CalMult)
        Me.Controls.Add(Me._Btn_CalPlus)
        Me.Controls.Add(Me._Btn_CalMoins)
        Me.Controls.Add(Me._Btn_CalEff)
        Me.Controls.Add(Me._Btn_CalVirgule)
        Me.Controls.Add(Me._Btn_Cal0)
        Me.Controls.Add(Me._Btn_Cal3)
        Me.Controls.Add(Me._Btn_Cal6)
        Me.Controls.Add(Me._Btn_Cal9)
        Me.Controls.Add(Me._Btn_Cal2)
        Me.Controls.Add(Me._Btn_Cal5)
        Me.Controls.Add(Me._Btn_Cal1)
        Me.Controls.Add(Me._Btn_Cal4)
        Me.Controls.Add(Me._Btn_Cal8)
        Me.Controls.Add(Me._Btn_CalOK)
        Me.Controls.Add(Me._Btn_Cal7)
        Me.Controls.Add(Me._Btn_CalSupp)
        Me.Controls.Add(Me.Btn_Annuler)
        Me.Controls.Add(Me.Btn_Valider)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(520, 548)
        Me.MinimumSize = New System.Drawing.Size(282, 350)
        Me.Name = "Input_texte_nombre"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Btn_Annuler As System.Windows.Forms.Button
    Friend WithEvents Btn_Valider As System.Windows.Forms.Button
    Friend WithEvents _Btn_CalParferm As System.Windows.Forms.Button
    Friend WithEvents _Btn_CalParouv As System.Windows.Forms.Button
    Friend WithEvents _Btn_CalDiv As System.Windows.Forms.Button
    Friend WithEvents _Btn_CalMult As System.Windows.Forms.Button
    Friend WithEvents _Btn_CalPlus As System.Windows.Forms.Button
    Friend WithEvents _Btn_CalMoins As System.Windows.Forms.Button
    Friend WithEvents _Btn_CalEff As System.Windows.Forms.Button
    Friend WithEvents _Btn_CalVirgule As System.Windows.Forms.Button
    Friend WithEvents _Btn_Cal0 As System.Windows.Forms.Button
    Friend WithEvents _Btn_Cal3 As System.Windows.Forms.Button
    Friend WithEvents _Btn_Cal6 As System.Windows.Forms.Button
    Friend WithEvents _Btn_Cal9 As System.Windows.Forms.Button
    Friend WithEvents _Btn_Cal2 As System.Windows.Forms.Button
    Friend WithEvents _Btn_Cal5 As System.Windows.Forms.Button
    Friend WithEvents _Btn_Cal1 As System.Windows.Forms.Button
    Friend WithEvents _Btn_Cal4 As System.Windows.Forms.Button
    Friend WithEvents _Btn_Cal8 As System.Windows.Forms.Button
    Friend WithEvents _Btn_CalOK As System.Windows.Forms.Button
    Friend WithEvents _Btn_Cal7 As System.Windows.Forms.Button
    Friend WithEvents _Btn_CalSupp As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
End Namespace
