Namespace Param
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrameNumerotation
    Inherits System.Windows.Forms.Form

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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Lbl_Num_Points_Croquis = New System.Windows.Forms.Label
        Me.Txt_Prefix_Num_Croquis = New System.Windows.Forms.TextBox
        Me.Txt_Sufix_Num_Croquis = New System.Windows.Forms.TextBox
        Me.VLabel1 = New System.Windows.Forms.Label
        Me.Txt_Prefix_Num_Prelevements = New System.Windows.Forms.TextBox
        Me.Txt_En_Cours_Num_Prelevements = New System.Windows.Forms.TextBox
        Me.VLabel3 = New System.Windows.Forms.Label
        Me.Txt_Prefix_Num_LaboPrelevements = New System.Windows.Forms.TextBox
        Me.Txt_En_Cours_Num_LaboPrelevements = New System.Windows.Forms.TextBox
        Me.Lbl_Num_Photos = New System.Windows.Forms.Label
        Me.Txt_Prefix_Num_Photos = New System.Windows.Forms.TextBox
        Me.Txt_En_Cours_Num_Photos = New System.Windows.Forms.TextBox
        Me.Lbl_Num_MPSCA = New System.Windows.Forms.Label
        Me.Txt_Prefix_Num_MPSCA = New System.Windows.Forms.TextBox
        Me.Txt_En_Cours_Num_MPSCA = New System.Windows.Forms.TextBox
        Me.Lbl_Num_ZPSO = New System.Windows.Forms.Label
        Me.Txt_Prefix_Num_ZPSO = New System.Windows.Forms.TextBox
        Me.Txt_En_Cours_Num_ZPSO = New System.Windows.Forms.TextBox
        Me.Lbl_Prefixes = New System.Windows.Forms.Label
        Me.Lbl_Suffixex = New System.Windows.Forms.Label
        Me.Btn_Enregistrement_Params = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Annuler = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Valeurs_Par_Defaut = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Enregistrement_ParamsDefaut = New VIBlend.WinForms.Controls.vButton
        Me.SuspendLayout()
        Me.Lbl_Prefixes.Location = New System.Drawing.Point(180, 12)
        Me.Lbl_Prefixes.Size = New System.Drawing.Size(120, 20)
        Me.Lbl_Prefixes.Name = "Lbl_Prefixes"
        Me.Lbl_Prefixes.Text = "Préfixe"
        Me.Controls.Add(Me.Lbl_Prefixes)
        Me.Lbl_Suffixex.Location = New System.Drawing.Point(310, 12)
        Me.Lbl_Suffixex.Size = New System.Drawing.Size(120, 20)
        Me.Lbl_Suffixex.Name = "Lbl_Suffixex"
        Me.Lbl_Suffixex.Text = "Numéro suivant"
        Me.Controls.Add(Me.Lbl_Suffixex)
        Me.Lbl_Num_Points_Croquis.Location = New System.Drawing.Point(12, 43)
        Me.Lbl_Num_Points_Croquis.Size = New System.Drawing.Size(160, 20)
        Me.Lbl_Num_Points_Croquis.Name = "Lbl_Num_Points_Croquis"
        Me.Lbl_Num_Points_Croquis.Text = "Points des croquis"
        Me.Controls.Add(Me.Lbl_Num_Points_Croquis)
        Me.Txt_Prefix_Num_Croquis.Location = New System.Drawing.Point(180, 40)
        Me.Txt_Prefix_Num_Croquis.Size = New System.Drawing.Size(120, 20)
        Me.Txt_Prefix_Num_Croquis.Name = "Txt_Prefix_Num_Croquis"
        Me.Controls.Add(Me.Txt_Prefix_Num_Croquis)
        Me.Txt_Sufix_Num_Croquis.Location = New System.Drawing.Point(310, 40)
        Me.Txt_Sufix_Num_Croquis.Size = New System.Drawing.Size(120, 20)
        Me.Txt_Sufix_Num_Croquis.Name = "Txt_Sufix_Num_Croquis"
        Me.Controls.Add(Me.Txt_Sufix_Num_Croquis)
        Me.VLabel1.Location = New System.Drawing.Point(12, 71)
        Me.VLabel1.Size = New System.Drawing.Size(160, 20)
        Me.VLabel1.Name = "VLabel1"
        Me.VLabel1.Text = "Prélèvements"
        Me.Controls.Add(Me.VLabel1)
        Me.Txt_Prefix_Num_Prelevements.Location = New System.Drawing.Point(180, 68)
        Me.Txt_Prefix_Num_Prelevements.Size = New System.Drawing.Size(120, 20)
        Me.Txt_Prefix_Num_Prelevements.Name = "Txt_Prefix_Num_Prelevements"
        Me.Controls.Add(Me.Txt_Prefix_Num_Prelevements)
        Me.Txt_En_Cours_Num_Prelevements.Location = New System.Drawing.Point(310, 68)
        Me.Txt_En_Cours_Num_Prelevements.Size = New System.Drawing.Size(120, 20)
        Me.Txt_En_Cours_Num_Prelevements.Name = "Txt_En_Cours_Num_Prelevements"
        Me.Controls.Add(Me.Txt_En_Cours_Num_Prelevements)
        Me.VLabel3.Location = New System.Drawing.Point(12, 99)
        Me.VLabel3.Size = New System.Drawing.Size(160, 20)
        Me.VLabel3.Name = "VLabel3"
        Me.VLabel3.Text = "Prélèvements laboratoire"
        Me.Controls.Add(Me.VLabel3)
        Me.Txt_Prefix_Num_LaboPrelevements.Location = New System.Drawing.Point(180, 96)
        Me.Txt_Prefix_Num_LaboPrelevements.Size = New System.Drawing.Size(120, 20)
        Me.Txt_Prefix_Num_LaboPrelevements.Name = "Txt_Prefix_Num_LaboPrelevements"
        Me.Controls.Add(Me.Txt_Prefix_Num_LaboPrelevements)
        Me.Txt_En_Cours_Num_LaboPrelevements.Location = New System.Drawing.Point(310, 96)
        Me.Txt_En_Cours_Num_LaboPrelevements.Size = New System.Drawing.Size(120, 20)
        Me.Txt_En_Cours_Num_LaboPrelevements.Name = "Txt_En_Cours_Num_LaboPrelevements"
        Me.Controls.Add(Me.Txt_En_Cours_Num_LaboPrelevements)
        Me.Lbl_Num_Photos.Location = New System.Drawing.Point(12, 127)
        Me.Lbl_Num_Photos.Size = New System.Drawing.Size(160, 20)
        Me.Lbl_Num_Photos.Name = "Lbl_Num_Photos"
        Me.Lbl_Num_Photos.Text = "Photos"
        Me.Controls.Add(Me.Lbl_Num_Photos)
        Me.Txt_Prefix_Num_Photos.Location = New System.Drawing.Point(180, 124)
        Me.Txt_Prefix_Num_Photos.Size = New System.Drawing.Size(120, 20)
        Me.Txt_Prefix_Num_Photos.Name = "Txt_Prefix_Num_Photos"
        Me.Controls.Add(Me.Txt_Prefix_Num_Photos)
        Me.Txt_En_Cours_Num_Photos.Location = New System.Drawing.Point(310, 124)
        Me.Txt_En_Cours_Num_Photos.Size = New System.Drawing.Size(120, 20)
        Me.Txt_En_Cours_Num_Photos.Name = "Txt_En_Cours_Num_Photos"
        Me.Controls.Add(Me.Txt_En_Cours_Num_Photos)
        Me.Lbl_Num_MPSCA.Location = New System.Drawing.Point(12, 155)
        Me.Lbl_Num_MPSCA.Size = New System.Drawing.Size(160, 20)
        Me.Lbl_Num_MPSCA.Name = "Lbl_Num_MPSCA"
        Me.Lbl_Num_MPSCA.Text = "Matériaux (MPSCA)"
        Me.Controls.Add(Me.Lbl_Num_MPSCA)
        Me.Txt_Prefix_Num_MPSCA.Location = New System.Drawing.Point(180, 152)
        Me.Txt_Prefix_Num_MPSCA.Size = New System.Drawing.Size(120, 20)
        Me.Txt_Prefix_Num_MPSCA.Name = "Txt_Prefix_Num_MPSCA"
        Me.Controls.Add(Me.Txt_Prefix_Num_MPSCA)
        Me.Txt_En_Cours_Num_MPSCA.Location = New System.Drawing.Point(310, 152)
        Me.Txt_En_Cours_Num_MPSCA.Size = New System.Drawing.Size(120, 20)
        Me.Txt_En_Cours_Num_MPSCA.Name = "Txt_En_Cours_Num_MPSCA"
        Me.Controls.Add(Me.Txt_En_Cours_Num_MPSCA)
        Me.Lbl_Num_ZPSO.Location = New System.Drawing.Point(12, 183)
        Me.Lbl_Num_ZPSO.Size = New System.Drawing.Size(160, 20)
        Me.Lbl_Num_ZPSO.Name = "Lbl_Num_ZPSO"
        Me.Lbl_Num_ZPSO.Text = "ZPSO"
        Me.Controls.Add(Me.Lbl_Num_ZPSO)
        Me.Txt_Prefix_Num_ZPSO.Location = New System.Drawing.Point(180, 180)
        Me.Txt_Prefix_Num_ZPSO.Size = New System.Drawing.Size(120, 20)
        Me.Txt_Prefix_Num_ZPSO.Name = "Txt_Prefix_Num_ZPSO"
        Me.Controls.Add(Me.Txt_Prefix_Num_ZPSO)
        Me.Txt_En_Cours_Num_ZPSO.Location = New System.Drawing.Point(310, 180)
        Me.Txt_En_Cours_Num_ZPSO.Size = New System.Drawing.Size(120, 20)
        Me.Txt_En_Cours_Num_ZPSO.Name = "Txt_En_Cours_Num_ZPSO"
        Me.Controls.Add(Me.Txt_En_Cours_Num_ZPSO)
        Me.Btn_Enregistrement_Params.Location = New System.Drawing.Point(12, 218)
        Me.Btn_Enregistrement_Params.Size = New System.Drawing.Size(200, 28)
        Me.Btn_Enregistrement_Params.Name = "Btn_Enregistrement_Params"
        Me.Btn_Enregistrement_Params.Text = "Enregistrer"
        Me.Controls.Add(Me.Btn_Enregistrement_Params)
        Me.Btn_Annuler.Location = New System.Drawing.Point(222, 218)
        Me.Btn_Annuler.Size = New System.Drawing.Size(200, 28)
        Me.Btn_Annuler.Name = "Btn_Annuler"
        Me.Btn_Annuler.Text = "Annuler"
        Me.Controls.Add(Me.Btn_Annuler)
        Me.Btn_Valeurs_Par_Defaut.Location = New System.Drawing.Point(12, 254)
        Me.Btn_Valeurs_Par_Defaut.Size = New System.Drawing.Size(200, 28)
        Me.Btn_Valeurs_Par_Defaut.Name = "Btn_Valeurs_Par_Defaut"
        Me.Btn_Valeurs_Par_Defaut.Text = "Valeurs par défaut"
        Me.Controls.Add(Me.Btn_Valeurs_Par_Defaut)
        Me.Btn_Enregistrement_ParamsDefaut.Location = New System.Drawing.Point(222, 254)
        Me.Btn_Enregistrement_ParamsDefaut.Size = New System.Drawing.Size(200, 28)
        Me.Btn_Enregistrement_ParamsDefaut.Name = "Btn_Enregistrement_ParamsDefaut"
        Me.Btn_Enregistrement_ParamsDefaut.Text = "Enregistrer les valeurs par défaut"
        Me.Controls.Add(Me.Btn_Enregistrement_ParamsDefaut)
        Me.ClientSize = New System.Drawing.Size(444, 298)
        Me.Name = "FrameNumerotation"
        Me.Text = "Numérotation"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Btn_Valeurs_Par_Defaut As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Enregistrement_Params As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Annuler As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Txt_Prefix_Num_Croquis As System.Windows.Forms.TextBox
    Friend WithEvents Txt_En_Cours_Num_Croquis As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Sufix_Num_Croquis As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Sufix_Num_Prelevements As System.Windows.Forms.TextBox
    Friend WithEvents Txt_En_Cours_Num_Prelevements As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Prefix_Num_Prelevements As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Sufix_Num_Photos As System.Windows.Forms.TextBox
    Friend WithEvents Txt_En_Cours_Num_Photos As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Prefix_Num_Photos As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Sufix_Num_MPSCA As System.Windows.Forms.TextBox
    Friend WithEvents Txt_En_Cours_Num_MPSCA As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Prefix_Num_MPSCA As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Prefixes As System.Windows.Forms.Label
    Friend WithEvents Lbl_Num_Cours As System.Windows.Forms.Label
    Friend WithEvents Lbl_Suffixex As System.Windows.Forms.Label
    Friend WithEvents Lbl_Num_Points_Croquis As System.Windows.Forms.Label
    Friend WithEvents VLabel1 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Num_Photos As System.Windows.Forms.Label
    Friend WithEvents Lbl_Num_MPSCA As System.Windows.Forms.Label
    Friend WithEvents Btn_Enregistrement_ParamsDefaut As VIBlend.WinForms.Controls.vButton
    Public WithEvents Chk_Missions_Plan_7 As System.Windows.Forms.CheckBox
    Public WithEvents Chk_Missions_Plan_6 As System.Windows.Forms.CheckBox
    Friend WithEvents VLabel2 As System.Windows.Forms.Label
    Public WithEvents Chk_photo_coder_sur_4chiffres As System.Windows.Forms.CheckBox
    Friend WithEvents VLabel3 As System.Windows.Forms.Label
    Friend WithEvents Txt_Sufix_Num_LaboPrelevements As System.Windows.Forms.TextBox
    Friend WithEvents Txt_En_Cours_Num_LaboPrelevements As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Prefix_Num_LaboPrelevements As System.Windows.Forms.TextBox
    Public WithEvents Chk_NP_Ouvrir_L_outil_de_prise_de_photo As System.Windows.Forms.CheckBox
    Friend WithEvents Lbl_Num_ZPSO As Label
    Friend WithEvents Txt_Sufix_Num_ZPSO As TextBox
    Friend WithEvents Txt_En_Cours_Num_ZPSO As TextBox
    Friend WithEvents Txt_Prefix_Num_ZPSO As TextBox
End Class
End Namespace
