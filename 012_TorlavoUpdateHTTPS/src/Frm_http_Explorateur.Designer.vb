<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_http_Explorateur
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_http_Explorateur))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.LlConnectError = New System.Windows.Forms.Label()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.StatusTextGauche1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusTextGauche2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusTextGauche3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusTextGauche4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusTextDroite1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ButtonEffacerSelection = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonEffacerTout = New System.Windows.Forms.Button()
        Me.ButtonOptions = New System.Windows.Forms.Button()
        Me.LlConnectSuccess = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Columnaccesrapide = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Columnrep = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.DTGV_Acces_rapides = New System.Windows.Forms.DataGridView()
        Me.DTGV_Fichiers = New System.Windows.Forms.DataGridView()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.txt_mdp = New System.Windows.Forms.TextBox()
        Me.txt_login = New System.Windows.Forms.TextBox()
        Me.txt_serveur = New System.Windows.Forms.TextBox()
        Me.ProgressBar = New VIBlend.WinForms.Controls.vProgressBar()
        Me.Timer_CmDLL = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_Upload = New System.Windows.Forms.Timer(Me.components)
        Me.DTGV_UPL = New System.Windows.Forms.DataGridView()
        Me.DTGV_UPL_icone = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DTGV_UPL_Dossier = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_UPL_Taille = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColIcone = New System.Windows.Forms.DataGridViewImageColumn()
        Me.ColNom = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColChemin = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Coltype = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColTaille = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDateModif = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Fichiers_Download = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DTGV_Fichiers_delete = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOptions = New System.Windows.Forms.DataGridViewImageColumn()
        Me.StatusStrip.SuspendLayout()
        CType(Me.DTGV_Acces_rapides, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DTGV_Fichiers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DTGV_UPL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LlConnectError
        '
        Me.LlConnectError.BackColor = System.Drawing.Color.Transparent
        Me.LlConnectError.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LlConnectError.ForeColor = System.Drawing.Color.Maroon
        Me.LlConnectError.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.LlConnectError.Location = New System.Drawing.Point(237, 87)
        Me.LlConnectError.Name = "LlConnectError"
        Me.LlConnectError.Size = New System.Drawing.Size(776, 38)
        Me.LlConnectError.TabIndex = 20
        Me.LlConnectError.Text = "Error"
        Me.LlConnectError.Visible = False
        '
        'StatusStrip
        '
        Me.StatusStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusTextGauche1, Me.StatusTextGauche2, Me.StatusTextGauche3, Me.StatusTextGauche4, Me.StatusTextDroite1})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 513)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(704, 22)
        Me.StatusStrip.SizingGrip = False
        Me.StatusStrip.TabIndex = 0
        Me.StatusStrip.Text = "Status Bar"
        '
        'StatusTextGauche1
        '
        Me.StatusTextGauche1.AutoToolTip = True
        Me.StatusTextGauche1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusTextGauche1.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.StatusTextGauche1.ForeColor = System.Drawing.Color.Black
        Me.StatusTextGauche1.Name = "StatusTextGauche1"
        Me.StatusTextGauche1.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.StatusTextGauche1.Size = New System.Drawing.Size(118, 17)
        Me.StatusTextGauche1.Text = "StatusTextGauche1"
        '
        'StatusTextGauche2
        '
        Me.StatusTextGauche2.AutoToolTip = True
        Me.StatusTextGauche2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusTextGauche2.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.StatusTextGauche2.ForeColor = System.Drawing.Color.Black
        Me.StatusTextGauche2.Name = "StatusTextGauche2"
        Me.StatusTextGauche2.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.StatusTextGauche2.Size = New System.Drawing.Size(118, 17)
        Me.StatusTextGauche2.Text = "StatusTextGauche2"
        '
        'StatusTextGauche3
        '
        Me.StatusTextGauche3.AutoToolTip = True
        Me.StatusTextGauche3.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusTextGauche3.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.StatusTextGauche3.ForeColor = System.Drawing.Color.Black
        Me.StatusTextGauche3.Name = "StatusTextGauche3"
        Me.StatusTextGauche3.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.StatusTextGauche3.Size = New System.Drawing.Size(118, 17)
        Me.StatusTextGauche3.Text = "StatusTextGauche3"
        '
        'StatusTextGauche4
        '
        Me.StatusTextGauche4.AutoToolTip = True
        Me.StatusTextGauche4.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusTextGauche4.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.StatusTextGauche4.ForeColor = System.Drawing.Color.Black
        Me.StatusTextGauche4.Name = "StatusTextGauche4"
        Me.StatusTextGauche4.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.StatusTextGauche4.Size = New System.Drawing.Size(118, 17)
        Me.StatusTextGauche4.Text = "StatusTextGauche4"
        '
        'StatusTextDroite1
        '
        Me.StatusTextDroite1.AutoToolTip = True
        Me.StatusTextDroite1.Spring = True
        Me.StatusTextDroite1.Text = "StatusTextDroite1"
        Me.StatusTextDroite1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonEffacerSelection
        '
        Me.ButtonEffacerSelection.AccessibleName = "ButtonEffacerSelection"
        Me.ButtonEffacerSelection.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonEffacerSelection.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ButtonEffacerSelection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonEffacerSelection.Image = Global.Torlavo.UpdateHTTPS.My.Resources.Resources.ButtonNonCoche
        Me.ButtonEffacerSelection.Location = New System.Drawing.Point(504, 2)
        Me.ButtonEffacerSelection.Name = "ButtonEffacerSelection"
        Me.ButtonEffacerSelection.Size = New System.Drawing.Size(44, 44)
        Me.ButtonEffacerSelection.TabIndex = 62
        Me.ToolTip.SetToolTip(Me.ButtonEffacerSelection, "Bouton pour effacer les choix")
        Me.ButtonEffacerSelection.UseVisualStyleBackColor = True
        '
        'ToolTip
        '
        Me.ToolTip.AutoPopDelay = 5000
        Me.ToolTip.InitialDelay = 500
        '
        'ButtonEffacerTout
        '
        Me.ButtonEffacerTout.AccessibleName = "ButtonEffacerTout"
        Me.ButtonEffacerTout.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonEffacerTout.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ButtonEffacerTout.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonEffacerTout.Image = Global.Torlavo.UpdateHTTPS.My.Resources.Resources.ButtonNonDecochertout
        Me.ButtonEffacerTout.Location = New System.Drawing.Point(554, 2)
        Me.ButtonEffacerTout.Name = "ButtonEffacerTout"
        Me.ButtonEffacerTout.Size = New System.Drawing.Size(44, 44)
        Me.ButtonEffacerTout.TabIndex = 63
        Me.ToolTip.SetToolTip(Me.ButtonEffacerTout, "Bouton pour effacer tous les choix")
        Me.ButtonEffacerTout.UseVisualStyleBackColor = True
        '
        'ButtonOptions
        '
        Me.ButtonOptions.AccessibleName = "ButtonOptions"
        Me.ButtonOptions.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonOptions.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ButtonOptions.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOptions.Location = New System.Drawing.Point(653, 2)
        Me.ButtonOptions.Name = "ButtonOptions"
        Me.ButtonOptions.Size = New System.Drawing.Size(44, 44)
        Me.ButtonOptions.TabIndex = 70
        Me.ToolTip.SetToolTip(Me.ButtonOptions, "Bouton pour afficher les options")
        Me.ButtonOptions.UseVisualStyleBackColor = True
        '
        'LlConnectSuccess
        '
        Me.LlConnectSuccess.BackColor = System.Drawing.Color.Transparent
        Me.LlConnectSuccess.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LlConnectSuccess.ForeColor = System.Drawing.Color.ForestGreen
        Me.LlConnectSuccess.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.LlConnectSuccess.Location = New System.Drawing.Point(237, 87)
        Me.LlConnectSuccess.Name = "LlConnectSuccess"
        Me.LlConnectSuccess.Size = New System.Drawing.Size(776, 38)
        Me.LlConnectSuccess.TabIndex = 72
        Me.LlConnectSuccess.Text = "Connexion réussie"
        '
        'Button2
        '
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button2.Image = Global.Torlavo.UpdateHTTPS.My.Resources.Resources.Refresh20
        Me.Button2.Location = New System.Drawing.Point(694, 157)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(49, 28)
        Me.Button2.TabIndex = 21
        Me.ToolTip.SetToolTip(Me.Button2, "Bouton pour remonter au dossier parent")
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button1.Image = Global.Torlavo.UpdateHTTPS.My.Resources.Resources.Refresh20
        Me.Button1.Location = New System.Drawing.Point(1012, 87)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(259, 32)
        Me.Button1.TabIndex = 8
        Me.ToolTip.SetToolTip(Me.Button1, "Bouton pour rafraichir")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(699, 129)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 19)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Go to"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(1112, 71)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 13)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "File in current folder"
        '
        'Columnaccesrapide
        '
        Me.Columnaccesrapide.HeaderText = "Raccourci"
        Me.Columnaccesrapide.Name = "Columnaccesrapide"
        Me.Columnaccesrapide.ReadOnly = True
        Me.Columnaccesrapide.Width = 200
        '
        'Columnrep
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Underline)
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Blue
        Me.Columnrep.DefaultCellStyle = DataGridViewCellStyle1
        Me.Columnrep.HeaderText = "path"
        Me.Columnrep.Name = "Columnrep"
        Me.Columnrep.ReadOnly = True
        Me.Columnrep.Width = 200
        '
        'Button4
        '
        Me.Button4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button4.Image = Global.Torlavo.UpdateHTTPS.My.Resources.Resources.Refresh20
        Me.Button4.Location = New System.Drawing.Point(332, 124)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(34, 28)
        Me.Button4.TabIndex = 64
        Me.ToolTip.SetToolTip(Me.Button4, "Bouton pour rafraichir le dossier")
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(1013, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(91, 13)
        Me.Label3.TabIndex = 75
        Me.Label3.Text = "Current Directory"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(14, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 13)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "Access rapide"
        '
        'DTGV_Acces_rapides
        '
        Me.DTGV_Acces_rapides.AccessibleName = "DTGV_Acces_rapides"
        Me.DTGV_Acces_rapides.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.DTGV_Acces_rapides.AllowDrop = True
        Me.DTGV_Acces_rapides.AllowUserToAddRows = False
        Me.DTGV_Acces_rapides.AllowUserToDeleteRows = False
        Me.DTGV_Acces_rapides.AllowUserToResizeRows = False
        Me.DTGV_Acces_rapides.BackgroundColor = System.Drawing.SystemColors.ButtonFace
        Me.DTGV_Acces_rapides.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DTGV_Acces_rapides.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.DTGV_Acces_rapides.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Custom
        Me.DTGV_Acces_rapides.ColumnHeadersHeight = 34
        Me.DTGV_Acces_rapides.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DTGV_Acces_rapides.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Columnaccesrapide, Me.Columnrep})
        Me.DTGV_Acces_rapides.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DTGV_Acces_rapides.DefaultCellStyle = DataGridViewCellStyle7
        Me.DTGV_Acces_rapides.EnableHeadersVisualStyles = False
        Me.DTGV_Acces_rapides.GridColor = System.Drawing.Color.White
        Me.DTGV_Acces_rapides.Location = New System.Drawing.Point(12, 32)
        Me.DTGV_Acces_rapides.Name = "DTGV_Acces_rapides"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DTGV_Acces_rapides.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.DTGV_Acces_rapides.RowHeadersWidth = 51
        Me.DTGV_Acces_rapides.Size = New System.Drawing.Size(372, 111)
        Me.DTGV_Acces_rapides.TabIndex = 34
        '
        'DTGV_Fichiers
        '
        Me.DTGV_Fichiers.AccessibleName = "DTGV_Fichiers"
        Me.DTGV_Fichiers.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.DTGV_Fichiers.AllowDrop = True
        Me.DTGV_Fichiers.AllowUserToAddRows = False
        Me.DTGV_Fichiers.AllowUserToDeleteRows = False
        Me.DTGV_Fichiers.AllowUserToOrderColumns = True
        Me.DTGV_Fichiers.AllowUserToResizeColumns = False
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DTGV_Fichiers.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DTGV_Fichiers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DTGV_Fichiers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColIcone, Me.ColNom, Me.ColChemin, Me.Coltype, Me.ColTaille, Me.ColDateModif, Me.DTGV_Fichiers_Download, Me.DTGV_Fichiers_delete, Me.ColOptions})
        Me.DTGV_Fichiers.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DTGV_Fichiers.Location = New System.Drawing.Point(12, 213)
        Me.DTGV_Fichiers.Name = "DTGV_Fichiers"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DTGV_Fichiers.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DTGV_Fichiers.RowHeadersWidth = 51
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.DTGV_Fichiers.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.DTGV_Fichiers.Size = New System.Drawing.Size(940, 291)
        Me.DTGV_Fichiers.TabIndex = 33
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(1120, 32)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(152, 20)
        Me.TextBox3.TabIndex = 40
        '
        'txt_mdp
        '
        Me.txt_mdp.Location = New System.Drawing.Point(12, 122)
        Me.txt_mdp.Name = "txt_mdp"
        Me.txt_mdp.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_mdp.Size = New System.Drawing.Size(314, 20)
        Me.txt_mdp.TabIndex = 10
        '
        'txt_login
        '
        Me.txt_login.Location = New System.Drawing.Point(244, 90)
        Me.txt_login.Name = "txt_login"
        Me.txt_login.Size = New System.Drawing.Size(93, 20)
        Me.txt_login.TabIndex = 4
        '
        'txt_serveur
        '
        Me.txt_serveur.Location = New System.Drawing.Point(10, 90)
        Me.txt_serveur.Name = "txt_serveur"
        Me.txt_serveur.Size = New System.Drawing.Size(229, 20)
        Me.txt_serveur.TabIndex = 2
        '
        'ProgressBar
        '
        Me.ProgressBar.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ProgressBar.CausesValidation = False
        Me.ProgressBar.ControlTextEffect = VIBlend.WinForms.Controls.vControlTextEffect.None
        Me.ProgressBar.EnableVisualStyles = True
        Me.ProgressBar.Location = New System.Drawing.Point(717, 161)
        Me.ProgressBar.LookAndFeel.UseDefaultLookAndFeel = False
        Me.ProgressBar.LookAndFeel.VIBlendTheme = VIBlend.Theme.VIBlendTheme.VisualStudio2010Blue
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(235, 24)
        Me.ProgressBar.TabIndex = 73
        '
        'Timer_CmDLL
        '
        Me.Timer_CmDLL.Enabled = True
        Me.Timer_CmDLL.Interval = 200
        '
        'Timer_Upload
        '
        Me.Timer_Upload.Enabled = True
        Me.Timer_Upload.Interval = 200
        '
        'DTGV_UPL
        '
        Me.DTGV_UPL.AccessibleName = "DTGV_UPL"
        Me.DTGV_UPL.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.DTGV_UPL.AllowUserToAddRows = False
        Me.DTGV_UPL.AllowUserToDeleteRows = False
        Me.DTGV_UPL.AllowUserToOrderColumns = True
        Me.DTGV_UPL.AllowUserToResizeColumns = False
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DTGV_UPL.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DTGV_UPL.ColumnHeadersHeight = 25
        Me.DTGV_UPL.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DTGV_UPL.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DTGV_UPL_icone, Me.DTGV_UPL_Dossier, Me.DTGV_UPL_Taille})
        Me.DTGV_UPL.Location = New System.Drawing.Point(12, 68)
        Me.DTGV_UPL.Name = "DTGV_UPL"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DTGV_UPL.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DTGV_UPL.RowHeadersWidth = 51
        Me.DTGV_UPL.Size = New System.Drawing.Size(940, 77)
        Me.DTGV_UPL.TabIndex = 76
        '
        'DTGV_UPL_icone
        '
        Me.DTGV_UPL_icone.HeaderText = ""
        Me.DTGV_UPL_icone.Name = "DTGV_UPL_icone"
        Me.DTGV_UPL_icone.ReadOnly = True
        Me.DTGV_UPL_icone.Width = 50
        '
        'DTGV_UPL_Dossier
        '
        Me.DTGV_UPL_Dossier.FillWeight = 300.0!
        Me.DTGV_UPL_Dossier.HeaderText = "Folder path"
        Me.DTGV_UPL_Dossier.Name = "DTGV_UPL_Dossier"
        Me.DTGV_UPL_Dossier.ReadOnly = True
        Me.DTGV_UPL_Dossier.Width = 300
        '
        'DTGV_UPL_Taille
        '
        Me.DTGV_UPL_Taille.FillWeight = 150.0!
        Me.DTGV_UPL_Taille.HeaderText = "Size"
        Me.DTGV_UPL_Taille.Name = "DTGV_UPL_Taille"
        Me.DTGV_UPL_Taille.ReadOnly = True
        Me.DTGV_UPL_Taille.Width = 150
        '
        'ColIcone
        '
        Me.ColIcone.HeaderText = ""
        Me.ColIcone.Name = "ColIcone"
        Me.ColIcone.ReadOnly = True
        Me.ColIcone.Width = 50
        '
        'ColNom
        '
        Me.ColNom.FillWeight = 300.0!
        Me.ColNom.HeaderText = "Name"
        Me.ColNom.Name = "ColNom"
        Me.ColNom.ReadOnly = True
        Me.ColNom.Width = 300
        '
        'ColChemin
        '
        Me.ColChemin.FillWeight = 150.0!
        Me.ColChemin.HeaderText = "Folder path"
        Me.ColChemin.Name = "ColChemin"
        Me.ColChemin.ReadOnly = True
        Me.ColChemin.Width = 150
        '
        'Coltype
        '
        Me.Coltype.FillWeight = 150.0!
        Me.Coltype.HeaderText = "Type"
        Me.Coltype.Name = "Coltype"
        Me.Coltype.ReadOnly = True
        Me.Coltype.Width = 150
        '
        'ColTaille
        '
        Me.ColTaille.FillWeight = 150.0!
        Me.ColTaille.HeaderText = "Size"
        Me.ColTaille.Name = "ColTaille"
        Me.ColTaille.ReadOnly = True
        Me.ColTaille.Width = 150
        '
        'ColDateModif
        '
        Me.ColDateModif.FillWeight = 300.0!
        Me.ColDateModif.HeaderText = "Last modification"
        Me.ColDateModif.Name = "ColDateModif"
        Me.ColDateModif.ReadOnly = True
        Me.ColDateModif.Width = 300
        '
        'DTGV_Fichiers_Download
        '
        Me.DTGV_Fichiers_Download.FillWeight = 150.0!
        Me.DTGV_Fichiers_Download.HeaderText = "Download"
        Me.DTGV_Fichiers_Download.Name = "DTGV_Fichiers_Download"
        Me.DTGV_Fichiers_Download.ReadOnly = True
        Me.DTGV_Fichiers_Download.Width = 120
        '
        'DTGV_Fichiers_delete
        '
        Me.DTGV_Fichiers_delete.FillWeight = 150.0!
        Me.DTGV_Fichiers_delete.HeaderText = "Delete"
        Me.DTGV_Fichiers_delete.Name = "DTGV_Fichiers_delete"
        Me.DTGV_Fichiers_delete.ReadOnly = True
        Me.DTGV_Fichiers_delete.Width = 120
        '
        'ColOptions
        '
        Me.ColOptions.HeaderText = "Options"
        Me.ColOptions.Name = "DTGV_Fichiers_Options"
        Me.ColOptions.ReadOnly = True
        Me.ColOptions.Width = 150
        '
        'Frm_http_Explorateur
        '
        Me.AccessibleName = "Frm_http_explorateur"
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.Client
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(704, 535)
        Me.Controls.Add(Me.DTGV_UPL)
        Me.Controls.Add(Me.ButtonOptions)
        Me.Controls.Add(Me.LlConnectSuccess)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.LlConnectError)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.ButtonEffacerTout)
        Me.Controls.Add(Me.ButtonEffacerSelection)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.DTGV_Acces_rapides)
        Me.Controls.Add(Me.DTGV_Fichiers)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.txt_mdp)
        Me.Controls.Add(Me.txt_login)
        Me.Controls.Add(Me.txt_serveur)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Frm_http_Explorateur"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        CType(Me.DTGV_Acces_rapides, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DTGV_Fichiers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DTGV_UPL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents LlConnectError As System.Windows.Forms.Label
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Public WithEvents StatusTextGauche1 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents StatusTextGauche2 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents StatusTextGauche3 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents StatusTextGauche4 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents StatusTextDroite1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ButtonEffacerSelection As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonEffacerTout As System.Windows.Forms.Button
    Friend WithEvents ButtonOptions As System.Windows.Forms.Button
    Public WithEvents LlConnectSuccess As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Columnaccesrapide As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Columnrep As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents DTGV_Acces_rapides As System.Windows.Forms.DataGridView
    Public WithEvents DTGV_Fichiers As System.Windows.Forms.DataGridView
    Public WithEvents TextBox3 As System.Windows.Forms.TextBox
    Public WithEvents txt_mdp As System.Windows.Forms.TextBox
    Public WithEvents txt_login As System.Windows.Forms.TextBox
    Public WithEvents txt_serveur As System.Windows.Forms.TextBox
    Public WithEvents ProgressBar As VIBlend.WinForms.Controls.vProgressBar
    Friend WithEvents Timer_CmDLL As System.Windows.Forms.Timer
    Friend WithEvents Timer_Upload As System.Windows.Forms.Timer
    Public WithEvents DTGV_UPL As System.Windows.Forms.DataGridView
    Friend WithEvents DTGV_UPL_icone As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents DTGV_UPL_Dossier As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DTGV_UPL_Taille As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColIcone As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents ColNom As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColChemin As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Coltype As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColTaille As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColDateModif As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Fichiers_Download As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DTGV_Fichiers_delete As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColOptions As System.Windows.Forms.DataGridViewImageColumn
End Class
