using System;
using System.Drawing;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;

namespace Torlavo.Controles.DemandeModification.Forms
{
    public partial class FrmDemandeModification : Form
    {
        System.ComponentModel.IContainer components;
        ToolTip _toolTipMain;
        Panel _panelTop;
        Label _lblDescriptionTitle;
        TextBox _description;
        Label _lblType;
        ComboBox _cmbType;
        Button _btnEnvoyer;
        Label _lblHintCapture;
        Panel _panelTopSep;
        Panel _panelSidebar;
        Button _btnCapture;
        Label _lblSectionOutils;
        RadioButton _rbTrait;
        RadioButton _rbTexte;
        Label _lblSectionCouleur;
        Label _lblCouleurTrait;
        Button _btnGommer;
        Button _btnEffacerTout;
        Panel _panelSidebarSep;
        PictureBox _pictModification;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }

        void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            _toolTipMain = new ToolTip(components);
            _panelTop = new Panel();
            _lblDescriptionTitle = new Label();
            _description = new TextBox();
            _lblType = new Label();
            _cmbType = new ComboBox();
            _btnEnvoyer = new Button();
            _lblHintCapture = new Label();
            _panelTopSep = new Panel();
            _panelSidebar = new Panel();
            _btnCapture = new Button();
            _lblSectionOutils = new Label();
            _rbTrait = new RadioButton();
            _rbTexte = new RadioButton();
            _lblSectionCouleur = new Label();
            _lblCouleurTrait = new Label();
            _btnGommer = new Button();
            _btnEffacerTout = new Button();
            _panelSidebarSep = new Panel();
            _pictModification = new PictureBox();

