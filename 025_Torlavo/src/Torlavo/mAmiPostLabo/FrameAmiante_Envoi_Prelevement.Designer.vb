Imports VIBlend.WinForms.Controls

Namespace Torlavo.mAmiPostLabo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrameAmiante_Envoi_Prelevement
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
    'Elle peut être modifiée en utilisant le Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrameAmiante_Envoi_Prelevement))
        Me.Cmb_API_Laboratoire = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Btn_Gestionlabo = New VIBlend.WinForms.Controls.vButton()
        Me.Lbl_delais_constates = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Chk_Commande_express = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtFonctionA = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TxtEmailA = New System.Windows.Forms.TextBox()
        Me.TxtTelA = New System.Windows.Forms.TextBox()
        Me.CmbCiviliteA = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.VLabel7 = New System.Windows.Forms.Label()
        Me.TxtNomA = New System.Windows.Forms.TextBox()
        Me.TxtNomPrenomA = New System.Windows.Forms.TextBox()
        Me.Btn_Transmettre = New VIBlend.WinForms.Controls.vButton()
        Me.Btn_Annuler = New VIBlend.WinForms.Controls.vButton()
        Me.Panel_utilisateur = New System.Windows.Forms.Panel()
        Me.PnlMsg_Wait = New System.Windows.Forms.Panel()
        Me.VTabControl1 = New VIBlend.WinForms.Controls.vTabControl()
        Me.VTabPage_Info = New VIBlend.WinForms.Controls.vTabPage()
        Me.VTabPage_Prelevements = New VIBlend.WinForms.Controls.vTabPage()
        Me.DTGV_Prelevements = New System.Windows.Forms.DataGridView()
        Me.DTGV_Prelevements_ClefComposant = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Prelevements_NumeroPV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Prelevements_Numero_Materiau = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Prelevements_Detail = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_Commentaire_commande = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Lbl_Reference = New System.Windows.Forms.Label()
        Me.Txt_num_commande = New System.Windows.Forms.TextBox()
        Me.Btn_Société = New VIBlend.WinForms.Controls.vButton()
        Me.Chk_Commande_mode_test = New System.Windows.Forms.CheckBox()
        Me.Btn_Gestionlabo_Actualiser = New VIBlend.WinForms.Controls.vButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_login_GestionAmiante = New System.Windows.Forms.TextBox()
        Me.txt_mdp_GestionAmiante = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Lbl_Notice_Solriria = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Txt_num_suiviPostal = New System.Windows.Forms.TextBox()
        Me.BLL_NomInstit = New System.Windows.Forms.TextBox()
        Me.BLL_code_TIC = New System.Windows.Forms.TextBox()
        Me.BLL_NominstitFS = New System.Windows.Forms.TextBox()
        Me.BLL_Email = New System.Windows.Forms.TextBox()
        Me.Panel_utilisateur.SuspendLayout()
        Me.VTabControl1.SuspendLayout()
        Me.VTabPage_Info.SurfaceArea.SuspendLayout()
        Me.VTabPage_Info.SuspendLayout()
        Me.VTabPage_Prelevements.SurfaceArea.SuspendLayout()
        Me.VTabPage_Prelevements.SuspendLayout()
        CType(Me.DTGV_Prelevements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Cmb_API_Laboratoire
        '
        Me.Cmb_API_Laboratoire.BackColor = System.Drawing.Color.White
        Me.Cmb_API_Laboratoire.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_API_Laboratoire.FormattingEnabled = True
        Me.Cmb_API_Laboratoire.Location = New System.Drawing.Point(122, 72)
        Me.Cmb_API_Laboratoire.Name = "Cmb_API_Laboratoire"
        Me.Cmb_API_Laboratoire.Size = New System.Drawing.Size(161, 24)
        Me.Cmb_API_Laboratoire.TabIndex = 215
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(12, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(92, 16)
        Me.Label3.TabIndex = 214
        Me.Label3.Text = "Laboratoire :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Btn_Gestionlabo
        '
        Me.Btn_Gestionlabo.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Gestionlabo.BackgroundImage = CType(resources.GetObject("Btn_Gestionlabo.BackgroundImage"), System.Drawing.Image)
        Me.Btn_Gestionlabo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Btn_Gestionlabo.ColorTable = VIBlend.Utilities.vColorTable.Common
        Me.Btn_Gestionlabo.CornerRadiusBottomLeft = 7
        Me.Btn_Gestionlabo.CornerRadiusBottomRight = 7
        Me.Btn_Gestionlabo.CornerRadiusTopLeft = 7
        Me.Btn_Gestionlabo.CornerRadiusTopRight = 7
        Me.Btn_Gestionlabo.DesignerCornerRadius = 5
        Me.Btn_Gestionlabo.DesignerSelectOnClick = True
        Me.Btn_Gestionlabo.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Gestionlabo.ForeColor = System.Drawing.Color.Black
        Me.Btn_Gestionlabo.GradientEndColor = System.Drawing.Color.Transparent
        Me.Btn_Gestionlabo.GradientStartColor = System.Drawing.Color.Transparent
        Me.Btn_Gestionlabo.ImageAlign = VIBlend.WinForms.Controls.vButton.vButtonImageAlignment.MiddleLeft
        Me.Btn_Gestionlabo.ImageAlignToText = True
        Me.Btn_Gestionlabo.ImageSize = New System.Drawing.Size(32, 32)
        Me.Btn_Gestionlabo.Location = New System.Drawing.Point(289, 66)
        Me.Btn_Gestionlabo.Name = "Btn_Gestionlabo"
        Me.Btn_Gestionlabo.ShowFocusBorders = False
        Me.Btn_Gestionlabo.Size = New System.Drawing.Size(100, 36)
        Me.Btn_Gestionlabo.SplitWidth = 32
        Me.Btn_Gestionlabo.TabIndex = 216
        Me.Btn_Gestionlabo.Text = "Gestion labo"
        Me.Btn_Gestionlabo.TextLocation = New System.Drawing.Point(45, 0)
        '
        'Lbl_delais_constates
        '
        Me.Lbl_delais_constates.AutoSize = True
        Me.Lbl_delais_constates.BackColor = System.Drawing.Color.MistyRose
        Me.Lbl_delais_constates.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_delais_constates.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_delais_constates.ForeColor = System.Drawing.Color.Black
        Me.Lbl_delais_constates.Location = New System.Drawing.Point(541, 61)
        Me.Lbl_delais_constates.Name = "Lbl_delais_constates"
        Me.Lbl_delais_constates.Size = New System.Drawing.Size(48, 18)
        Me.Lbl_delais_constates.TabIndex = 220
        Me.Lbl_delais_constates.Text = "1,1"
        Me.Lbl_delais_constates.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(23, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(481, 16)
        Me.Label2.TabIndex = 218
        Me.Label2.Text = "Délais de traitement actuel constaté de la part du laboratoire :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Chk_Commande_express
        '
        Me.Chk_Commande_express.AutoSize = True
        Me.Chk_Commande_express.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Chk_Commande_express.Cursor = System.Windows.Forms.Cursors.Default
        Me.Chk_Commande_express.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.Chk_Commande_express.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Chk_Commande_express.ForeColor = System.Drawing.Color.Black
        Me.Chk_Commande_express.Location = New System.Drawing.Point(7, 10)
        Me.Chk_Commande_express.Name = "Chk_Commande_express"
        Me.Chk_Commande_express.Size = New System.Drawing.Size(375, 20)
        Me.Chk_Commande_express.TabIndex = 228
        Me.Chk_Commande_express.Text = "Urgent / Sous 4 à 24h :"
        Me.Chk_Commande_express.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Chk_Commande_express.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.Chk_Commande_express.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Cursor = System.Windows.Forms.Cursors.No
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(22, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(200, 30)
        Me.Label4.TabIndex = 229
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtFonctionA
        '
        Me.TxtFonctionA.BackColor = System.Drawing.Color.White
        Me.TxtFonctionA.Font = New System.Drawing.Font("Verdana", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtFonctionA.ForeColor = System.Drawing.Color.Black
        Me.TxtFonctionA.Location = New System.Drawing.Point(110, 195)
        Me.TxtFonctionA.Name = "TxtFonctionA"
        Me.TxtFonctionA.Size = New System.Drawing.Size(329, 23)
        Me.TxtFonctionA.TabIndex = 249
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(21, 197)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(73, 16)
        Me.Label10.TabIndex = 244
        Me.Label10.Text = "Fonction"
        '
        'TxtEmailA
        '
        Me.TxtEmailA.BackColor = System.Drawing.Color.White
        Me.TxtEmailA.Font = New System.Drawing.Font("Verdana", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtEmailA.ForeColor = System.Drawing.Color.Black
        Me.TxtEmailA.Location = New System.Drawing.Point(110, 134)
        Me.TxtEmailA.Name = "TxtEmailA"
        Me.TxtEmailA.Size = New System.Drawing.Size(329, 23)
        Me.TxtEmailA.TabIndex = 248
        '
        'TxtTelA
        '
        Me.TxtTelA.BackColor = System.Drawing.Color.White
        Me.TxtTelA.Font = New System.Drawing.Font("Verdana", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTelA.ForeColor = System.Drawing.Color.Black
        Me.TxtTelA.Location = New System.Drawing.Point(110, 163)
        Me.TxtTelA.Name = "TxtTelA"
        Me.TxtTelA.Size = New System.Drawing.Size(329, 23)
        Me.TxtTelA.TabIndex = 247
        '
        'CmbCiviliteA
        '
        Me.CmbCiviliteA.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbCiviliteA.FormattingEnabled = True
        Me.CmbCiviliteA.Location = New System.Drawing.Point(228, 104)
        Me.CmbCiviliteA.Name = "CmbCiviliteA"
        Me.CmbCiviliteA.Size = New System.Drawing.Size(61, 24)
        Me.CmbCiviliteA.TabIndex = 254
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(21, 166)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(78, 16)
        Me.Label13.TabIndex = 256
        Me.Label13.Text = "Téléphone"
        '
        'VLabel7
        '
        Me.VLabel7.AutoSize = True
        Me.VLabel7.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VLabel7.ForeColor = System.Drawing.Color.White
        Me.VLabel7.Location = New System.Drawing.Point(21, 136)
        Me.VLabel7.Name = "VLabel7"
        Me.VLabel7.Size = New System.Drawing.Size(51, 16)
        Me.VLabel7.TabIndex = 238
        Me.VLabel7.Text = "E-mail"
        '
        'TxtNomA
        '
        Me.TxtNomA.BackColor = System.Drawing.Color.White
        Me.TxtNomA.Font = New System.Drawing.Font("Verdana", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNomA.ForeColor = System.Drawing.Color.Black
        Me.TxtNomA.Location = New System.Drawing.Point(292, 105)
        Me.TxtNomA.Name = "TxtNomA"
        Me.TxtNomA.Size = New System.Drawing.Size(147, 22)
        Me.TxtNomA.TabIndex = 237
        '
        'TxtNomPrenomA
        '
        Me.TxtNomPrenomA.BackColor = System.Drawing.Color.White
        Me.TxtNomPrenomA.Font = New System.Drawing.Font("Verdana", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNomPrenomA.ForeColor = System.Drawing.Color.Black
        Me.TxtNomPrenomA.Location = New System.Drawing.Point(196, 37)
        Me.TxtNomPrenomA.Name = "TxtNomPrenomA"
        Me.TxtNomPrenomA.Size = New System.Drawing.Size(243, 25)
        Me.TxtNomPrenomA.TabIndex = 236
        '
        'Btn_Transmettre
        '
        Me.Btn_Transmettre.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Transmettre.BackgroundImage = CType(resources.GetObject("Btn_Transmettre.BackgroundImage"), System.Drawing.Image)
        Me.Btn_Transmettre.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Btn_Transmettre.ColorTable = VIBlend.Utilities.vColorTable.Common
        Me.Btn_Transmettre.CornerRadiusBottomLeft = 7
        Me.Btn_Transmettre.CornerRadiusBottomRight = 7
        Me.Btn_Transmettre.CornerRadiusTopLeft = 7
        Me.Btn_Transmettre.CornerRadiusTopRight = 7
        Me.Btn_Transmettre.DesignerCornerRadius = 5
        Me.Btn_Transmettre.DesignerSelectOnClick = True
        Me.Btn_Transmettre.Font = New System.Drawing.Font("Tahoma", 13.375!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Transmettre.ForeColor = System.Drawing.Color.Black
        Me.Btn_Transmettre.GradientEndColor = System.Drawing.Color.Transparent
        Me.Btn_Transmettre.GradientStartColor = System.Drawing.Color.Transparent
        Me.Btn_Transmettre.ImageAlign = VIBlend.WinForms.Controls.vButton.vButtonImageAlignment.MiddleLeft
        Me.Btn_Transmettre.ImageAlignToText = True
        Me.Btn_Transmettre.ImageSize = New System.Drawing.Size(32, 32)
        Me.Btn_Transmettre.Location = New System.Drawing.Point(530, 486)
        Me.Btn_Transmettre.Name = "Btn_Transmettre"
        Me.Btn_Transmettre.ShowFocusBorders = False
        Me.Btn_Transmettre.Size = New System.Drawing.Size(230, 40)
        Me.Btn_Transmettre.SplitWidth = 32
        Me.Btn_Transmettre.TabIndex = 257
        Me.Btn_Transmettre.Text = "Transmettre"
        Me.Btn_Transmettre.TextLocation = New System.Drawing.Point(120, 0)
        '
        'Btn_Annuler
        '
        Me.Btn_Annuler.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Annuler.BackgroundImage = CType(resources.GetObject("Btn_Annuler.BackgroundImage"), System.Drawing.Image)
        Me.Btn_Annuler.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Btn_Annuler.ColorTable = VIBlend.Utilities.vColorTable.Common
        Me.Btn_Annuler.CornerRadiusBottomLeft = 7
        Me.Btn_Annuler.CornerRadiusBottomRight = 7
        Me.Btn_Annuler.CornerRadiusTopLeft = 7
        Me.Btn_Annuler.CornerRadiusTopRight = 7
        Me.Btn_Annuler.DesignerCornerRadius = 5
        Me.Btn_Annuler.DesignerSelectOnClick = True
        Me.Btn_Annuler.Font = New System.Drawing.Font("Tahoma", 13.375!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Annuler.ForeColor = System.Drawing.Color.Black
        Me.Btn_Annuler.GradientEndColor = System.Drawing.Color.Transparent
        Me.Btn_Annuler.GradientStartColor = System.Drawing.Color.Transparent
        Me.Btn_Annuler.ImageAlign = VIBlend.WinForms.Controls.vButton.vButtonImageAlignment.MiddleLeft
        Me.Btn_Annuler.ImageAlignToText = True
        Me.Btn_Annuler.ImageSize = New System.Drawing.Size(32, 32)
        Me.Btn_Annuler.Location = New System.Drawing.Point(530, 530)
        Me.Btn_Annuler.Name = "Btn_Annuler"
        Me.Btn_Annuler.ShowFocusBorders = False
        Me.Btn_Annuler.Size = New System.Drawing.Size(230, 40)
        Me.Btn_Annuler.SplitWidth = 32
        Me.Btn_Annuler.TabIndex = 258
        Me.Btn_Annuler.Text = "Annuler"
        Me.Btn_Annuler.TextLocation = New System.Drawing.Point(120, 0)
        '
        'Panel_utilisateur
        '
        Me.Panel_utilisateur.BackColor = System.Drawing.Color.FromArgb(CType(CType(93, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Panel_utilisateur.Controls.Add(Me.PnlMsg_Wait)
        Me.Panel_utilisateur.Controls.Add(Me.Label3)
        Me.Panel_utilisateur.Controls.Add(Me.Cmb_API_Laboratoire)
        Me.Panel_utilisateur.Controls.Add(Me.Btn_Gestionlabo)
        Me.Panel_utilisateur.Controls.Add(Me.Btn_Transmettre)
        Me.Panel_utilisateur.Controls.Add(Me.VTabControl1)
        Me.Panel_utilisateur.Controls.Add(Me.Btn_Société)
        Me.Panel_utilisateur.Controls.Add(Me.Btn_Annuler)
        Me.Panel_utilisateur.Location = New System.Drawing.Point(11, 10)
        Me.Panel_utilisateur.Name = "Panel_utilisateur"
        Me.Panel_utilisateur.Size = New System.Drawing.Size(770, 584)
        Me.Panel_utilisateur.TabIndex = 260
        '
        'PnlMsg_Wait
        '
        Me.PnlMsg_Wait.BackColor = System.Drawing.Color.Transparent
        Me.PnlMsg_Wait.BackgroundImage = CType(resources.GetObject("PnlMsg_Wait.BackgroundImage"), System.Drawing.Image)
        Me.PnlMsg_Wait.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PnlMsg_Wait.Location = New System.Drawing.Point(597, 0)
        Me.PnlMsg_Wait.Name = "PnlMsg_Wait"
        Me.PnlMsg_Wait.Size = New System.Drawing.Size(60, 61)
        Me.PnlMsg_Wait.TabIndex = 217
        '
        'VTabControl1
        '
        Me.VTabControl1.ActiveTabPage = Me.VTabPage_Info
        Me.VTabControl1.BorderOffset = New System.Drawing.Point(1, 1)
        Me.VTabControl1.ButtonsFont = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VTabControl1.ColorTable = VIBlend.Utilities.vTabControlColorTable.Recortex
        Me.VTabControl1.ElementOrientation = VIBlend.Utilities.vTabBarElementOrientation.HorizontalTopToBottom
        Me.VTabControl1.FullTextAlignment = System.Drawing.StringAlignment.Near
        Me.VTabControl1.Location = New System.Drawing.Point(3, 190)
        Me.VTabControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.VTabControl1.Name = "VTabControl1"
        Me.VTabControl1.Size = New System.Drawing.Size(752, 292)
        Me.VTabControl1.TabIndex = 261
        Me.VTabControl1.TabPages.Add(Me.VTabPage_Info)
        Me.VTabControl1.TabPages.Add(Me.VTabPage_Prelevements)
        '
        'VTabPage_Info
        '
        Me.VTabPage_Info.Active = True
        Me.VTabPage_Info.BorderOffset = New System.Drawing.Point(0, 1)
        '
        'VTabPage_Info.SurfaceArea
        '
        Me.VTabPage_Info.SurfaceArea.AllowDrop = False
        Me.VTabPage_Info.SurfaceArea.Controls.Add(Me.TxtNomPrenomA)
        Me.VTabPage_Info.SurfaceArea.Controls.Add(Me.CmbCiviliteA)
        Me.VTabPage_Info.SurfaceArea.Controls.Add(Me.TxtFonctionA)
        Me.VTabPage_Info.SurfaceArea.Controls.Add(Me.Label4)
        Me.VTabPage_Info.SurfaceArea.Controls.Add(Me.Chk_Commande_express)
        Me.VTabPage_Info.SurfaceArea.Controls.Add(Me.Label2)
        Me.VTabPage_Info.SurfaceArea.Controls.Add(Me.Lbl_delais_constates)
        Me.VTabPage_Info.SurfaceArea.Controls.Add(Me.Label10)
        Me.VTabPage_Info.SurfaceArea.Controls.Add(Me.TxtEmailA)
        Me.VTabPage_Info.SurfaceArea.Controls.Add(Me.TxtTelA)
        Me.VTabPage_Info.SurfaceArea.Controls.Add(Me.Label13)
        Me.VTabPage_Info.SurfaceArea.Controls.Add(Me.VLabel7)
        Me.VTabPage_Info.SurfaceArea.Controls.Add(Me.TxtNomA)
        Me.VTabPage_Info.SurfaceArea.Controls.Add(Me.BLL_NomInstit)
        Me.VTabPage_Info.SurfaceArea.Controls.Add(Me.BLL_code_TIC)
        Me.VTabPage_Info.SurfaceArea.Controls.Add(Me.BLL_NominstitFS)
        Me.VTabPage_Info.SurfaceArea.Controls.Add(Me.BLL_Email)
        Me.VTabPage_Info.SurfaceArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VTabPage_Info.Appearance.AllowTextOverride = True
        Me.VTabPage_Info.Appearance.ForeColor = System.Drawing.Color.White
        Me.VTabPage_Info.Appearance.ImageTextRelation = VIBlend.Utilities.vTabPageImageTextRelation.TextBeforeImage
        Me.VTabPage_Info.ButtonFont = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VTabPage_Info.ButtonForeColor = System.Drawing.Color.White
        Me.VTabPage_Info.ButtonText = "Prélèvement à envoyer :"
        Me.VTabPage_Info.Location = New System.Drawing.Point(0, 32)
        Me.VTabPage_Info.Name = "VTabPage_Info"
        Me.VTabPage_Info.Size = New System.Drawing.Size(752, 423)
        Me.VTabPage_Info.TabIndex = 0
        '
        'BLL_NomInstit
        '
        Me.BLL_NomInstit.Location = New System.Drawing.Point(450, 105)
        Me.BLL_NomInstit.Name = "BLL_NomInstit"
        Me.BLL_NomInstit.Size = New System.Drawing.Size(240, 20)
        '
        'BLL_code_TIC
        '
        Me.BLL_code_TIC.Location = New System.Drawing.Point(450, 134)
        Me.BLL_code_TIC.Name = "BLL_code_TIC"
        Me.BLL_code_TIC.Size = New System.Drawing.Size(240, 20)
        '
        'BLL_NominstitFS
        '
        Me.BLL_NominstitFS.Location = New System.Drawing.Point(450, 163)
        Me.BLL_NominstitFS.Name = "BLL_NominstitFS"
        Me.BLL_NominstitFS.Size = New System.Drawing.Size(240, 20)
        '
        'BLL_Email
        '
        Me.BLL_Email.Location = New System.Drawing.Point(450, 195)
        Me.BLL_Email.Name = "BLL_Email"
        Me.BLL_Email.Size = New System.Drawing.Size(240, 20)
        '
        'VTabPage_Prelevements
        '
        Me.VTabPage_Prelevements.BorderOffset = New System.Drawing.Point(0, 1)
        '
        'VTabPage_Prelevements.SurfaceArea
        '
        Me.VTabPage_Prelevements.SurfaceArea.AllowDrop = False
        Me.VTabPage_Prelevements.SurfaceArea.Controls.Add(Me.DTGV_Prelevements)
        Me.VTabPage_Prelevements.SurfaceArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VTabPage_Prelevements.Appearance.ForeColor = System.Drawing.Color.White
        Me.VTabPage_Prelevements.Appearance.ImageTextRelation = VIBlend.Utilities.vTabPageImageTextRelation.TextBeforeImage
        Me.VTabPage_Prelevements.ButtonFont = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VTabPage_Prelevements.ButtonForeColor = System.Drawing.Color.White
        Me.VTabPage_Prelevements.ButtonText = "Echantillons"
        Me.VTabPage_Prelevements.Location = New System.Drawing.Point(0, 32)
        Me.VTabPage_Prelevements.Name = "VTabPage_Prelevements"
        Me.VTabPage_Prelevements.Size = New System.Drawing.Size(752, 423)
        Me.VTabPage_Prelevements.TabIndex = 1
        '
        'DTGV_Prelevements
        '
        Me.DTGV_Prelevements.AllowUserToAddRows = False
        Me.DTGV_Prelevements.AllowUserToDeleteRows = False
        Me.DTGV_Prelevements.ColumnHeadersHeight = 30
        Me.DTGV_Prelevements.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DTGV_Prelevements_ClefComposant, Me.DTGV_Prelevements_NumeroPV, Me.DTGV_Prelevements_Numero_Materiau, Me.DTGV_Prelevements_Detail})
        Me.DTGV_Prelevements.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DTGV_Prelevements.EnableHeadersVisualStyles = False
        Me.DTGV_Prelevements.Location = New System.Drawing.Point(0, 0)
        Me.DTGV_Prelevements.Name = "DTGV_Prelevements"
        Me.DTGV_Prelevements.ReadOnly = True
        Me.DTGV_Prelevements.RowHeadersVisible = False
        Me.DTGV_Prelevements.RowHeadersWidth = 50
        Me.DTGV_Prelevements.RowTemplate.Height = 50
        Me.DTGV_Prelevements.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DTGV_Prelevements.Size = New System.Drawing.Size(752, 423)
        Me.DTGV_Prelevements.TabIndex = 0
        '
        'DTGV_Prelevements_ClefComposant
        '
        Me.DTGV_Prelevements_ClefComposant.HeaderText = "ClefComposant"
        Me.DTGV_Prelevements_ClefComposant.Name = "DTGV_Prelevements_ClefComposant"
        Me.DTGV_Prelevements_ClefComposant.ReadOnly = True
        Me.DTGV_Prelevements_ClefComposant.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DTGV_Prelevements_ClefComposant.Visible = False
        '
        'DTGV_Prelevements_NumeroPV
        '
        Me.DTGV_Prelevements_NumeroPV.HeaderText = "N°PV"
        Me.DTGV_Prelevements_NumeroPV.Name = "DTGV_Prelevements_NumeroPV"
        Me.DTGV_Prelevements_NumeroPV.ReadOnly = True
        Me.DTGV_Prelevements_NumeroPV.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DTGV_Prelevements_NumeroPV.Width = 110
        '
        'DTGV_Prelevements_Numero_Materiau
        '
        Me.DTGV_Prelevements_Numero_Materiau.HeaderText = "N°PL"
        Me.DTGV_Prelevements_Numero_Materiau.Name = "DTGV_Prelevements_Numero_Materiau"
        Me.DTGV_Prelevements_Numero_Materiau.ReadOnly = True
        Me.DTGV_Prelevements_Numero_Materiau.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DTGV_Prelevements_Numero_Materiau.Width = 110
        '
        'DTGV_Prelevements_Detail
        '
        Me.DTGV_Prelevements_Detail.HeaderText = "Détails :"
        Me.DTGV_Prelevements_Detail.Name = "DTGV_Prelevements_Detail"
        Me.DTGV_Prelevements_Detail.ReadOnly = True
        Me.DTGV_Prelevements_Detail.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Txt_Commentaire_commande
        '
        Me.Txt_Commentaire_commande.BackColor = System.Drawing.Color.White
        Me.Txt_Commentaire_commande.Font = New System.Drawing.Font("Verdana", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_Commentaire_commande.ForeColor = System.Drawing.Color.Black
        Me.Txt_Commentaire_commande.Location = New System.Drawing.Point(188, 496)
        Me.Txt_Commentaire_commande.Name = "Txt_Commentaire_commande"
        Me.Txt_Commentaire_commande.Size = New System.Drawing.Size(329, 23)
        Me.Txt_Commentaire_commande.TabIndex = 275
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(20, 499)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(82, 16)
        Me.Label5.TabIndex = 274
        Me.Label5.Text = "Commentaire"
        '
        'Lbl_Reference
        '
        Me.Lbl_Reference.AutoSize = True
        Me.Lbl_Reference.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Reference.ForeColor = System.Drawing.Color.White
        Me.Lbl_Reference.Location = New System.Drawing.Point(20, 554)
        Me.Lbl_Reference.Name = "Lbl_Reference"
        Me.Lbl_Reference.Size = New System.Drawing.Size(67, 16)
        Me.Lbl_Reference.TabIndex = 273
        Me.Lbl_Reference.Text = "N° Labo :"
        '
        'Txt_num_commande
        '
        Me.Txt_num_commande.BackColor = System.Drawing.Color.White
        Me.Txt_num_commande.Font = New System.Drawing.Font("Verdana", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_num_commande.ForeColor = System.Drawing.Color.Black
        Me.Txt_num_commande.Location = New System.Drawing.Point(188, 552)
        Me.Txt_num_commande.Name = "Txt_num_commande"
        Me.Txt_num_commande.Size = New System.Drawing.Size(329, 23)
        Me.Txt_num_commande.TabIndex = 276
        '
        'Btn_Société
        '
        Me.Btn_Société.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Société.BackgroundImage = CType(resources.GetObject("Btn_Société.BackgroundImage"), System.Drawing.Image)
        Me.Btn_Société.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Btn_Société.ColorTable = VIBlend.Utilities.vColorTable.Common
        Me.Btn_Société.CornerRadiusBottomLeft = 7
        Me.Btn_Société.CornerRadiusBottomRight = 7
        Me.Btn_Société.CornerRadiusTopLeft = 7
        Me.Btn_Société.CornerRadiusTopRight = 7
        Me.Btn_Société.DesignerCornerRadius = 5
        Me.Btn_Société.DesignerSelectOnClick = True
        Me.Btn_Société.Font = New System.Drawing.Font("Tahoma", 13.375!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Société.ForeColor = System.Drawing.Color.Black
        Me.Btn_Société.GradientEndColor = System.Drawing.Color.Transparent
        Me.Btn_Société.GradientStartColor = System.Drawing.Color.Transparent
        Me.Btn_Société.ImageAlign = VIBlend.WinForms.Controls.vButton.vButtonImageAlignment.MiddleLeft
        Me.Btn_Société.ImageAlignToText = True
        Me.Btn_Société.ImageSize = New System.Drawing.Size(32, 32)
        Me.Btn_Société.Location = New System.Drawing.Point(663, 0)
        Me.Btn_Société.Name = "Btn_Société"
        Me.Btn_Société.ShowFocusBorders = False
        Me.Btn_Société.Size = New System.Drawing.Size(100, 54)
        Me.Btn_Société.SplitWidth = 32
        Me.Btn_Société.TabIndex = 254
        Me.Btn_Société.Text = "Société"
        Me.Btn_Société.TextLocation = New System.Drawing.Point(130, 0)
        '
        'Chk_Commande_mode_test
        '
        Me.Chk_Commande_mode_test.AutoSize = True
        Me.Chk_Commande_mode_test.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Chk_Commande_mode_test.Location = New System.Drawing.Point(-5000, -5000)
        Me.Chk_Commande_mode_test.Name = "Chk_Commande_mode_test"
        Me.Chk_Commande_mode_test.Size = New System.Drawing.Size(16, 15)
        Me.Chk_Commande_mode_test.TabIndex = 256
        Me.Chk_Commande_mode_test.UseVisualStyleBackColor = True
        Me.Chk_Commande_mode_test.Visible = False
        '
        'Btn_Gestionlabo_Actualiser
        '
        Me.Btn_Gestionlabo_Actualiser.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Gestionlabo_Actualiser.BackgroundImage = CType(resources.GetObject("Btn_Gestionlabo_Actualiser.BackgroundImage"), System.Drawing.Image)
        Me.Btn_Gestionlabo_Actualiser.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Btn_Gestionlabo_Actualiser.ColorTable = VIBlend.Utilities.vColorTable.Common
        Me.Btn_Gestionlabo_Actualiser.CornerRadiusBottomLeft = 7
        Me.Btn_Gestionlabo_Actualiser.CornerRadiusBottomRight = 7
        Me.Btn_Gestionlabo_Actualiser.CornerRadiusTopLeft = 7
        Me.Btn_Gestionlabo_Actualiser.CornerRadiusTopRight = 7
        Me.Btn_Gestionlabo_Actualiser.DesignerCornerRadius = 5
        Me.Btn_Gestionlabo_Actualiser.DesignerSelectOnClick = True
        Me.Btn_Gestionlabo_Actualiser.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Gestionlabo_Actualiser.ForeColor = System.Drawing.Color.Black
        Me.Btn_Gestionlabo_Actualiser.GradientEndColor = System.Drawing.Color.Transparent
        Me.Btn_Gestionlabo_Actualiser.GradientStartColor = System.Drawing.Color.Transparent
        Me.Btn_Gestionlabo_Actualiser.ImageAlign = VIBlend.WinForms.Controls.vButton.vButtonImageAlignment.MiddleLeft
        Me.Btn_Gestionlabo_Actualiser.ImageAlignToText = True
        Me.Btn_Gestionlabo_Actualiser.ImageSize = New System.Drawing.Size(32, 32)
        Me.Btn_Gestionlabo_Actualiser.Location = New System.Drawing.Point(406, 70)
        Me.Btn_Gestionlabo_Actualiser.Name = "Btn_Gestionlabo_Actualiser"
        Me.Btn_Gestionlabo_Actualiser.ShowFocusBorders = False
        Me.Btn_Gestionlabo_Actualiser.Size = New System.Drawing.Size(90, 45)
        Me.Btn_Gestionlabo_Actualiser.SplitWidth = 32
        Me.Btn_Gestionlabo_Actualiser.TabIndex = 261
        Me.Btn_Gestionlabo_Actualiser.Text = "Actualiser"
        Me.Btn_Gestionlabo_Actualiser.TextLocation = New System.Drawing.Point(45, 0)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(20, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(267, 46)
        Me.Label1.TabIndex = 220
        Me.Label1.Text = "IMPORTANT :" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Une fois la commande effectuée, vous recevrez un e-mail de confirmatio" &
    "n." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Veuillez prévoir un délai entre 5 à 10min pour la réception de " &
    "l'e-mail."
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(510, 102)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(51, 16)
        Me.Label8.TabIndex = 269
        Me.Label8.Text = "E-mail"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(510, 128)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 16)
        Me.Label7.TabIndex = 270
        Me.Label7.Text = "Mot de Passe"
        '
        'txt_login_GestionAmiante
        '
        Me.txt_login_GestionAmiante.BackColor = System.Drawing.Color.White
        Me.txt_login_GestionAmiante.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_login_GestionAmiante.ForeColor = System.Drawing.Color.DimGray
        Me.txt_login_GestionAmiante.Location = New System.Drawing.Point(625, 102)
        Me.txt_login_GestionAmiante.Name = "txt_login_GestionAmiante"
        Me.txt_login_GestionAmiante.Size = New System.Drawing.Size(150, 19)
        Me.txt_login_GestionAmiante.TabIndex = 271
        '
        'txt_mdp_GestionAmiante
        '
        Me.txt_mdp_GestionAmiante.BackColor = System.Drawing.Color.White
        Me.txt_mdp_GestionAmiante.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_mdp_GestionAmiante.ForeColor = System.Drawing.Color.DimGray
        Me.txt_mdp_GestionAmiante.Location = New System.Drawing.Point(625, 128)
        Me.txt_mdp_GestionAmiante.Name = "txt_mdp_GestionAmiante"
        Me.txt_mdp_GestionAmiante.Size = New System.Drawing.Size(150, 19)
        Me.txt_mdp_GestionAmiante.TabIndex = 272
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(510, 76)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(107, 16)
        Me.Label9.TabIndex = 273
        Me.Label9.Text = "Login profil client"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(20, 125)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(331, 16)
        Me.Label11.TabIndex = 274
        Me.Label11.Text = "IMPORTANT : Notice pour le choix de la matrice des echantillons. "
        '
        'Lbl_Notice_Solriria
        '
        Me.Lbl_Notice_Solriria.AutoSize = True
        Me.Lbl_Notice_Solriria.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Lbl_Notice_Solriria.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Notice_Solriria.ForeColor = System.Drawing.Color.PowderBlue
        Me.Lbl_Notice_Solriria.Location = New System.Drawing.Point(20, 148)
        Me.Lbl_Notice_Solriria.Name = "Lbl_Notice_Solriria"
        Me.Lbl_Notice_Solriria.Size = New System.Drawing.Size(354, 16)
        Me.Lbl_Notice_Solriria.TabIndex = 275
        Me.Lbl_Notice_Solriria.Text = "Accéder à la notice des " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "codes matrices 'Endroit ho" &
    "mogène ou non homogène'"
        Me.Lbl_Notice_Solriria.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Timer1
        '
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(20, 527)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 16)
        Me.Label6.TabIndex = 277
        Me.Label6.Text = "Suivi Postal :"
        '
        'Txt_num_suiviPostal
        '
        Me.Txt_num_suiviPostal.BackColor = System.Drawing.Color.White
        Me.Txt_num_suiviPostal.Font = New System.Drawing.Font("Verdana", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_num_suiviPostal.ForeColor = System.Drawing.Color.Black
        Me.Txt_num_suiviPostal.Location = New System.Drawing.Point(188, 525)
        Me.Txt_num_suiviPostal.Name = "Txt_num_suiviPostal"
        Me.Txt_num_suiviPostal.Size = New System.Drawing.Size(329, 23)
        Me.Txt_num_suiviPostal.TabIndex = 278
        '
        'FrameAmiante_Envoi_Prelevement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(791, 605)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Txt_num_suiviPostal)
        Me.Controls.Add(Me.Lbl_Notice_Solriria)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txt_mdp_GestionAmiante)
        Me.Controls.Add(Me.txt_login_GestionAmiante)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Btn_Gestionlabo_Actualiser)
        Me.Controls.Add(Me.Chk_Commande_mode_test)
        Me.Controls.Add(Me.Txt_num_commande)
        Me.Controls.Add(Me.Lbl_Reference)
        Me.Controls.Add(Me.Txt_Commentaire_commande)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Panel_utilisateur)
        Me.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrameAmiante_Envoi_Prelevement"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Veuillez choisir votre laboratoire :"
        Me.Panel_utilisateur.ResumeLayout(False)
        Me.VTabControl1.ResumeLayout(False)
        Me.VTabPage_Info.SurfaceArea.ResumeLayout(False)
        Me.VTabPage_Info.SurfaceArea.PerformLayout()
        Me.VTabPage_Info.ResumeLayout(False)
        Me.VTabPage_Prelevements.SurfaceArea.ResumeLayout(False)
        Me.VTabPage_Prelevements.ResumeLayout(False)
        CType(Me.DTGV_Prelevements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cmb_API_Laboratoire As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Btn_Gestionlabo As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Lbl_delais_constates As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Chk_Commande_express As CheckBox
    Friend WithEvents Label4 As Label
    Friend WithEvents TxtFonctionA As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents TxtEmailA As TextBox
    Friend WithEvents TxtTelA As TextBox
    Friend WithEvents CmbCiviliteA As ComboBox
    Friend WithEvents Label13 As Label
    Friend WithEvents VLabel7 As Label
    Friend WithEvents TxtNomA As TextBox
    Friend WithEvents TxtNomPrenomA As TextBox
    Friend WithEvents Btn_Transmettre As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Annuler As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Panel_utilisateur As Panel
    Public WithEvents PnlMsg_Wait As Panel
    Friend WithEvents VTabControl1 As VIBlend.WinForms.Controls.vTabControl
    Friend WithEvents VTabPage_Info As VIBlend.WinForms.Controls.vTabPage
    Friend WithEvents VTabPage_Prelevements As VIBlend.WinForms.Controls.vTabPage
    Friend WithEvents DTGV_Prelevements As DataGridView
    Friend WithEvents DTGV_Prelevements_ClefComposant As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Prelevements_NumeroPV As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Prelevements_Numero_Materiau As DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Prelevements_Detail As DataGridViewTextBoxColumn
    Friend WithEvents Txt_Commentaire_commande As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Lbl_Reference As Label
    Friend WithEvents Txt_num_commande As TextBox
    Friend WithEvents Btn_Société As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Chk_Commande_mode_test As CheckBox
    Friend WithEvents Btn_Gestionlabo_Actualiser As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Label1 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents txt_login_GestionAmiante As TextBox
    Friend WithEvents txt_mdp_GestionAmiante As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Lbl_Notice_Solriria As Label
    Friend WithEvents Timer1 As Timer
    Friend WithEvents Label6 As Label
    Friend WithEvents Txt_num_suiviPostal As TextBox
    Friend WithEvents BLL_NomInstit As TextBox
    Friend WithEvents BLL_code_TIC As TextBox
    Friend WithEvents BLL_NominstitFS As TextBox
    Friend WithEvents BLL_Email As TextBox
End Class
End Namespace
