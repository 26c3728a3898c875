Namespace Param
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrameParam_LaboAmiante
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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
        Me.VLabel38 = New System.Windows.Forms.Label
        Me.Txt_BD_Labo_Amiante_Nom = New System.Windows.Forms.TextBox
        Me.VLabel39 = New System.Windows.Forms.Label
        Me.Txt_BD_Labo_Amiante_CofraqSiret = New System.Windows.Forms.TextBox
        Me.VLabel40 = New System.Windows.Forms.Label
        Me.Txt_BD_Labo_Amiante_Adresse = New System.Windows.Forms.TextBox
        Me.VLabel41 = New System.Windows.Forms.Label
        Me.Txt_BD_Labo_Amiante_CpVille = New System.Windows.Forms.TextBox
        Me.Btn_Valider = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Valider_et_fermer = New VIBlend.WinForms.Controls.vButton
        Me.SuspendLayout()
        Me.VLabel38.Location = New System.Drawing.Point(12, 15)
        Me.VLabel38.Size = New System.Drawing.Size(150, 20)
        Me.VLabel38.Text = "Nom"
        Me.Txt_BD_Labo_Amiante_Nom.Location = New System.Drawing.Point(170, 12)
        Me.Txt_BD_Labo_Amiante_Nom.Size = New System.Drawing.Size(300, 20)
        Me.Txt_BD_Labo_Amiante_Nom.Name = "Txt_BD_Labo_Amiante_Nom"
        Me.Controls.Add(Me.VLabel38)
        Me.Controls.Add(Me.Txt_BD_Labo_Amiante_Nom)
        Me.VLabel39.Location = New System.Drawing.Point(12, 43)
        Me.VLabel39.Size = New System.Drawing.Size(150, 20)
        Me.VLabel39.Text = "N° COFRAC / SIRET"
        Me.Txt_BD_Labo_Amiante_CofraqSiret.Location = New System.Drawing.Point(170, 40)
        Me.Txt_BD_Labo_Amiante_CofraqSiret.Size = New System.Drawing.Size(300, 20)
        Me.Txt_BD_Labo_Amiante_CofraqSiret.Name = "Txt_BD_Labo_Amiante_CofraqSiret"
        Me.Controls.Add(Me.VLabel39)
        Me.Controls.Add(Me.Txt_BD_Labo_Amiante_CofraqSiret)
        Me.VLabel40.Location = New System.Drawing.Point(12, 71)
        Me.VLabel40.Size = New System.Drawing.Size(150, 20)
        Me.VLabel40.Text = "Adresse"
        Me.Txt_BD_Labo_Amiante_Adresse.Location = New System.Drawing.Point(170, 68)
        Me.Txt_BD_Labo_Amiante_Adresse.Size = New System.Drawing.Size(300, 20)
        Me.Txt_BD_Labo_Amiante_Adresse.Name = "Txt_BD_Labo_Amiante_Adresse"
        Me.Controls.Add(Me.VLabel40)
        Me.Controls.Add(Me.Txt_BD_Labo_Amiante_Adresse)
        Me.VLabel41.Location = New System.Drawing.Point(12, 99)
        Me.VLabel41.Size = New System.Drawing.Size(150, 20)
        Me.VLabel41.Text = "Code postal et ville"
        Me.Txt_BD_Labo_Amiante_CpVille.Location = New System.Drawing.Point(170, 96)
        Me.Txt_BD_Labo_Amiante_CpVille.Size = New System.Drawing.Size(300, 20)
        Me.Txt_BD_Labo_Amiante_CpVille.Name = "Txt_BD_Labo_Amiante_CpVille"
        Me.Controls.Add(Me.VLabel41)
        Me.Controls.Add(Me.Txt_BD_Labo_Amiante_CpVille)
        Me.Btn_Valider.Location = New System.Drawing.Point(170, 132)
        Me.Btn_Valider.Size = New System.Drawing.Size(145, 28)
        Me.Btn_Valider.Name = "Btn_Valider"
        Me.Btn_Valider.Text = "Valider"
        Me.Controls.Add(Me.Btn_Valider)
        Me.Btn_Valider_et_fermer.Location = New System.Drawing.Point(325, 132)
        Me.Btn_Valider_et_fermer.Size = New System.Drawing.Size(145, 28)
        Me.Btn_Valider_et_fermer.Name = "Btn_Valider_et_fermer"
        Me.Btn_Valider_et_fermer.Text = "Valider et fermer"
        Me.Controls.Add(Me.Btn_Valider_et_fermer)
        Me.ClientSize = New System.Drawing.Size(490, 172)
        Me.Name = "FrameParam_LaboAmiante"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents Txt_BD_Labo_Amiante_CpVille As System.Windows.Forms.TextBox
    Friend WithEvents Txt_BD_Labo_Amiante_Adresse As System.Windows.Forms.TextBox
    Friend WithEvents Txt_BD_Labo_Amiante_CofraqSiret As System.Windows.Forms.TextBox
    Friend WithEvents Txt_BD_Labo_Amiante_Nom As System.Windows.Forms.TextBox
    Friend WithEvents VLabel41 As Label
    Friend WithEvents VLabel40 As Label
    Friend WithEvents VLabel39 As Label
    Friend WithEvents VLabel38 As Label
    Friend WithEvents Btn_Valider_et_fermer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Valider As VIBlend.WinForms.Controls.vButton
End Class
End Namespace
