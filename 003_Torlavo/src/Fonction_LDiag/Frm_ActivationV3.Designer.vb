Namespace Fonction_LDiag
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_ActivationV3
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
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.PictureBoxLogo = New System.Windows.Forms.PictureBox
        Me.Lbl_Evaluation_tittre_ligiciel = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextSerie1 = New System.Windows.Forms.TextBox
        Me.TextSerie2 = New System.Windows.Forms.TextBox
        Me.TextSerie3 = New System.Windows.Forms.TextBox
        Me.TextSerie4 = New System.Windows.Forms.TextBox
        Me.TextSerie5 = New System.Windows.Forms.TextBox
        Me.btn_chercher_serie = New VIBlend.WinForms.Controls.vButton
        Me.pic_num_serie_valide = New System.Windows.Forms.PictureBox
        Me.TextDescription = New System.Windows.Forms.TextBox
        Me.btn_continuer = New VIBlend.WinForms.Controls.vButton
        Me.LinkLabel_commander = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'Panel1: title band; Panel2: the serial number and its description
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Size = New System.Drawing.Size(520, 50)
        Me.PictureBoxLogo.Location = New System.Drawing.Point(8, 8)
        Me.PictureBoxLogo.Size = New System.Drawing.Size(34, 34)
        Me.Lbl_Evaluation_tittre_ligiciel.Location = New System.Drawing.Point(50, 16)
        Me.Lbl_Evaluation_tittre_ligiciel.Size = New System.Drawing.Size(400, 20)
        Me.Lbl_Evaluation_tittre_ligiciel.Text = "Activation du logiciel"
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.PictureBoxLogo, Me.Lbl_Evaluation_tittre_ligiciel})
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(12, 12)
        Me.Label2.Size = New System.Drawing.Size(480, 20)
        Me.Label2.Text = "Numéro de série"
        Me.TextSerie1.Location = New System.Drawing.Point(12, 36)
        Me.TextSerie2.Location = New System.Drawing.Point(82, 36)
        Me.TextSerie3.Location = New System.Drawing.Point(152, 36)
        Me.TextSerie4.Location = New System.Drawing.Point(222, 36)
        Me.TextSerie5.Location = New System.Drawing.Point(292, 36)
        For Each TextSerie As System.Windows.Forms.TextBox In {Me.TextSerie1, Me.TextSerie2, Me.TextSerie3, Me.TextSerie4, Me.TextSerie5}
            TextSerie.Size = New System.Drawing.Size(60, 20)
            TextSerie.MaxLength = 4
        Next
        Me.btn_chercher_serie.Location = New System.Drawing.Point(362, 34)
        Me.btn_chercher_serie.Size = New System.Drawing.Size(110, 24)
        Me.btn_chercher_serie.Text = "Rechercher"
        Me.pic_num_serie_valide.Location = New System.Drawing.Point(478, 36)
        Me.pic_num_serie_valide.Size = New System.Drawing.Size(20, 20)
        Me.pic_num_serie_valide.Visible = False
        Me.Label3.Location = New System.Drawing.Point(12, 66)
        Me.Label3.Size = New System.Drawing.Size(480, 20)
        Me.Label3.Text = "Licence"
        Me.TextDescription.Location = New System.Drawing.Point(12, 90)
        Me.TextDescription.Multiline = True
        Me.TextDescription.ReadOnly = True
        Me.TextDescription.Size = New System.Drawing.Size(486, 60)
        Me.Label4.Location = New System.Drawing.Point(12, 160)
        Me.Label4.Size = New System.Drawing.Size(300, 20)
        Me.Label1.Location = New System.Drawing.Point(12, 184)
        Me.Label1.Size = New System.Drawing.Size(300, 20)
        Me.LinkLabel_commander.Location = New System.Drawing.Point(12, 208)
        Me.LinkLabel_commander.Size = New System.Drawing.Size(300, 20)
        Me.LinkLabel_commander.Text = "Commander une licence"
        Me.btn_continuer.Location = New System.Drawing.Point(388, 200)
        Me.btn_continuer.Size = New System.Drawing.Size(110, 28)
        Me.btn_continuer.Text = "Continuer"
        Me.btn_continuer.Enabled = False
        Me.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label2, Me.TextSerie1, Me.TextSerie2, Me.TextSerie3, Me.TextSerie4, Me.TextSerie5, Me.btn_chercher_serie, Me.pic_num_serie_valide, Me.Label3, Me.TextDescription, Me.Label4, Me.Label1, Me.LinkLabel_commander, Me.btn_continuer})
        '
        'Frm_ActivationV3
        '
        Me.ClientSize = New System.Drawing.Size(520, 300)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "Formulaire_Activation"
        Me.Text = "Activation"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents TextSerie1 As TextBox
    Friend WithEvents btn_chercher_serie As VIBlend.WinForms.Controls.vButton
    Friend WithEvents TextDescription As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents btn_continuer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents TextSerie2 As TextBox
    Friend WithEvents TextSerie3 As TextBox
    Friend WithEvents TextSerie4 As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Lbl_Evaluation_tittre_ligiciel As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents PictureBoxLogo As PictureBox
    Friend WithEvents pic_num_serie_valide As PictureBox
    Friend WithEvents LinkLabel_commander As LinkLabel
    Friend WithEvents TextSerie5 As TextBox
    Friend WithEvents Label1 As Label
End Class
End Namespace
