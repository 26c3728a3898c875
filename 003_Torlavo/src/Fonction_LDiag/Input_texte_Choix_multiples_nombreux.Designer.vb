Namespace Fonction_LDiag
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Input_texte_Choix_multiples_nombreux
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.BoutonChoix1 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix2 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix3 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix4 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix5 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix6 = New VIBlend.WinForms.Controls.vButton()
        Me.Txt_FrameResultat = New System.Windows.Forms.TextBox()
        Me.Btn_Valider = New VIBlend.WinForms.Controls.vButton()
        Me.Btn_Annuler = New VIBlend.WinForms.Controls.vButton()
        Me.Lbl_FrameResultat = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.BoutonChoix12 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix11 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix10 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix9 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix8 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix7 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix18 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix17 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix16 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix15 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix14 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix13 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix24 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix23 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix22 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix21 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix20 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix19 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix30 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix29 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix28 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix27 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix26 = New VIBlend.WinForms.Controls.vButton()
        Me.BoutonChoix25 = New VIBlend.WinForms.Controls.vButton()
        Me.Btn_Effacer = New VIBlend.WinForms.Controls.vButton()
        Me.SuspendLayout()
        '
        'BoutonChoix1
        '
        Me.BoutonChoix1.Location = New System.Drawing.Point(3, 40)
        Me.BoutonChoix1.Name = "BoutonChoix1"
        Me.BoutonChoix1.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix1.TabIndex = 7
        Me.BoutonChoix1.Text = "VButton2"
        Me.BoutonChoix1.UseVisualStyleBackColor = False
        '
        'BoutonChoix2
        '
        Me.BoutonChoix2.Location = New System.Drawing.Point(107, 40)
        Me.BoutonChoix2.Name = "BoutonChoix2"
        Me.BoutonChoix2.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix2.TabIndex = 8
        Me.BoutonChoix2.Text = "VButton3"
        Me.BoutonChoix2.UseVisualStyleBackColor = False
        '
        'BoutonChoix3
        '
        Me.BoutonChoix3.Location = New System.Drawing.Point(211, 40)
        Me.BoutonChoix3.Name = "BoutonChoix3"
        Me.BoutonChoix3.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix3.TabIndex = 9
        Me.BoutonChoix3.Text = "VButton4"
        Me.BoutonChoix3.UseVisualStyleBackColor = False
        '
        'BoutonChoix4
        '
        Me.BoutonChoix4.Location = New System.Drawing.Point(315, 40)
        Me.BoutonChoix4.Name = "BoutonChoix4"
        Me.BoutonChoix4.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix4.TabIndex = 10
        Me.BoutonChoix4.Text = "VButton5"
        Me.BoutonChoix4.UseVisualStyleBackColor = False
        '
        'BoutonChoix5
        '
        Me.BoutonChoix5.Location = New System.Drawing.Point(419, 40)
        Me.BoutonChoix5.Name = "BoutonChoix5"
        Me.BoutonChoix5.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix5.TabIndex = 11
        Me.BoutonChoix5.Text = "VButton6"
        Me.BoutonChoix5.UseVisualStyleBackColor = False
        '
        'BoutonChoix6
        '
        Me.BoutonChoix6.Location = New System.Drawing.Point(523, 40)
        Me.BoutonChoix6.Name = "BoutonChoix6"
        Me.BoutonChoix6.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix6.TabIndex = 12
        Me.BoutonChoix6.Text = "VButton7"
        Me.BoutonChoix6.UseVisualStyleBackColor = False
        '
        'Txt_FrameResultat
        '
        Me.Txt_FrameResultat.BackColor = System.Drawing.Color.White
        Me.Txt_FrameResultat.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_FrameResultat.Location = New System.Drawing.Point(3, 2003)
        Me.Txt_FrameResultat.Name = "Txt_FrameResultat"
        Me.Txt_FrameResultat.Size = New System.Drawing.Size(618, 23)
        Me.Txt_FrameResultat.TabIndex = 13
        '
        'Btn_Valider
        '
        Me.Btn_Valider.Location = New System.Drawing.Point(3, 1970)
        Me.Btn_Valider.Name = "Btn_Valider"
        Me.Btn_Valider.Size = New System.Drawing.Size(618, 27)
        Me.Btn_Valider.TabIndex = 14
        Me.Btn_Valider.Text = "Valider"
        Me.Btn_Valider.UseVisualStyleBackColor = False
        '
        'Btn_Annuler
        '
        Me.Btn_Annuler.Location = New System.Drawing.Point(547, 2006)
        Me.Btn_Annuler.Name = "Btn_Annuler"
        Me.Btn_Annuler.Size = New System.Drawing.Size(74, 20)
        Me.Btn_Annuler.TabIndex = 15
        Me.Btn_Annuler.Text = "Annuler"
        Me.Btn_Annuler.UseVisualStyleBackColor = False
        '
        'Lbl_FrameResultat
        '
        Me.Lbl_FrameResultat.AutoSize = True
        Me.Lbl_FrameResultat.Location = New System.Drawing.Point(438, 2021)
        Me.Lbl_FrameResultat.Name = "Lbl_FrameResultat"
        Me.Lbl_FrameResultat.Size = New System.Drawing.Size(0, 15)
        Me.Lbl_FrameResultat.TabIndex = 16
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'BoutonChoix12
        '
        Me.BoutonChoix12.Location = New System.Drawing.Point(523, 159)
        Me.BoutonChoix12.Name = "BoutonChoix12"
        Me.BoutonChoix12.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix12.TabIndex = 30
        Me.BoutonChoix12.Text = "VButton18"
        Me.BoutonChoix12.UseVisualStyleBackColor = False
        '
        'BoutonChoix11
        '
        Me.BoutonChoix11.Location = New System.Drawing.Point(419, 159)
        Me.BoutonChoix11.Name = "BoutonChoix11"
        Me.BoutonChoix11.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix11.TabIndex = 29
        Me.BoutonChoix11.Text = "VButton17"
        Me.BoutonChoix11.UseVisualStyleBackColor = False
        '
        'BoutonChoix10
        '
        Me.BoutonChoix10.Location = New System.Drawing.Point(315, 159)
        Me.BoutonChoix10.Name = "BoutonChoix10"
        Me.BoutonChoix10.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix10.TabIndex = 28
        Me.BoutonChoix10.Text = "VButton16"
        Me.BoutonChoix10.UseVisualStyleBackColor = False
        '
        'BoutonChoix9
        '
        Me.BoutonChoix9.Location = New System.Drawing.Point(211, 159)
        Me.BoutonChoix9.Name = "BoutonChoix9"
        Me.BoutonChoix9.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix9.TabIndex = 27
        Me.BoutonChoix9.Text = "VButton15"
        Me.BoutonChoix9.UseVisualStyleBackColor = False
        '
        'BoutonChoix8
        '
        Me.BoutonChoix8.Location = New System.Drawing.Point(107, 159)
        Me.BoutonChoix8.Name = "BoutonChoix8"
        Me.BoutonChoix8.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix8.TabIndex = 26
        Me.BoutonChoix8.Text = "VButton14"
        Me.BoutonChoix8.UseVisualStyleBackColor = False
        '
        'BoutonChoix7
        '
        Me.BoutonChoix7.Location = New System.Drawing.Point(3, 159)
        Me.BoutonChoix7.Name = "BoutonChoix7"
        Me.BoutonChoix7.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix7.TabIndex = 25
        Me.BoutonChoix7.Text = "VButton13"
        Me.BoutonChoix7.UseVisualStyleBackColor = False
        '
        'BoutonChoix18
        '
        Me.BoutonChoix18.Location = New System.Drawing.Point(523, 278)
        Me.BoutonChoix18.Name = "BoutonChoix18"
        Me.BoutonChoix18.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix18.TabIndex = 42
        Me.BoutonChoix18.Text = "VButton95"
        Me.BoutonChoix18.UseVisualStyleBackColor = False
        '
        'BoutonChoix17
        '
        Me.BoutonChoix17.Location = New System.Drawing.Point(419, 278)
        Me.BoutonChoix17.Name = "BoutonChoix17"
        Me.BoutonChoix17.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix17.TabIndex = 41
        Me.BoutonChoix17.Text = "VButton40"
        Me.BoutonChoix17.UseVisualStyleBackColor = False
        '
        'BoutonChoix16
        '
        Me.BoutonChoix16.Location = New System.Drawing.Point(315, 278)
        Me.BoutonChoix16.Name = "BoutonChoix16"
        Me.BoutonChoix16.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix16.TabIndex = 40
        Me.BoutonChoix16.Text = "VButton55"
        Me.BoutonChoix16.UseVisualStyleBackColor = False
        '
        'BoutonChoix15
        '
        Me.BoutonChoix15.Location = New System.Drawing.Point(211, 278)
        Me.BoutonChoix15.Name = "BoutonChoix15"
        Me.BoutonChoix15.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix15.TabIndex = 39
        Me.BoutonChoix15.Text = "VButton30"
        Me.BoutonChoix15.UseVisualStyleBackColor = False
        '
        'BoutonChoix14
        '
        Me.BoutonChoix14.Location = New System.Drawing.Point(107, 278)
        Me.BoutonChoix14.Name = "BoutonChoix14"
        Me.BoutonChoix14.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix14.TabIndex = 38
        Me.BoutonChoix14.Text = "VButton25"
        Me.BoutonChoix14.UseVisualStyleBackColor = False
        '
        'BoutonChoix13
        '
        Me.BoutonChoix13.Location = New System.Drawing.Point(3, 278)
        Me.BoutonChoix13.Name = "BoutonChoix13"
        Me.BoutonChoix13.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix13.TabIndex = 37
        Me.BoutonChoix13.Text = "VButton74"
        Me.BoutonChoix13.UseVisualStyleBackColor = False
        '
        'BoutonChoix24
        '
        Me.BoutonChoix24.Location = New System.Drawing.Point(523, 396)
        Me.BoutonChoix24.Name = "BoutonChoix24"
        Me.BoutonChoix24.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix24.TabIndex = 54
        Me.BoutonChoix24.Text = "VButton90"
        Me.BoutonChoix24.UseVisualStyleBackColor = False
        '
        'BoutonChoix23
        '
        Me.BoutonChoix23.Location = New System.Drawing.Point(419, 396)
        Me.BoutonChoix23.Name = "BoutonChoix23"
        Me.BoutonChoix23.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix23.TabIndex = 53
        Me.BoutonChoix23.Text = "VButton89"
        Me.BoutonChoix23.UseVisualStyleBackColor = False
        '
        'BoutonChoix22
        '
        Me.BoutonChoix22.Location = New System.Drawing.Point(315, 396)
        Me.BoutonChoix22.Name = "BoutonChoix22"
        Me.BoutonChoix22.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix22.TabIndex = 52
        Me.BoutonChoix22.Text = "VButton88"
        Me.BoutonChoix22.UseVisualStyleBackColor = False
        '
        'BoutonChoix21
        '
        Me.BoutonChoix21.Location = New System.Drawing.Point(211, 396)
        Me.BoutonChoix21.Name = "BoutonChoix21"
        Me.BoutonChoix21.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix21.TabIndex = 51
        Me.BoutonChoix21.Text = "VButton87"
        Me.BoutonChoix21.UseVisualStyleBackColor = False
        '
        'BoutonChoix20
        '
        Me.BoutonChoix20.Location = New System.Drawing.Point(107, 396)
        Me.BoutonChoix20.Name = "BoutonChoix20"
        Me.BoutonChoix20.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix20.TabIndex = 50
        Me.BoutonChoix20.Text = "VButton86"
        Me.BoutonChoix20.UseVisualStyleBackColor = False
        '
        'BoutonChoix19
        '
        Me.BoutonChoix19.Location = New System.Drawing.Point(3, 396)
        Me.BoutonChoix19.Name = "BoutonChoix19"
        Me.BoutonChoix19.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix19.TabIndex = 49
        Me.BoutonChoix19.Text = "VButton85"
        Me.BoutonChoix19.UseVisualStyleBackColor = False
        '
        'BoutonChoix30
        '
        Me.BoutonChoix30.Location = New System.Drawing.Point(523, 515)
        Me.BoutonChoix30.Name = "BoutonChoix30"
        Me.BoutonChoix30.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix30.TabIndex = 66
        Me.BoutonChoix30.Text = "VButton79"
        Me.BoutonChoix30.UseVisualStyleBackColor = False
        '
        'BoutonChoix29
        '
        Me.BoutonChoix29.Location = New System.Drawing.Point(419, 515)
        Me.BoutonChoix29.Name = "BoutonChoix29"
        Me.BoutonChoix29.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix29.TabIndex = 65
        Me.BoutonChoix29.Text = "VButton102"
        Me.BoutonChoix29.UseVisualStyleBackColor = False
        '
        'BoutonChoix28
        '
        Me.BoutonChoix28.Location = New System.Drawing.Point(315, 515)
        Me.BoutonChoix28.Name = "BoutonChoix28"
        Me.BoutonChoix28.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix28.TabIndex = 64
        Me.BoutonChoix28.Text = "VButton101"
        Me.BoutonChoix28.UseVisualStyleBackColor = False
        '
        'BoutonChoix27
        '
        Me.BoutonChoix27.Location = New System.Drawing.Point(211, 515)
        Me.BoutonChoix27.Name = "BoutonChoix27"
        Me.BoutonChoix27.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix27.TabIndex = 63
        Me.BoutonChoix27.Text = "VButton100"
        Me.BoutonChoix27.UseVisualStyleBackColor = False
        '
        'BoutonChoix26
        '
        Me.BoutonChoix26.Location = New System.Drawing.Point(107, 515)
        Me.BoutonChoix26.Name = "BoutonChoix26"
        Me.BoutonChoix26.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix26.TabIndex = 62
        Me.BoutonChoix26.Text = "VButton99"
        Me.BoutonChoix26.UseVisualStyleBackColor = False
        '
        'BoutonChoix25
        '
        Me.BoutonChoix25.Location = New System.Drawing.Point(3, 515)
        Me.BoutonChoix25.Name = "BoutonChoix25"
        Me.BoutonChoix25.Size = New System.Drawing.Size(98, 57)
        Me.BoutonChoix25.TabIndex = 61
        Me.BoutonChoix25.Text = "VButton98"
        Me.BoutonChoix25.UseVisualStyleBackColor = False
        '
        'Btn_Effacer
        '
        Me.Btn_Effacer.Location = New System.Drawing.Point(3, 1937)
        Me.Btn_Effacer.Name = "Btn_Effacer"
        Me.Btn_Effacer.Size = New System.Drawing.Size(618, 27)
        Me.Btn_Effacer.TabIndex = 67
        Me.Btn_Effacer.Text = "Effacer"
        Me.Btn_Effacer.UseVisualStyleBackColor = False
        '
        'Input_texte_Choix_multiples_nombreux
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 735)
        Me.Controls.Add(Me.Btn_Effacer)
        Me.Controls.Add(Me.BoutonChoix30)
        Me.Controls.Add(Me.BoutonChoix29)
        Me.Controls.Add(Me.BoutonChoix28)
        Me.Controls.Add(Me.BoutonChoix27)
        Me.Controls.Add(Me.BoutonChoix26)
        Me.Controls.Add(Me.BoutonChoix25)
        Me.Controls.Add(Me.BoutonChoix24)
        Me.Controls.Add(Me.BoutonChoix23)
        Me.Controls.Add(Me.BoutonChoix22)
        Me.Controls.Add(Me.BoutonChoix21)
        Me.Controls.Add(Me.BoutonChoix20)
        Me.Controls.Add(Me.BoutonChoix19)
        Me.Controls.Add(Me.BoutonChoix18)
        Me.Controls.Add(Me.BoutonChoix17)
        Me.Controls.Add(Me.BoutonChoix16)
        Me.Controls.Add(Me.BoutonChoix15)
        Me.Controls.Add(Me.BoutonChoix14)
        Me.Controls.Add(Me.BoutonChoix13)
        Me.Controls.Add(Me.BoutonChoix12)
        Me.Controls.Add(Me.BoutonChoix11)
        Me.Controls.Add(Me.BoutonChoix10)
        Me.Controls.Add(Me.BoutonChoix9)
        Me.Controls.Add(Me.BoutonChoix8)
        Me.Controls.Add(Me.BoutonChoix7)
        Me.Controls.Add(Me.Lbl_FrameResultat)
        Me.Controls.Add(Me.Btn_Annuler)
        Me.Controls.Add(Me.Btn_Valider)
        Me.Controls.Add(Me.Txt_FrameResultat)
        Me.Controls.Add(Me.BoutonChoix6)
        Me.Controls.Add(Me.BoutonChoix5)
        Me.Controls.Add(Me.BoutonChoix4)
        Me.Controls.Add(Me.BoutonChoix3)
        Me.Controls.Add(Me.BoutonChoix2)
        Me.Controls.Add(Me.BoutonChoix1)
        Me.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.Name = "Input_texte_Choix_multiples_nombreux"
        Me.Text = "Input_texte_Choix_multiples_nombreux"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BoutonChoix1 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix2 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix3 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix4 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix5 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix6 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Txt_FrameResultat As TextBox
    Friend WithEvents Btn_Valider As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Annuler As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Lbl_FrameResultat As Label
    Friend WithEvents Timer1 As Timer
    Friend WithEvents BoutonChoix12 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix11 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix10 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix9 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix8 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix7 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix18 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix17 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix16 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix15 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix14 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix13 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix24 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix23 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix22 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix21 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix20 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix19 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix30 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix29 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix28 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix27 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix26 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents BoutonChoix25 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Effacer As VIBlend.WinForms.Controls.vButton
End Class
End Namespace
