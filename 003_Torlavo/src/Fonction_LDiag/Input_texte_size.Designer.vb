Imports GemBox.Spreadsheet

Namespace Fonction_LDiag
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Input_texte_size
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Btn_Annuler = New System.Windows.Forms.Button()
        Me.Btn_Valider = New System.Windows.Forms.Button()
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
        Me._Btn_CalDiv = New System.Windows.Forms.Button()
        Me._Btn_CalParouv = New System.Windows.Forms.Button()
        Me._Btn_CalParferm = New System.Windows.Forms.Button()
        Me._Btn_CalMoins = New System.Windows.Forms.Button()
        Me._Btn_CalPlus = New System.Windows.Forms.Button()
        Me._Btn_CalMult = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.ChkConserver_ratio = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        '
        'TextBox1
        '
        Me.TextBox1.Name = "TextBox1"
        '
        'Btn_Annuler
        '
        Me.Btn_Annuler.Name = "Btn_Annuler"
        Me.Btn_Annuler.Text = "Annuler"
        '
        'Btn_Valider
        '
        Me.Btn_Valider.Name = "Btn_Valider"
        Me.Btn_Valider.Text = "Valider"
        '
        '_Btn_CalEff
        '
        Me._Btn_CalEff.Name = "_Btn_CalEff"
        '
        '_Btn_CalVirgule
        '
        Me._Btn_CalVirgule.Name = "_Btn_CalVirgule"
        '
        '_Btn_Cal0
        '
        Me._Btn_Cal0.Name = "_Btn_Cal0"
        '
        '_Btn_Cal3
        '
        Me._Btn_Cal3.Name = "_Btn_Cal3"
        '
        '_Btn_Cal6
        '
        Me._Btn_Cal6.Name = "_Btn_Cal6"
        '
        '_Btn_Cal9
        '
        Me._Btn_Cal9.Name = "_Btn_Cal9"
        '
        '_Btn_Cal2
        '
        Me._Btn_Cal2.Name = "_Btn_Cal2"
        '
        '_Btn_Cal5
        '
        Me._Btn_Cal5.Name = "_Btn_Cal5"
        '
        '_Btn_Cal1
        '
        Me._Btn_Cal1.Name = "_Btn_Cal1"
        '
        '_Btn_Cal4
        '
        Me._Btn_Cal4.Name = "_Btn_Cal4"
        '
        '_Btn_Cal8
        '
        Me._Btn_Cal8.Name = "_Btn_Cal8"
        '
        '_Btn_CalOK
        '
        Me._Btn_CalOK.Name = "_Btn_CalOK"
        '
        '_Btn_Cal7
        '
        Me._Btn_Cal7.Name = "_Btn_Cal7"
        '
        '_Btn_CalSupp
        '
        Me._Btn_CalSupp.Name = "_Btn_CalSupp"
        '
        '_Btn_CalDiv
        '
        Me._Btn_CalDiv.Name = "_Btn_CalDiv"
        '
        '_Btn_CalParouv
        '
        Me._Btn_CalParouv.Name = "_Btn_CalParouv"
        '
        '_Btn_CalParferm
        '
        Me._Btn_CalParferm.Name = "_Btn_CalParferm"
        '
        '_Btn_CalMoins
        '
        Me._Btn_CalMoins.Name = "_Btn_CalMoins"
        '
        '_Btn_CalPlus
        '
        Me._Btn_CalPlus.Name = "_Btn_CalPlus"
        '
        '_Btn_CalMult
        '
        Me._Btn_CalMult.Name = "_Btn_CalMult"
        '
        'TextBox2
        '
        Me.TextBox2.Name = "TextBox2"
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        '
        'RadioButton1
        '
        Me.RadioButton1.Name = "RadioButton1"
        '
        'RadioButton2
        '
        Me.RadioButton2.Name = "RadioButton2"
        '
        'ChkConserver_ratio
        '
        Me.ChkConserver_ratio.Name = "ChkConserver_ratio"
        '
        'Input_texte_size
        '
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Btn_Annuler)
        Me.Controls.Add(Me.Btn_Valider)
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
        Me.Controls.Add(Me._Btn_CalDiv)
        Me.Controls.Add(Me._Btn_CalParouv)
        Me.Controls.Add(Me._Btn_CalParferm)
        Me.Controls.Add(Me._Btn_CalMoins)
        Me.Controls.Add(Me._Btn_CalPlus)
        Me.Controls.Add(Me._Btn_CalMult)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.ChkConserver_ratio)
        Me.Name = "Input_texte_size"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Btn_Annuler As Button
    Friend WithEvents Btn_Valider As Button
    Friend WithEvents _Btn_CalEff As Button
    Friend WithEvents _Btn_CalVirgule As Button
    Friend WithEvents _Btn_Cal0 As Button
    Friend WithEvents _Btn_Cal3 As Button
    Friend WithEvents _Btn_Cal6 As Button
    Friend WithEvents _Btn_Cal9 As Button
    Friend WithEvents _Btn_Cal2 As Button
    Friend WithEvents _Btn_Cal5 As Button
    Friend WithEvents _Btn_Cal1 As Button
    Friend WithEvents _Btn_Cal4 As Button
    Friend WithEvents _Btn_Cal8 As Button
    Friend WithEvents _Btn_CalOK As Button
    Friend WithEvents _Btn_Cal7 As Button
    Friend WithEvents _Btn_CalSupp As Button
    Friend WithEvents Timer1 As Timer
    Friend WithEvents _Btn_CalDiv As Button
    Friend WithEvents _Btn_CalParouv As Button
    Friend WithEvents _Btn_CalParferm As Button
    Friend WithEvents _Btn_CalMoins As Button
    Friend WithEvents _Btn_CalPlus As Button
    Friend WithEvents _Btn_CalMult As Button
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents ChkConserver_ratio As CheckBox
End Class
End Namespace