            _panelTop.SuspendLayout();
            _panelSidebar.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)_pictModification).BeginInit();
            SuspendLayout();

            // -- _panelTop --
            _panelTop.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            _panelTop.BackColor = SystemColors.Control;
            _panelTop.Controls.Add(_lblDescriptionTitle);
            _panelTop.Controls.Add(_description);
            _panelTop.Controls.Add(_lblType);
            _panelTop.Controls.Add(_cmbType);
            _panelTop.Controls.Add(_btnEnvoyer);
            _panelTop.Controls.Add(_lblHintCapture);
            _panelTop.Location = new Point(0, 0);
            _panelTop.Name = "_panelTop";
            _panelTop.Size = new Size(1200, 226);
            _panelTop.TabIndex = 90;

            // -- _lblDescriptionTitle --
            _lblDescriptionTitle.AutoSize = true;
            _lblDescriptionTitle.Font = new Font("Microsoft Sans Serif", 8, FontStyle.Bold);
            _lblDescriptionTitle.Location = new Point(10, 8);
            _lblDescriptionTitle.Name = "_lblDescriptionTitle";
            _lblDescriptionTitle.Size = new Size(185, 13);
            _lblDescriptionTitle.TabIndex = 19;
            _lblDescriptionTitle.Text = "Description de votre demande :";

            // -- _description --
            _description.AcceptsReturn = true;
            _description.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            _description.BackColor = SystemColors.Window;
            _description.Cursor = Cursors.IBeam;
            _description.Font = new Font("Microsoft Sans Serif", 9);
            _description.ForeColor = SystemColors.WindowText;
            _description.Location = new Point(10, 26);
            _description.MaxLength = 0;
            _description.Multiline = true;
            _description.Name = "_description";
            _description.ScrollBars = ScrollBars.Vertical;
            _description.Size = new Size(990, 170);
            _description.TabIndex = 1;

            // -- _lblType --
            _lblType.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            _lblType.AutoSize = true;
            _lblType.Font = new Font("Microsoft Sans Serif", 8, FontStyle.Bold);
            _lblType.Location = new Point(1010, 8);
            _lblType.Name = "_lblType";
            _lblType.Size = new Size(43, 13);
            _lblType.TabIndex = 20;
            _lblType.Text = "Type :";

            // -- _cmbType --
            _cmbType.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            _cmbType.DropDownStyle = ComboBoxStyle.DropDownList;
            _cmbType.Font = new Font("Microsoft Sans Serif", 9);
            _cmbType.Location = new Point(1010, 26);
            _cmbType.Name = "_cmbType";
            _cmbType.Size = new Size(180, 21);
            _cmbType.TabIndex = 2;
            _toolTipMain.SetToolTip(_cmbType, "Question : demande d'information\r\nIncident : un dysfonctionnement ponctuel");
            _cmbType.SelectedIndexChanged += CmbType_SelectedIndexChanged;

            // -- _btnEnvoyer --
            _btnEnvoyer.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            _btnEnvoyer.BackColor = Color.Transparent;
            _btnEnvoyer.Cursor = Cursors.Default;
            _btnEnvoyer.Font = new Font("Microsoft Sans Serif", 9);
            _btnEnvoyer.ForeColor = SystemColors.ControlText;
            _btnEnvoyer.Image = DemandeModificationResources.enregistrer_30x30;
            _btnEnvoyer.Location = new Point(1010, 136);
            _btnEnvoyer.Name = "_btnEnvoyer";
            _btnEnvoyer.Size = new Size(180, 60);
            _btnEnvoyer.TabIndex = 0;
            _btnEnvoyer.Text = "Envoyer";
            _btnEnvoyer.TextImageRelation = TextImageRelation.ImageBeforeText;
            _btnEnvoyer.UseVisualStyleBackColor = false;
            _toolTipMain.SetToolTip(_btnEnvoyer, "Envoyer la demande au support TORLAVO");
            _btnEnvoyer.Click += BtnEnvoyer_Click;

            // -- _lblHintCapture --
            _lblHintCapture.Anchor = AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            _lblHintCapture.Font = new Font("Microsoft Sans Serif", 7.5F, FontStyle.Italic);
            _lblHintCapture.ForeColor = SystemColors.GrayText;
            _lblHintCapture.Location = new Point(10, 205);
            _lblHintCapture.Name = "_lblHintCapture";
            _lblHintCapture.Size = new Size(1180, 15);
            _lblHintCapture.TabIndex = 21;
            _lblHintCapture.Text = "Pour copier votre écran : cliquez sur l'icône \"Capture écran\" à gauche, allez sur la fenêtre à capturer, puis cliquez sur le bouton rouge.";

            // -- _panelTopSep --
            _panelTopSep.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            _panelTopSep.BackColor = SystemColors.ControlDark;
            _panelTopSep.Location = new Point(0, 226);
            _panelTopSep.Name = "_panelTopSep";
            _panelTopSep.Size = new Size(1200, 1);
            _panelTopSep.TabIndex = 91;

            // -- _panelSidebar --
            _panelSidebar.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left;
            _panelSidebar.BackColor = SystemColors.Control;
            _panelSidebar.Controls.Add(_btnCapture);
            _panelSidebar.Controls.Add(_lblSectionOutils);
            _panelSidebar.Controls.Add(_rbTrait);
            _panelSidebar.Controls.Add(_rbTexte);
            _panelSidebar.Controls.Add(_lblSectionCouleur);
            _panelSidebar.Controls.Add(_lblCouleurTrait);
            _panelSidebar.Controls.Add(_btnGommer);
            _panelSidebar.Controls.Add(_btnEffacerTout);
            _panelSidebar.Location = new Point(0, 227);
            _panelSidebar.Name = "_panelSidebar";
            _panelSidebar.Size = new Size(110, 553);
            _panelSidebar.TabIndex = 92;

            // -- _btnCapture --
            _btnCapture.BackColor = Color.Transparent;
            _btnCapture.Cursor = Cursors.Default;
            _btnCapture.Font = new Font("Microsoft Sans Serif", 8);
            _btnCapture.ForeColor = SystemColors.ControlText;
            _btnCapture.Image = DemandeModificationResources.camera_photo;
            _btnCapture.Location = new Point(10, 10);
            _btnCapture.Name = "_btnCapture";
            _btnCapture.Size = new Size(90, 64);
            _btnCapture.TabIndex = 3;
            _btnCapture.Text = "Capture écran";
            _btnCapture.TextImageRelation = TextImageRelation.ImageAboveText;
            _btnCapture.UseVisualStyleBackColor = false;
            _toolTipMain.SetToolTip(_btnCapture, "Capturer l'écran à joindre à la demande");
            _btnCapture.Click += BtnCapture_Click;

            // -- _lblSectionOutils --
            _lblSectionOutils.AutoSize = true;
            _lblSectionOutils.Font = new Font("Microsoft Sans Serif", 8, FontStyle.Bold);
            _lblSectionOutils.Location = new Point(10, 90);
            _lblSectionOutils.Name = "_lblSectionOutils";
            _lblSectionOutils.Size = new Size(38, 13);
            _lblSectionOutils.TabIndex = 18;
            _lblSectionOutils.Text = "Annoter";

            // -- _rbTrait --
            _rbTrait.AutoSize = true;
            _rbTrait.Checked = true;
            _rbTrait.Location = new Point(10, 110);
            _rbTrait.Name = "_rbTrait";
            _rbTrait.Size = new Size(46, 17);
            _rbTrait.TabIndex = 6;
            _rbTrait.TabStop = true;
            _rbTrait.Text = "Trait";
            _rbTrait.UseVisualStyleBackColor = true;
            _toolTipMain.SetToolTip(_rbTrait, "Dessiner un trait à main levée sur la capture");

            // -- _rbTexte --
            _rbTexte.AutoSize = true;
            _rbTexte.Location = new Point(10, 132);
            _rbTexte.Name = "_rbTexte";
            _rbTexte.Size = new Size(52, 17);
            _rbTexte.TabIndex = 7;
            _rbTexte.Text = "Texte";
            _rbTexte.UseVisualStyleBackColor = true;
            _toolTipMain.SetToolTip(_rbTexte, "Cliquer sur la capture pour y ajouter du texte");

            // -- _lblSectionCouleur --
            _lblSectionCouleur.AutoSize = true;
            _lblSectionCouleur.Font = new Font("Microsoft Sans Serif", 8, FontStyle.Bold);
            _lblSectionCouleur.Location = new Point(10, 162);
            _lblSectionCouleur.Name = "_lblSectionCouleur";
            _lblSectionCouleur.Size = new Size(50, 13);
            _lblSectionCouleur.TabIndex = 19;
            _lblSectionCouleur.Text = "Couleur";

            // -- _lblCouleurTrait --
            _lblCouleurTrait.BackColor = Color.Red;
            _lblCouleurTrait.BorderStyle = BorderStyle.FixedSingle;
            _lblCouleurTrait.Cursor = Cursors.Hand;
            _lblCouleurTrait.ForeColor = Color.Black;
            _lblCouleurTrait.Location = new Point(10, 180);
            _lblCouleurTrait.Name = "_lblCouleurTrait";
            _lblCouleurTrait.Size = new Size(90, 26);
            _lblCouleurTrait.TabIndex = 76;
            _toolTipMain.SetToolTip(_lblCouleurTrait, "Cliquez pour changer la couleur du trait");
            _lblCouleurTrait.Click += LblCouleurTrait_Click;

            // -- _btnGommer --
            _btnGommer.BackColor = Color.Transparent;
            _btnGommer.Cursor = Cursors.Default;
            _btnGommer.Font = new Font("Microsoft Sans Serif", 8);
            _btnGommer.ForeColor = SystemColors.ControlText;
            _btnGommer.Image = DemandeModificationResources.gomme;
            _btnGommer.Location = new Point(10, 220);
            _btnGommer.Name = "_btnGommer";
            _btnGommer.Size = new Size(90, 64);
            _btnGommer.TabIndex = 4;
            _btnGommer.Text = "Gommer";
            _btnGommer.TextImageRelation = TextImageRelation.ImageAboveText;
            _btnGommer.UseVisualStyleBackColor = false;
            _toolTipMain.SetToolTip(_btnGommer, "Activer / désactiver la gomme");
            _btnGommer.Click += BtnGommer_Click;

            // -- _btnEffacerTout --
            _btnEffacerTout.BackColor = Color.Transparent;
            _btnEffacerTout.Cursor = Cursors.Default;
            _btnEffacerTout.Font = new Font("Microsoft Sans Serif", 8);
            _btnEffacerTout.ForeColor = SystemColors.ControlText;
            _btnEffacerTout.Image = DemandeModificationResources.supp16_16;
            _btnEffacerTout.Location = new Point(10, 292);
            _btnEffacerTout.Name = "_btnEffacerTout";
            _btnEffacerTout.Size = new Size(90, 64);
            _btnEffacerTout.TabIndex = 5;
            _btnEffacerTout.Text = "Tout effacer";
            _btnEffacerTout.TextImageRelation = TextImageRelation.ImageAboveText;
            _btnEffacerTout.UseVisualStyleBackColor = false;
            _toolTipMain.SetToolTip(_btnEffacerTout, "Effacer entièrement l'image en cours");
            _btnEffacerTout.Click += BtnEffacerTout_Click;

            // -- _panelSidebarSep --
            _panelSidebarSep.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left;
            _panelSidebarSep.BackColor = SystemColors.ControlDark;
            _panelSidebarSep.Location = new Point(110, 227);
            _panelSidebarSep.Name = "_panelSidebarSep";
            _panelSidebarSep.Size = new Size(1, 553);
            _panelSidebarSep.TabIndex = 93;

            // -- _pictModification --
            _pictModification.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            _pictModification.BackColor = Color.White;
            _pictModification.Location = new Point(111, 227);
            _pictModification.Name = "_pictModification";
            _pictModification.Size = new Size(1089, 553);
            _pictModification.SizeMode = PictureBoxSizeMode.Zoom;
            _pictModification.TabIndex = 77;
            _pictModification.TabStop = false;
            _pictModification.MouseDown += PictModification_MouseDown;
            _pictModification.MouseMove += PictModification_MouseMove;

            // -- Form --
            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            BackColor = SystemColors.Control;
            ClientSize = new Size(1200, 780);
            Controls.Add(_pictModification);
            Controls.Add(_panelSidebarSep);
            Controls.Add(_panelSidebar);
            Controls.Add(_panelTopSep);
            Controls.Add(_panelTop);
            Cursor = Cursors.Default;
            Font = new Font("Microsoft Sans Serif", 8F);
            FormBorderStyle = FormBorderStyle.Sizable;
            MinimizeBox = false;
            MinimumSize = new Size(900, 620);
            Name = "FrmDemandeModification";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "Demande de support";
            Load += FrmDemandeModification_Load;

            _panelTop.ResumeLayout(false);
            _panelTop.PerformLayout();
            _panelSidebar.ResumeLayout(false);
            _panelSidebar.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)_pictModification).EndInit();
            ResumeLayout(false);
        }
    }
}
