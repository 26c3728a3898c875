Namespace Fonction_LDiag
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Input_Long_texte_Choix_multiples
    Inherits System.Windows.Forms.Form

    'Form écrase la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Input_Long_texte_Choix_multiples))
        Me.VButton1 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton2 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton3 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton4 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton5 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton6 = New VIBlend.WinForms.Controls.vButton()
        Me.Txt_FrameResultat = New System.Windows.Forms.TextBox()
        Me.Btn_Valider = New VIBlend.WinForms.Controls.vButton()
        Me.Btn_Annuler = New VIBlend.WinForms.Controls.vButton()
        Me.Lbl_FrameResultat = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.VButton7 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton8 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton9 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton10 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton11 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton12 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton13 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton14 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton15 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton16 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton17 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton18 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton19 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton20 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton21 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton22 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton23 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton24 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton25 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton26 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton27 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton28 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton29 = New VIBlend.WinForms.Controls.vButton()
        Me.VButton30 = New VIBlend.WinForms.Controls.vButton()
        Me.Btn_Effacer = New VIBlend.WinForms.Controls.vButton()
        Me.SuspendLayout()
        '
        'VButton1
        '
        Me.VButton1.BackColor = System.Drawing.Color.Transparent
        Me.VButton1.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton1.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton1.IsSplitButton = False
        Me.VButton1.Location = New System.Drawing.Point(6, 62)
        Me.VButton1.Name = "VButton1"
        Me.VButton1.ShowArrow = False
        Me.VButton1.ShowOnMouseOver = False
        Me.VButton1.Size = New System.Drawing.Size(200, 50)
        Me.VButton1.SplitButtonSize = 0
        Me.VButton1.TabIndex = 17
        '
        'VButton2
        '
        Me.VButton2.BackColor = System.Drawing.Color.Transparent
        Me.VButton2.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton2.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton2.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton2.IsSplitButton = False
        Me.VButton2.Location = New System.Drawing.Point(212, 62)
        Me.VButton2.Name = "VButton2"
        Me.VButton2.ShowArrow = False
        Me.VButton2.ShowOnMouseOver = False
        Me.VButton2.Size = New System.Drawing.Size(200, 50)
        Me.VButton2.SplitButtonSize = 0
        Me.VButton2.TabIndex = 18
        '
        'VButton3
        '
        Me.VButton3.BackColor = System.Drawing.Color.Transparent
        Me.VButton3.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton3.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton3.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton3.IsSplitButton = False
        Me.VButton3.Location = New System.Drawing.Point(418, 62)
        Me.VButton3.Name = "VButton3"
        Me.VButton3.ShowArrow = False
        Me.VButton3.ShowOnMouseOver = False
        Me.VButton3.Size = New System.Drawing.Size(200, 50)
        Me.VButton3.SplitButtonSize = 0
        Me.VButton3.TabIndex = 19
        '
        'VButton4
        '
        Me.VButton4.BackColor = System.Drawing.Color.Transparent
        Me.VButton4.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton4.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton4.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton4.IsSplitButton = False
        Me.VButton4.Location = New System.Drawing.Point(6, 118)
        Me.VButton4.Name = "VButton4"
        Me.VButton4.ShowArrow = False
        Me.VButton4.ShowOnMouseOver = False
        Me.VButton4.Size = New System.Drawing.Size(200, 50)
        Me.VButton4.SplitButtonSize = 0
        Me.VButton4.TabIndex = 20
        '
        'VButton5
        '
        Me.VButton5.BackColor = System.Drawing.Color.Transparent
        Me.VButton5.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton5.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton5.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton5.IsSplitButton = False
        Me.VButton5.Location = New System.Drawing.Point(212, 118)
        Me.VButton5.Name = "VButton5"
        Me.VButton5.ShowArrow = False
        Me.VButton5.ShowOnMouseOver = False
        Me.VButton5.Size = New System.Drawing.Size(200, 50)
        Me.VButton5.SplitButtonSize = 0
        Me.VButton5.TabIndex = 21
        '
        'VButton6
        '
        Me.VButton6.BackColor = System.Drawing.Color.Transparent
        Me.VButton6.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton6.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton6.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton6.IsSplitButton = False
        Me.VButton6.Location = New System.Drawing.Point(418, 118)
        Me.VButton6.Name = "VButton6"
        Me.VButton6.ShowArrow = False
        Me.VButton6.ShowOnMouseOver = False
        Me.VButton6.Size = New System.Drawing.Size(200, 50)
        Me.VButton6.SplitButtonSize = 0
        Me.VButton6.TabIndex = 22
        '
        'Txt_FrameResultat
        '
        Me.Txt_FrameResultat.AcceptsReturn = True
        Me.Txt_FrameResultat.AcceptsTab = True
        Me.Txt_FrameResultat.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Txt_FrameResultat.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_FrameResultat.Location = New System.Drawing.Point(11, 34)
        Me.Txt_FrameResultat.Name = "Txt_FrameResultat"
        Me.Txt_FrameResultat.Size = New System.Drawing.Size(606, 22)
        Me.Txt_FrameResultat.TabIndex = 0
        '
        'Btn_Valider
        '
        Me.Btn_Valider.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Valider.ButtonMode = VIBlend.Utilities.ButtonMode.NormalButton
        Me.Btn_Valider.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Btn_Valider.ImageSize = New System.Drawing.Size(16, 16)
        Me.Btn_Valider.IsSplitButton = False
        Me.Btn_Valider.Location = New System.Drawing.Point(485, 410)
        Me.Btn_Valider.Name = "Btn_Valider"
        Me.Btn_Valider.ShowArrow = False
        Me.Btn_Valider.ShowOnMouseOver = False
        Me.Btn_Valider.Size = New System.Drawing.Size(118, 30)
        Me.Btn_Valider.SplitButtonSize = 0
        Me.Btn_Valider.TabIndex = 1
        Me.Btn_Valider.Text = "VALIDER"
        '
        'Btn_Annuler
        '
        Me.Btn_Annuler.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Annuler.ButtonMode = VIBlend.Utilities.ButtonMode.NormalButton
        Me.Btn_Annuler.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Btn_Annuler.ImageSize = New System.Drawing.Size(16, 16)
        Me.Btn_Annuler.IsSplitButton = False
        Me.Btn_Annuler.Location = New System.Drawing.Point(315, 410)
        Me.Btn_Annuler.Name = "Btn_Annuler"
        Me.Btn_Annuler.ShowArrow = False
        Me.Btn_Annuler.ShowOnMouseOver = False
        Me.Btn_Annuler.Size = New System.Drawing.Size(118, 30)
        Me.Btn_Annuler.SplitButtonSize = 0
        Me.Btn_Annuler.TabIndex = 2
        Me.Btn_Annuler.Text = "ANNULER"
        '
        'Lbl_FrameResultat
        '
        Me.Lbl_FrameResultat.AutoSize = True
        Me.Lbl_FrameResultat.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_FrameResultat.Font = New System.Drawing.Font("Bahnschrift SemiBold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_FrameResultat.Location = New System.Drawing.Point(8, 12)
        Me.Lbl_FrameResultat.Name = "Lbl_FrameResultat"
        Me.Lbl_FrameResultat.Size = New System.Drawing.Size(123, 19)
        Me.Lbl_FrameResultat.TabIndex = 11
        Me.Lbl_FrameResultat.Text = "Frame Saisie"
        Me.Lbl_FrameResultat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'VButton7
        '
        Me.VButton7.BackColor = System.Drawing.Color.Transparent
        Me.VButton7.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton7.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton7.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton7.IsSplitButton = False
        Me.VButton7.Location = New System.Drawing.Point(6, 174)
        Me.VButton7.Name = "VButton7"
        Me.VButton7.ShowArrow = False
        Me.VButton7.ShowOnMouseOver = False
        Me.VButton7.Size = New System.Drawing.Size(200, 50)
        Me.VButton7.SplitButtonSize = 0
        Me.VButton7.TabIndex = 23
        '
        'VButton8
        '
        Me.VButton8.BackColor = System.Drawing.Color.Transparent
        Me.VButton8.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton8.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton8.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton8.IsSplitButton = False
        Me.VButton8.Location = New System.Drawing.Point(212, 174)
        Me.VButton8.Name = "VButton8"
        Me.VButton8.ShowArrow = False
        Me.VButton8.ShowOnMouseOver = False
        Me.VButton8.Size = New System.Drawing.Size(200, 50)
        Me.VButton8.SplitButtonSize = 0
        Me.VButton8.TabIndex = 24
        '
        'VButton9
        '
        Me.VButton9.BackColor = System.Drawing.Color.Transparent
        Me.VButton9.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton9.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton9.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton9.IsSplitButton = False
        Me.VButton9.Location = New System.Drawing.Point(418, 174)
        Me.VButton9.Name = "VButton9"
        Me.VButton9.ShowArrow = False
        Me.VButton9.ShowOnMouseOver = False
        Me.VButton9.Size = New System.Drawing.Size(200, 50)
        Me.VButton9.SplitButtonSize = 0
        Me.VButton9.TabIndex = 25
        '
        'VButton10
        '
        Me.VButton10.BackColor = System.Drawing.Color.Transparent
        Me.VButton10.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton10.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton10.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton10.IsSplitButton = False
        Me.VButton10.Location = New System.Drawing.Point(6, 230)
        Me.VButton10.Name = "VButton10"
        Me.VButton10.ShowArrow = False
        Me.VButton10.ShowOnMouseOver = False
        Me.VButton10.Size = New System.Drawing.Size(200, 50)
        Me.VButton10.SplitButtonSize = 0
        Me.VButton10.TabIndex = 26
        '
        'VButton11
        '
        Me.VButton11.BackColor = System.Drawing.Color.Transparent
        Me.VButton11.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton11.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton11.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton11.IsSplitButton = False
        Me.VButton11.Location = New System.Drawing.Point(212, 230)
        Me.VButton11.Name = "VButton11"
        Me.VButton11.ShowArrow = False
        Me.VButton11.ShowOnMouseOver = False
        Me.VButton11.Size = New System.Drawing.Size(200, 50)
        Me.VButton11.SplitButtonSize = 0
        Me.VButton11.TabIndex = 27
        '
        'VButton12
        '
        Me.VButton12.BackColor = System.Drawing.Color.Transparent
        Me.VButton12.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton12.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton12.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton12.IsSplitButton = False
        Me.VButton12.Location = New System.Drawing.Point(418, 230)
        Me.VButton12.Name = "VButton12"
        Me.VButton12.ShowArrow = False
        Me.VButton12.ShowOnMouseOver = False
        Me.VButton12.Size = New System.Drawing.Size(200, 50)
        Me.VButton12.SplitButtonSize = 0
        Me.VButton12.TabIndex = 28
        '
        'VButton13
        '
        Me.VButton13.BackColor = System.Drawing.Color.Transparent
        Me.VButton13.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton13.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton13.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton13.IsSplitButton = False
        Me.VButton13.Location = New System.Drawing.Point(6, 286)
        Me.VButton13.Name = "VButton13"
        Me.VButton13.ShowArrow = False
        Me.VButton13.ShowOnMouseOver = False
        Me.VButton13.Size = New System.Drawing.Size(200, 50)
        Me.VButton13.SplitButtonSize = 0
        Me.VButton13.TabIndex = 29
        '
        'VButton14
        '
        Me.VButton14.BackColor = System.Drawing.Color.Transparent
        Me.VButton14.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton14.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton14.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton14.IsSplitButton = False
        Me.VButton14.Location = New System.Drawing.Point(212, 286)
        Me.VButton14.Name = "VButton14"
        Me.VButton14.ShowArrow = False
        Me.VButton14.ShowOnMouseOver = False
        Me.VButton14.Size = New System.Drawing.Size(200, 50)
        Me.VButton14.SplitButtonSize = 0
        Me.VButton14.TabIndex = 30
        '
        'VButton15
        '
        Me.VButton15.BackColor = System.Drawing.Color.Transparent
        Me.VButton15.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton15.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton15.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton15.IsSplitButton = False
        Me.VButton15.Location = New System.Drawing.Point(418, 286)
        Me.VButton15.Name = "VButton15"
        Me.VButton15.ShowArrow = False
        Me.VButton15.ShowOnMouseOver = False
        Me.VButton15.Size = New System.Drawing.Size(200, 50)
        Me.VButton15.SplitButtonSize = 0
        Me.VButton15.TabIndex = 31
        '
        'VButton16
        '
        Me.VButton16.BackColor = System.Drawing.Color.Transparent
        Me.VButton16.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton16.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton16.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton16.IsSplitButton = False
        Me.VButton16.Location = New System.Drawing.Point(6, 342)
        Me.VButton16.Name = "VButton16"
        Me.VButton16.ShowArrow = False
        Me.VButton16.ShowOnMouseOver = False
        Me.VButton16.Size = New System.Drawing.Size(200, 50)
        Me.VButton16.SplitButtonSize = 0
        Me.VButton16.TabIndex = 32
        '
        'VButton17
        '
        Me.VButton17.BackColor = System.Drawing.Color.Transparent
        Me.VButton17.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton17.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton17.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton17.IsSplitButton = False
        Me.VButton17.Location = New System.Drawing.Point(212, 342)
        Me.VButton17.Name = "VButton17"
        Me.VButton17.ShowArrow = False
        Me.VButton17.ShowOnMouseOver = False
        Me.VButton17.Size = New System.Drawing.Size(200, 50)
        Me.VButton17.SplitButtonSize = 0
        Me.VButton17.TabIndex = 33
        '
        'VButton18
        '
        Me.VButton18.BackColor = System.Drawing.Color.Transparent
        Me.VButton18.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton18.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton18.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton18.IsSplitButton = False
        Me.VButton18.Location = New System.Drawing.Point(418, 342)
        Me.VButton18.Name = "VButton18"
        Me.VButton18.ShowArrow = False
        Me.VButton18.ShowOnMouseOver = False
        Me.VButton18.Size = New System.Drawing.Size(200, 50)
        Me.VButton18.SplitButtonSize = 0
        Me.VButton18.TabIndex = 34
        '
        'VButton19
        '
        Me.VButton19.BackColor = System.Drawing.Color.Transparent
        Me.VButton19.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton19.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton19.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton19.IsSplitButton = False
        Me.VButton19.Location = New System.Drawing.Point(624, 62)
        Me.VButton19.Name = "VButton19"
        Me.VButton19.ShowArrow = False
        Me.VButton19.ShowOnMouseOver = False
        Me.VButton19.Size = New System.Drawing.Size(200, 50)
        Me.VButton19.SplitButtonSize = 0
        Me.VButton19.TabIndex = 35
        '
        'VButton20
        '
        Me.VButton20.BackColor = System.Drawing.Color.Transparent
        Me.VButton20.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton20.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton20.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton20.IsSplitButton = False
        Me.VButton20.Location = New System.Drawing.Point(624, 118)
        Me.VButton20.Name = "VButton20"
        Me.VButton20.ShowArrow = False
        Me.VButton20.ShowOnMouseOver = False
        Me.VButton20.Size = New System.Drawing.Size(200, 50)
        Me.VButton20.SplitButtonSize = 0
        Me.VButton20.TabIndex = 36
        '
        'VButton21
        '
        Me.VButton21.BackColor = System.Drawing.Color.Transparent
        Me.VButton21.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton21.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton21.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton21.IsSplitButton = False
        Me.VButton21.Location = New System.Drawing.Point(624, 174)
        Me.VButton21.Name = "VButton21"
        Me.VButton21.ShowArrow = False
        Me.VButton21.ShowOnMouseOver = False
        Me.VButton21.Size = New System.Drawing.Size(200, 50)
        Me.VButton21.SplitButtonSize = 0
        Me.VButton21.TabIndex = 37
        '
        'VButton22
        '
        Me.VButton22.BackColor = System.Drawing.Color.Transparent
        Me.VButton22.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton22.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton22.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton22.IsSplitButton = False
        Me.VButton22.Location = New System.Drawing.Point(624, 230)
        Me.VButton22.Name = "VButton22"
        Me.VButton22.ShowArrow = False
        Me.VButton22.ShowOnMouseOver = False
        Me.VButton22.Size = New System.Drawing.Size(200, 50)
        Me.VButton22.SplitButtonSize = 0
        Me.VButton22.TabIndex = 38
        '
        'VButton23
        '
        Me.VButton23.BackColor = System.Drawing.Color.Transparent
        Me.VButton23.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton23.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton23.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton23.IsSplitButton = False
        Me.VButton23.Location = New System.Drawing.Point(624, 286)
        Me.VButton23.Name = "VButton23"
        Me.VButton23.ShowArrow = False
        Me.VButton23.ShowOnMouseOver = False
        Me.VButton23.Size = New System.Drawing.Size(200, 50)
        Me.VButton23.SplitButtonSize = 0
        Me.VButton23.TabIndex = 39
        '
        'VButton24
        '
        Me.VButton24.BackColor = System.Drawing.Color.Transparent
        Me.VButton24.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton24.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton24.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton24.IsSplitButton = False
        Me.VButton24.Location = New System.Drawing.Point(624, 342)
        Me.VButton24.Name = "VButton24"
        Me.VButton24.ShowArrow = False
        Me.VButton24.ShowOnMouseOver = False
        Me.VButton24.Size = New System.Drawing.Size(200, 50)
        Me.VButton24.SplitButtonSize = 0
        Me.VButton24.TabIndex = 40
        '
        'VButton25
        '
        Me.VButton25.BackColor = System.Drawing.Color.Transparent
        Me.VButton25.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton25.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton25.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton25.IsSplitButton = False
        Me.VButton25.Location = New System.Drawing.Point(900, 62)
        Me.VButton25.Name = "VButton25"
        Me.VButton25.ShowArrow = False
        Me.VButton25.ShowOnMouseOver = False
        Me.VButton25.Size = New System.Drawing.Size(200, 50)
        Me.VButton25.SplitButtonSize = 0
        Me.VButton25.TabIndex = 41
        '
        'VButton26
        '
        Me.VButton26.BackColor = System.Drawing.Color.Transparent
        Me.VButton26.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton26.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton26.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton26.IsSplitButton = False
        Me.VButton26.Location = New System.Drawing.Point(900, 118)
        Me.VButton26.Name = "VButton26"
        Me.VButton26.ShowArrow = False
        Me.VButton26.ShowOnMouseOver = False
        Me.VButton26.Size = New System.Drawing.Size(200, 50)
        Me.VButton26.SplitButtonSize = 0
        Me.VButton26.TabIndex = 42
        '
        'VButton27
        '
        Me.VButton27.BackColor = System.Drawing.Color.Transparent
        Me.VButton27.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton27.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton27.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton27.IsSplitButton = False
        Me.VButton27.Location = New System.Drawing.Point(900, 174)
        Me.VButton27.Name = "VButton27"
        Me.VButton27.ShowArrow = False
        Me.VButton27.ShowOnMouseOver = False
        Me.VButton27.Size = New System.Drawing.Size(200, 50)
        Me.VButton27.SplitButtonSize = 0
        Me.VButton27.TabIndex = 43
        '
        'VButton28
        '
        Me.VButton28.BackColor = System.Drawing.Color.Transparent
        Me.VButton28.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton28.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton28.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton28.IsSplitButton = False
        Me.VButton28.Location = New System.Drawing.Point(900, 230)
        Me.VButton28.Name = "VButton28"
        Me.VButton28.ShowArrow = False
        Me.VButton28.ShowOnMouseOver = False
        Me.VButton28.Size = New System.Drawing.Size(200, 50)
        Me.VButton28.SplitButtonSize = 0
        Me.VButton28.TabIndex = 44
        '
        'VButton29
        '
        Me.VButton29.BackColor = System.Drawing.Color.Transparent
        Me.VButton29.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton29.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton29.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton29.IsSplitButton = False
        Me.VButton29.Location = New System.Drawing.Point(900, 286)
        Me.VButton29.Name = "VButton29"
        Me.VButton29.ShowArrow = False
        Me.VButton29.ShowOnMouseOver = False
        Me.VButton29.Size = New System.Drawing.Size(200, 50)
        Me.VButton29.SplitButtonSize = 0
        Me.VButton29.TabIndex = 45
        '
        'VButton30
        '
        Me.VButton30.BackColor = System.Drawing.Color.Transparent
        Me.VButton30.ButtonMode = VIBlend.Utilities.ButtonMode.CheckButton
        Me.VButton30.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VButton30.ImageSize = New System.Drawing.Size(16, 16)
        Me.VButton30.IsSplitButton = False
        Me.VButton30.Location = New System.Drawing.Point(624, 398)
        Me.VButton30.Name = "VButton30"
        Me.VButton30.ShowArrow = False
        Me.VButton30.ShowOnMouseOver = False
        Me.VButton30.Size = New System.Drawing.Size(200, 42)
        Me.VButton30.SplitButtonSize = 0
        Me.VButton30.TabIndex = 46
        '
        'Btn_Effacer
        '
        Me.Btn_Effacer.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Effacer.ButtonMode = VIBlend.Utilities.ButtonMode.NormalButton
        Me.Btn_Effacer.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Btn_Effacer.ImageSize = New System.Drawing.Size(16, 16)
        Me.Btn_Effacer.IsSplitButton = False
        Me.Btn_Effacer.Location = New System.Drawing.Point(6, 410)
        Me.Btn_Effacer.Name = "Btn_Effacer"
        Me.Btn_Effacer.ShowArrow = False
        Me.Btn_Effacer.ShowOnMouseOver = False
        Me.Btn_Effacer.Size = New System.Drawing.Size(118, 30)
        Me.Btn_Effacer.SplitButtonSize = 0
        Me.Btn_Effacer.TabIndex = 47
        Me.Btn_Effacer.Text = "EFFACER"
        '
        'Input_Long_texte_Choix_multiples
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.PaleTurquoise
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(847, 452)
        Me.Controls.Add(Me.Btn_Effacer)
        Me.Controls.Add(Me.VButton30)
        Me.Controls.Add(Me.VButton29)
        Me.Controls.Add(Me.VButton28)
        Me.Controls.Add(Me.VButton27)
        Me.Controls.Add(Me.VButton26)
        Me.Controls.Add(Me.VButton25)
        Me.Controls.Add(Me.VButton24)
        Me.Controls.Add(Me.VButton23)
        Me.Controls.Add(Me.VButton22)
        Me.Controls.Add(Me.VButton21)
        Me.Controls.Add(Me.VButton20)
        Me.Controls.Add(Me.VButton19)
        Me.Controls.Add(Me.VButton18)
        Me.Controls.Add(Me.VButton17)
        Me.Controls.Add(Me.VButton16)
        Me.Controls.Add(Me.VButton15)
        Me.Controls.Add(Me.VButton14)
        Me.Controls.Add(Me.VButton13)
        Me.Controls.Add(Me.VButton12)
        Me.Controls.Add(Me.VButton11)
        Me.Controls.Add(Me.VButton10)
        Me.Controls.Add(Me.VButton9)
        Me.Controls.Add(Me.VButton8)
        Me.Controls.Add(Me.VButton7)
        Me.Controls.Add(Me.Lbl_FrameResultat)
        Me.Controls.Add(Me.Btn_Annuler)
        Me.Controls.Add(Me.Btn_Valider)
        Me.Controls.Add(Me.Txt_FrameResultat)
        Me.Controls.Add(Me.VButton6)
        Me.Controls.Add(Me.VButton5)
        Me.Controls.Add(Me.VButton4)
        Me.Controls.Add(Me.VButton3)
        Me.Controls.Add(Me.VButton2)
        Me.Controls.Add(Me.VButton1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Name = "Input_Long_texte_Choix_multiples"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Input_Long_texte "
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents VButton1 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton2 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton3 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton4 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton5 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton6 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Txt_FrameResultat As System.Windows.Forms.TextBox
    Friend WithEvents Btn_Valider As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Annuler As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Lbl_FrameResultat As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents VButton7 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton8 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton9 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton10 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton11 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton12 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton13 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton14 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton15 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton16 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton17 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton18 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton19 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton20 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton21 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton22 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton23 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton24 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton25 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton26 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton27 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton28 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton29 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents VButton30 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Effacer As VIBlend.WinForms.Controls.vButton
End Class
End Namespace
