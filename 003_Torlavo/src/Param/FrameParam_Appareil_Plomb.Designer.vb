Namespace Param
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrameParam_Appareil_Plomb
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.VLabel48 = New System.Windows.Forms.Label
        Me.Txt_BD_Appareil_Nom = New System.Windows.Forms.TextBox
        Me.VLabel49 = New System.Windows.Forms.Label
        Me.Txt_BD_Appareil_NumSerie = New System.Windows.Forms.TextBox
        Me.VLabel50 = New System.Windows.Forms.Label
        Me.Txt_BD_Appareil_Fabricant = New System.Windows.Forms.TextBox
        Me.VLabel51 = New System.Windows.Forms.Label
        Me.Txt_BD_Appareil_Modele = New System.Windows.Forms.TextBox
        Me.VLabel52 = New System.Windows.Forms.Label
        Me.Txt_BD_Appareil_TypeSource = New System.Windows.Forms.TextBox
        Me.VLabel53 = New System.Windows.Forms.Label
        Me.Txt_BD_Appareil_DateAchatSource = New System.Windows.Forms.TextBox
        Me.VLabel54 = New System.Windows.Forms.Label
        Me.Txt_BD_Appareil_ActiviteAchat = New System.Windows.Forms.TextBox
        Me.VLabel55 = New System.Windows.Forms.Label
        Me.Txt_BD_Appareil_Precision = New System.Windows.Forms.TextBox
        Me.VLabel56 = New System.Windows.Forms.Label
        Me.Txt_BD_Appareil_NumAutorisationASN = New System.Windows.Forms.TextBox
        Me.VLabel57 = New System.Windows.Forms.Label
        Me.Txt_BD_Appareil_DateAutorisationASN = New System.Windows.Forms.TextBox
        Me.VLabel58 = New System.Windows.Forms.Label
        Me.Txt_BD_Appareil_DateFinValidite = New System.Windows.Forms.TextBox
        Me.VLabel59 = New System.Windows.Forms.Label
        Me.Txt_BD_Appareil_TitulaireAutorisationASN = New System.Windows.Forms.TextBox
        Me.VLabel60 = New System.Windows.Forms.Label
        Me.Txt_BD_Appareil_Etalon = New System.Windows.Forms.TextBox
        Me.VLabel30 = New System.Windows.Forms.Label
        Me.Txt_AttestationPDF = New System.Windows.Forms.TextBox
        Me.Btn_Valider = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Valider_et_fermer = New VIBlend.WinForms.Controls.vButton
        Me.Btn_copier_pour_dupliquer = New VIBlend.WinForms.Controls.vButton
        Me.SuspendLayout()
        Me.VLabel48.Location = New System.Drawing.Point(12, 15)
        Me.VLabel48.Size = New System.Drawing.Size(150, 20)
        Me.VLabel48.Text = "Nom"
        Me.Txt_BD_Appareil_Nom.Location = New System.Drawing.Point(170, 12)
        Me.Txt_BD_Appareil_Nom.Size = New System.Drawing.Size(300, 20)
        Me.Txt_BD_Appareil_Nom.Name = "Txt_BD_Appareil_Nom"
        Me.Controls.Add(Me.VLabel48)
        Me.Controls.Add(Me.Txt_BD_Appareil_Nom)
        Me.VLabel49.Location = New System.Drawing.Point(12, 43)
        Me.VLabel49.Size = New System.Drawing.Size(150, 20)
        Me.VLabel49.Text = "N° de série"
        Me.Txt_BD_Appareil_NumSerie.Location = New System.Drawing.Point(170, 40)
        Me.Txt_BD_Appareil_NumSerie.Size = New System.Drawing.Size(300, 20)
        Me.Txt_BD_Appareil_NumSerie.Name = "Txt_BD_Appareil_NumSerie"
        Me.Controls.Add(Me.VLabel49)
        Me.Controls.Add(Me.Txt_BD_Appareil_NumSerie)
        Me.VLabel50.Location = New System.Drawing.Point(12, 71)
        Me.VLabel50.Size = New System.Drawing.Size(150, 20)
        Me.VLabel50.Text = "Fabricant"
        Me.Txt_BD_Appareil_Fabricant.Location = New System.Drawing.Point(170, 68)
        Me.Txt_BD_Appareil_Fabricant.Size = New System.Drawing.Size(300, 20)
        Me.Txt_BD_Appareil_Fabricant.Name = "Txt_BD_Appareil_Fabricant"
        Me.Controls.Add(Me.VLabel50)
        Me.Controls.Add(Me.Txt_BD_Appareil_Fabricant)
        Me.VLabel51.Location = New System.Drawing.Point(12, 99)
        Me.VLabel51.Size = New System.Drawing.Size(150, 20)
        Me.VLabel51.Text = "Modèle"
        Me.Txt_BD_Appareil_Modele.Location = New System.Drawing.Point(170, 96)
        Me.Txt_BD_Appareil_Modele.Size = New System.Drawing.Size(300, 20)
        Me.Txt_BD_Appareil_Modele.Name = "Txt_BD_Appareil_Modele"
        Me.Controls.Add(Me.VLabel51)
        Me.Controls.Add(Me.Txt_BD_Appareil_Modele)
        Me.VLabel52.Location = New System.Drawing.Point(12, 127)
        Me.VLabel52.Size = New System.Drawing.Size(150, 20)
        Me.VLabel52.Text = "Type de source"
        Me.Txt_BD_Appareil_TypeSource.Location = New System.Drawing.Point(170, 124)
        Me.Txt_BD_Appareil_TypeSource.Size = New System.Drawing.Size(300, 20)
        Me.Txt_BD_Appareil_TypeSource.Name = "Txt_BD_Appareil_TypeSource"
        Me.Controls.Add(Me.VLabel52)
        Me.Controls.Add(Me.Txt_BD_Appareil_TypeSource)
        Me.VLabel53.Location = New System.Drawing.Point(12, 155)
        Me.VLabel53.Size = New System.Drawing.Size(150, 20)
        Me.VLabel53.Text = "Date de la source"
        Me.Txt_BD_Appareil_DateAchatSource.Location = New System.Drawing.Point(170, 152)
        Me.Txt_BD_Appareil_DateAchatSource.Size = New System.Drawing.Size(300, 20)
        Me.Txt_BD_Appareil_DateAchatSource.Name = "Txt_BD_Appareil_DateAchatSource"
        Me.Controls.Add(Me.VLabel53)
        Me.Controls.Add(Me.Txt_BD_Appareil_DateAchatSource)
        Me.VLabel54.Location = New System.Drawing.Point(12, 183)
        Me.VLabel54.Size = New System.Drawing.Size(150, 20)
        Me.VLabel54.Text = "Activité de la source"
        Me.Txt_BD_Appareil_ActiviteAchat.Location = New System.Drawing.Point(170, 180)
        Me.Txt_BD_Appareil_ActiviteAchat.Size = New System.Drawing.Size(300, 20)
        Me.Txt_BD_Appareil_ActiviteAchat.Name = "Txt_BD_Appareil_ActiviteAchat"
        Me.Controls.Add(Me.VLabel54)
        Me.Controls.Add(Me.Txt_BD_Appareil_ActiviteAchat)
        Me.VLabel55.Location = New System.Drawing.Point(12, 211)
        Me.VLabel55.Size = New System.Drawing.Size(150, 20)
        Me.VLabel55.Text = "Précision"
        Me.Txt_BD_Appareil_Precision.Location = New System.Drawing.Point(170, 208)
        Me.Txt_BD_Appareil_Precision.Size = New System.Drawing.Size(300, 20)
        Me.Txt_BD_Appareil_Precision.Name = "Txt_BD_Appareil_Precision"
        Me.Controls.Add(Me.VLabel55)
        Me.Controls.Add(Me.Txt_BD_Appareil_Precision)
        Me.VLabel56.Location = New System.Drawing.Point(12, 239)
        Me.VLabel56.Size = New System.Drawing.Size(150, 20)
        Me.VLabel56.Text = "N° autorisation ASN"
        Me.Txt_BD_Appareil_NumAutorisationASN.Location = New System.Drawing.Point(170, 236)
        Me.Txt_BD_Appareil_NumAutorisationASN.Size = New System.Drawing.Size(300, 20)
        Me.Txt_BD_Appareil_NumAutorisationASN.Name = "Txt_BD_Appareil_NumAutorisationASN"
        Me.Controls.Add(Me.VLabel56)
        Me.Controls.Add(Me.Txt_BD_Appareil_NumAutorisationASN)
        Me.VLabel57.Location = New System.Drawing.Point(12, 267)
        Me.VLabel57.Size = New System.Drawing.Size(150, 20)
        Me.VLabel57.Text = "Date autorisation ASN"
        Me.Txt_BD_Appareil_DateAutorisationASN.Location = New System.Drawing.Point(170, 264)
        Me.Txt_BD_Appareil_DateAutorisationASN.Size = New System.Drawing.Size(300, 20)
        Me.Txt_BD_Appareil_DateAutorisationASN.Name = "Txt_BD_Appareil_DateAutorisationASN"
        Me.Controls.Add(Me.VLabel57)
        Me.Controls.Add(Me.Txt_BD_Appareil_DateAutorisationASN)
        Me.VLabel58.Location = New System.Drawing.Point(12, 295)
        Me.VLabel58.Size = New System.Drawing.Size(150, 20)
        Me.VLabel58.Text = "Fin de validité"
        Me.Txt_BD_Appareil_DateFinValidite.Location = New System.Drawing.Point(170, 292)
        Me.Txt_BD_Appareil_DateFinValidite.Size = New System.Drawing.Size(300, 20)
        Me.Txt_BD_Appareil_DateFinValidite.Name = "Txt_BD_Appareil_DateFinValidite"
        Me.Controls.Add(Me.VLabel58)
        Me.Controls.Add(Me.Txt_BD_Appareil_DateFinValidite)
        Me.VLabel59.Location = New System.Drawing.Point(12, 323)
        Me.VLabel59.Size = New System.Drawing.Size(150, 20)
        Me.VLabel59.Text = "Titulaire autorisation ASN"
        Me.Txt_BD_Appareil_TitulaireAutorisationASN.Location = New System.Drawing.Point(170, 320)
        Me.Txt_BD_Appareil_TitulaireAutorisationASN.Size = New System.Drawing.Size(300, 20)
        Me.Txt_BD_Appareil_TitulaireAutorisationASN.Name = "Txt_BD_Appareil_TitulaireAutorisationASN"
        Me.Controls.Add(Me.VLabel59)
        Me.Controls.Add(Me.Txt_BD_Appareil_TitulaireAutorisationASN)
        Me.VLabel60.Location = New System.Drawing.Point(12, 351)
        Me.VLabel60.Size = New System.Drawing.Size(150, 20)
        Me.VLabel60.Text = "Etalon"
        Me.Txt_BD_Appareil_Etalon.Location = New System.Drawing.Point(170, 348)
        Me.Txt_BD_Appareil_Etalon.Size = New System.Drawing.Size(300, 20)
        Me.Txt_BD_Appareil_Etalon.Name = "Txt_BD_Appareil_Etalon"
        Me.Controls.Add(Me.VLabel60)
        Me.Controls.Add(Me.Txt_BD_Appareil_Etalon)
        Me.VLabel30.Location = New System.Drawing.Point(12, 379)
        Me.VLabel30.Size = New System.Drawing.Size(150, 20)
        Me.VLabel30.Text = "Attestation (PDF)"
        Me.Txt_AttestationPDF.Location = New System.Drawing.Point(170, 376)
        Me.Txt_AttestationPDF.Size = New System.Drawing.Size(300, 20)
        Me.Txt_AttestationPDF.Name = "Txt_AttestationPDF"
        Me.Controls.Add(Me.VLabel30)
        Me.Controls.Add(Me.Txt_AttestationPDF)
        Me.Btn_Valider.Location = New System.Drawing.Point(170, 412)
        Me.Btn_Valider.Size = New System.Drawing.Size(145, 28)
        Me.Btn_Valider.Name = "Btn_Valider"
        Me.Btn_Valider.Text = "Valider"
        Me.Controls.Add(Me.Btn_Valider)
        Me.Btn_Valider_et_fermer.Location = New System.Drawing.Point(325, 412)
        Me.Btn_Valider_et_fermer.Size = New System.Drawing.Size(145, 28)
        Me.Btn_Valider_et_fermer.Name = "Btn_Valider_et_fermer"
        Me.Btn_Valider_et_fermer.Text = "Valider et fermer"
        Me.Controls.Add(Me.Btn_Valider_et_fermer)
        Me.Btn_copier_pour_dupliquer.Location = New System.Drawing.Point(480, 412)
        Me.Btn_copier_pour_dupliquer.Size = New System.Drawing.Size(145, 28)
        Me.Btn_copier_pour_dupliquer.Name = "Btn_copier_pour_dupliquer"
        Me.Btn_copier_pour_dupliquer.Text = "Copier pour dupliquer"
        Me.Controls.Add(Me.Btn_copier_pour_dupliquer)
        Me.ClientSize = New System.Drawing.Size(490, 452)
        Me.Name = "FrameParam_Appareil_Plomb"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents Btn_Valider_et_fermer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Valider As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Txt_BD_Appareil_TitulaireAutorisationASN As TextBox
    Friend WithEvents Txt_BD_Appareil_DateFinValidite As TextBox
    Friend WithEvents Txt_BD_Appareil_DateAutorisationASN As TextBox
    Friend WithEvents Txt_BD_Appareil_Precision As TextBox
    Friend WithEvents Txt_BD_Appareil_ActiviteAchat As TextBox
    Friend WithEvents Txt_BD_Appareil_DateAchatSource As TextBox
    Friend WithEvents Txt_BD_Appareil_TypeSource As TextBox
    Friend WithEvents Txt_BD_Appareil_Modele As TextBox
    Friend WithEvents Txt_BD_Appareil_Fabricant As TextBox
    Friend WithEvents VLabel59 As Label
    Friend WithEvents VLabel56 As Label
    Friend WithEvents VLabel51 As Label
    Friend WithEvents VLabel58 As Label
    Friend WithEvents VLabel55 As Label
    Friend WithEvents VLabel52 As Label
    Friend WithEvents VLabel57 As Label
    Friend WithEvents VLabel54 As Label
    Friend WithEvents VLabel53 As Label
    Friend WithEvents Txt_BD_Appareil_Etalon As TextBox
    Friend WithEvents Txt_BD_Appareil_NumAutorisationASN As TextBox
    Friend WithEvents Txt_BD_Appareil_NumSerie As TextBox
    Friend WithEvents Txt_BD_Appareil_Nom As TextBox
    Friend WithEvents VLabel60 As Label
    Friend WithEvents VLabel50 As Label
    Friend WithEvents VLabel49 As Label
    Friend WithEvents VLabel48 As Label
    Friend WithEvents Btn_copier_pour_dupliquer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_BD_Certif_Supp_AttestationPDF_Pnl3 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_BD_Certif_Edit_CertifPDF_Pnl3 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_BD_Certif_Plus_AttestationPDF_Pnl3 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Txt_AttestationPDF As TextBox
    Friend WithEvents VLabel30 As Label
End Class
End Namespace
