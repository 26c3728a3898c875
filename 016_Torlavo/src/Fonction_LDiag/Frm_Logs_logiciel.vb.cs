using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace Torlavo.Fonction_LDiag
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    internal class Frm_Logs_logiciel : System.Windows.Forms.Form
    {

        // Form remplace la méthode Dispose pour nettoyer la liste des composants.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Requis par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.Btn_Actualiser = new System.Windows.Forms.Button();
            this.DTGV = new System.Windows.Forms.DataGridView();
            this.DTGV_Date = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.DTGV_Type = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.DTGV_ID = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.DTGV_Dossier = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.DTGV_Facture = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.DTGV_Data = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Chk_OM = new System.Windows.Forms.CheckBox();
            this.Chk_EM = new System.Windows.Forms.CheckBox();
            this.Chk_EMAJ = new System.Windows.Forms.CheckBox();
            this.Chk_OMAJ = new System.Windows.Forms.CheckBox();
            this.Chk_SUPP = new System.Windows.Forms.CheckBox();
            this.Chk_TRANS = new System.Windows.Forms.CheckBox();
            this.ComboBox1 = new System.Windows.Forms.ComboBox();
            this.Label1 = new System.Windows.Forms.Label();
            this.Txt_Recherche_DATA = new System.Windows.Forms.TextBox();
            this.Label2 = new System.Windows.Forms.Label();
            this.Btn_Filtrer = new System.Windows.Forms.Button();
            this.Txt_Recherche_Facture = new System.Windows.Forms.TextBox();
            this.Txt_Recherche_Dossier = new System.Windows.Forms.TextBox();
            this.Txt_Recherche_ID = new System.Windows.Forms.TextBox();
            this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
            ((System.ComponentModel.ISupportInitialize)this.DTGV).BeginInit();
            this.SuspendLayout();
            //
            // Label1
            //
            this.Label1.AutoSize = true;
            this.Label1.Location = new System.Drawing.Point(12, 15);
            this.Label1.Name = "Label1";
            this.Label1.Text = "Type";
            //
            // Chk_OM
            //
            this.Chk_OM.AutoSize = true;
            this.Chk_OM.Location = new System.Drawing.Point(60, 13);
            this.Chk_OM.Name = "Chk_OM";
            this.Chk_OM.Text = "OM";
            //
            // Chk_EM
            //
            this.Chk_EM.AutoSize = true;
            this.Chk_EM.Location = new System.Drawing.Point(120, 13);
            this.Chk_EM.Name = "Chk_EM";
            this.Chk_EM.Text = "EM";
            //
            // Chk_OMAJ
            //
            this.Chk_OMAJ.AutoSize = true;
            this.Chk_OMAJ.Location = new System.Drawing.Point(180, 13);
            this.Chk_OMAJ.Name = "Chk_OMAJ";
            this.Chk_OMAJ.Text = "ORD";
            //
            // Chk_EMAJ
            //
            this.Chk_EMAJ.AutoSize = true;
            this.Chk_EMAJ.Location = new System.Drawing.Point(240, 13);
            this.Chk_EMAJ.Name = "Chk_EMAJ";
            this.Chk_EMAJ.Text = "ERD";
            //
            // Chk_SUPP
            //
            this.Chk_SUPP.AutoSize = true;
            this.Chk_SUPP.Location = new System.Drawing.Point(300, 13);
            this.Chk_SUPP.Name = "Chk_SUPP";
            this.Chk_SUPP.Text = "SXD";
            //
            // Chk_TRANS
            //
            this.Chk_TRANS.AutoSize = true;
            this.Chk_TRANS.Location = new System.Drawing.Point(360, 13);
            this.Chk_TRANS.Name = "Chk_TRANS";
            this.Chk_TRANS.Text = "TXD";
            //
            // ComboBox1
            //
            this.ComboBox1.Location = new System.Drawing.Point(430, 11);
            this.ComboBox1.Name = "ComboBox1";
            this.ComboBox1.Size = new System.Drawing.Size(120, 21);
            this.ComboBox1.Visible = false;
            //
            // Label2
            //
            this.Label2.AutoSize = true;
            this.Label2.Location = new System.Drawing.Point(12, 45);
            this.Label2.Name = "Label2";
            this.Label2.Text = "Recherche";
            //
            // Txt_Recherche_ID
            //
            this.Txt_Recherche_ID.Location = new System.Drawing.Point(90, 42);
            this.Txt_Recherche_ID.Name = "Txt_Recherche_ID";
            this.Txt_Recherche_ID.Size = new System.Drawing.Size(150, 20);
            this.ToolTip1.SetToolTip(this.Txt_Recherche_ID, "ID");
            this.Txt_Recherche_ID.KeyDown += new System.Windows.Forms.KeyEventHandler(this.Txt_Recherche_ID_KeyDown);
            //
            // Txt_Recherche_Dossier
            //
            this.Txt_Recherche_Dossier.Location = new System.Drawing.Point(250, 42);
            this.Txt_Recherche_Dossier.Name = "Txt_Recherche_Dossier";
            this.Txt_Recherche_Dossier.Size = new System.Drawing.Size(120, 20);
            this.ToolTip1.SetToolTip(this.Txt_Recherche_Dossier, "Dossier");
            //
            // Txt_Recherche_Facture
            //
            this.Txt_Recherche_Facture.Location = new System.Drawing.Point(380, 42);
            this.Txt_Recherche_Facture.Name = "Txt_Recherche_Facture";
            this.Txt_Recherche_Facture.Size = new System.Drawing.Size(120, 20);
            this.ToolTip1.SetToolTip(this.Txt_Recherche_Facture, "Facture");
            //
            // Txt_Recherche_DATA
            //
            this.Txt_Recherche_DATA.Location = new System.Drawing.Point(510, 42);
            this.Txt_Recherche_DATA.Name = "Txt_Recherche_DATA";
            this.Txt_Recherche_DATA.Size = new System.Drawing.Size(200, 20);
            this.ToolTip1.SetToolTip(this.Txt_Recherche_DATA, "Données");
            //
            // Btn_Filtrer
            //
            this.Btn_Filtrer.Location = new System.Drawing.Point(720, 40);
            this.Btn_Filtrer.Name = "Btn_Filtrer";
            this.Btn_Filtrer.Size = new System.Drawing.Size(90, 23);
            this.Btn_Filtrer.Text = "Filtrer";
            this.Btn_Filtrer.Click += new System.EventHandler(this.Btn_Filtrer_Click);
            //
            // Btn_Actualiser
            //
            this.Btn_Actualiser.Location = new System.Drawing.Point(820, 40);
            this.Btn_Actualiser.Name = "Btn_Actualiser";
            this.Btn_Actualiser.Size = new System.Drawing.Size(90, 23);
            this.Btn_Actualiser.Text = "Actualiser";
            this.Btn_Actualiser.Click += new System.EventHandler(this.Btn_Actualiser_Click);
            //
            // DTGV_Date
            //
            this.DTGV_Date.HeaderText = "Date";
            this.DTGV_Date.Name = "DTGV_Date";
            this.DTGV_Date.ReadOnly = true;
            //
            // DTGV_Type
            //
            this.DTGV_Type.HeaderText = "Type";
            this.DTGV_Type.Name = "DTGV_Type";
            this.DTGV_Type.ReadOnly = true;
            //
            // DTGV_ID
            //
            this.DTGV_ID.HeaderText = "ID";
            this.DTGV_ID.Name = "DTGV_ID";
            this.DTGV_ID.ReadOnly = true;
            //
            // DTGV_Dossier
            //
            this.DTGV_Dossier.HeaderText = "Dossier";
            this.DTGV_Dossier.Name = "DTGV_Dossier";
            this.DTGV_Dossier.ReadOnly = true;
            //
            // DTGV_Facture
            //
            this.DTGV_Facture.HeaderText = "Facture";
            this.DTGV_Facture.Name = "DTGV_Facture";
            this.DTGV_Facture.ReadOnly = true;
            //
            // DTGV_Data
            //
            this.DTGV_Data.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.DTGV_Data.HeaderText = "Données";
            this.DTGV_Data.Name = "DTGV_Data";
            this.DTGV_Data.ReadOnly = true;
            //
            // DTGV
            //
            this.DTGV.AllowUserToAddRows = false;
            this.DTGV.AllowUserToDeleteRows = false;
            this.DTGV.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.DTGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.DTGV.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] { this.DTGV_Date, this.DTGV_Type, this.DTGV_ID, this.DTGV_Dossier, this.DTGV_Facture, this.DTGV_Data });
            this.DTGV.Location = new System.Drawing.Point(12, 75);
            this.DTGV.Name = "DTGV";
            this.DTGV.ReadOnly = true;
            this.DTGV.RowHeadersVisible = false;
            this.DTGV.Size = new System.Drawing.Size(900, 420);
            //
            // Frm_Logs_logiciel
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(924, 507);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.Chk_OM);
            this.Controls.Add(this.Chk_EM);
            this.Controls.Add(this.Chk_OMAJ);
            this.Controls.Add(this.Chk_EMAJ);
            this.Controls.Add(this.Chk_SUPP);
            this.Controls.Add(this.Chk_TRANS);
            this.Controls.Add(this.ComboBox1);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.Txt_Recherche_ID);
            this.Controls.Add(this.Txt_Recherche_Dossier);
            this.Controls.Add(this.Txt_Recherche_Facture);
            this.Controls.Add(this.Txt_Recherche_DATA);
            this.Controls.Add(this.Btn_Filtrer);
            this.Controls.Add(this.Btn_Actualiser);
            this.Controls.Add(this.DTGV);
            this.Name = "Frm_Logs_logiciel";
            this.Text = "Logs";
            this.Load += new System.EventHandler(this.Frm_Logs_logiciel_Load);
            ((System.ComponentModel.ISupportInitialize)this.DTGV).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal virtual System.Windows.Forms.Button Btn_Actualiser { get; set; }
        internal virtual System.Windows.Forms.DataGridView DTGV { get; set; }
        internal virtual System.Windows.Forms.CheckBox Chk_OM { get; set; }
        internal virtual System.Windows.Forms.CheckBox Chk_EM { get; set; }
        internal virtual System.Windows.Forms.CheckBox Chk_EMAJ { get; set; }
        internal virtual System.Windows.Forms.CheckBox Chk_OMAJ { get; set; }
        internal virtual System.Windows.Forms.CheckBox Chk_SUPP { get; set; }
        internal virtual System.Windows.Forms.CheckBox Chk_TRANS { get; set; }
        internal virtual System.Windows.Forms.ComboBox ComboBox1 { get; set; }
        internal virtual System.Windows.Forms.Label Label1 { get; set; }
        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Date { get; set; }
        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Type { get; set; }
        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_ID { get; set; }
        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Dossier { get; set; }
        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Facture { get; set; }
        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Data { get; set; }
        internal virtual System.Windows.Forms.TextBox Txt_Recherche_DATA { get; set; }
        internal virtual System.Windows.Forms.Label Label2 { get; set; }
        internal virtual System.Windows.Forms.Button Btn_Filtrer { get; set; }
        internal virtual System.Windows.Forms.TextBox Txt_Recherche_Facture { get; set; }
        internal virtual System.Windows.Forms.TextBox Txt_Recherche_Dossier { get; set; }
        internal virtual System.Windows.Forms.TextBox Txt_Recherche_ID { get; set; }
        internal virtual System.Windows.Forms.ToolTip ToolTip1 { get; set; }
        public Frm_Logs_logiciel()
        {
            InitializeComponent();
        }

        // Commandes Fonction pour traduire les éléments du Form dans la langue choisie
        public void Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
        {
        }

        private void Frm_Logs_logiciel_Load(object sender, EventArgs e)
        {
            // Déclancher la fonction d'actualisation des logs
            Actualiser_DTGV();
        }

        private void Btn_Actualiser_Click(object sender, EventArgs e)
        {
            // Déclancher la fonction d'actualisation des logs
            Actualiser_DTGV();
        }

        private void Btn_Filtrer_Click(object sender, EventArgs e)
        {
            // Fonction pour filtrer les données du tableau
            Actualiser_DTGV();
        }

        List<C_Information_Log_Dossier> _liste_des_lignes = new List<C_Information_Log_Dossier>();
        /// <summary>
        /// Rebuilds the whole list from disk on every call, so refresh, filter and Enter all reread
        /// the files. Only the last line of each log file becomes a row. The filters are applied
        /// only when rows are copied to the grid, not while reading.
        /// </summary>
        private void Actualiser_DTGV()
        {
            // Déclarer et obtenir le dossier de logs
            var _PossibleIFI = Fonction_Locales.PossibleDirIFI()[2] == "IFI" ? "IFI" : "";
            var _Dossier_Logs = Application.StartupPath + @"\Logs_" + _PossibleIFI + Fonction_Communes.C_GetAppVersion.GetAppVersionFormated();

            // Supprimer le contenu du DataGridView
            DTGV.Rows.Clear();

            // Vider la liste créée
            _liste_des_lignes = new List<C_Information_Log_Dossier>();

            // Déclarer une liste de caractères pour remplacer les sauts de ligne, retour chariot, etc.
            var _Liste_remplacement = new List<string> { "\r", "\n", "\t", "\"", "'", " " };

            // A file whose last line has fewer than six '|' fields is skipped. Any other exception,
            // such as a missing folder, is swallowed here.
            try
            {
                // Parcourir chaque fichier du dossier Logs
                var _monfichier = Directory.GetFiles(_Dossier_Logs, "*.txt");
                foreach (string _Fichier in _monfichier)
                {
                    // Si le fichier n'est pas un fichier de log alors ne pas l'ajouter à la liste
                    if (Path.GetFileName(_Fichier).Contains("_Pointeur") == true | Path.GetFileName(_Fichier).Contains("Logs_") == false) continue;

                    var file = _Dossier_Logs + @"\" + Path.GetFileName(_Fichier);

                    // On lit le fichier et on prend la dernière ligne
                    using (StreamReader sr = new StreamReader(file))
                    {
                        // If a file is empty this stays "", and Split('|') then yields a single
                        // element, so the file is skipped below.
                        string _LAST_LINE = "";

                        // Lire toutes les lignes et obtenir la dernière ligne du fichier
                        string line;
                        while ((line = sr.ReadLine()) != null)
                        {
                            _LAST_LINE = line;
                        }

                        // Extraire les informations de la dernière ligne pour l'afficher dans le DTGV
                        // Exemple de ligne :2024-05-09 07:26:26.063 | OM | 59c001ba-bde5-4a98-afb5-ede2ac01557a | Facture # |      | c11f15b5-d083-423d-aa2a-67540eb312bd


                        if (_LAST_LINE.Split('|').Length < 6) continue;

                        // Prendre la date à laquelle l'action a été effectuée (Tout ce qui est avant le premier "|")
                        string _LastDate = _LAST_LINE.Split('|')[0];
                        // Prendre le type de l'action effectuée (2 lettres du type OM..,) 
                        string _LastType = _LAST_LINE.Split('|')[1];
                        // Prendre l'ID du dossier concerné par l'action
                        string _Lastid = _LAST_LINE.Split('|')[2];
                        // Prendre le numéro de facture
                        string _LastNumFacture = _LAST_LINE.Split('|')[3];
                        // Prendre le numéro de folio
                        string _LastNumDossier = _LAST_LINE.Split('|')[4];
                        // Prendre le sixième élément qui est un long texte contenant de la donnée (ce morceau peut prendre des proportions importantes)
                        string _all_DATA = _LAST_LINE.Split('|')[5];
                        // On prend la partie accessible du long texte pour ne pas afficher l'intégralité du texte
                        string _Trunk_data = _all_DATA.Length >= 1024 ? _all_DATA.Substring(0, 1024) : _all_DATA;

                        // Remplacer les caractères de la liste par "" (pour ne pas avoir dlimitation de taille)
                        foreach (string _old in _Liste_remplacement) { _Trunk_data = _Trunk_data.Replace(_old, ""); }

                        // Créer une ligne avec les données récupérées
                        var _ligne = new C_Information_Log_Dossier
                        {
                            Log_Type = _LastType,
                            Log_id = _Lastid,
                            Log_Date = _LastDate,
                            Log_NumFacture = _LastNumFacture,
                            Log_NumDossier = _LastNumDossier,
                            Log_DATA = _Trunk_data,
                            Log_AllDATA = _all_DATA
                        };

                        // Ajouter la ligne à la liste
                        _liste_des_lignes.Add(_ligne);
                    }
                }

                // Afficher les lignes dans le DataGridView
                foreach (var maligne in _liste_des_lignes)
                {
                    // Filtrer : Si l'utilisateur ne veut pas certaines lignes (dont le Type Est pas souhaité) alors ne pas afficher la ligne
                    if (((Chk_OM.Checked | Chk_EM.Checked | Chk_OMAJ.Checked | Chk_EMAJ.Checked | Chk_SUPP.Checked | Chk_TRANS.Checked) &&
                        !((Chk_OM.Checked == true && (maligne.Log_Type.Contains("OM") | maligne.Log_Type.Contains("OD"))) |
                            (Chk_EM.Checked == true && (maligne.Log_Type.Contains("EM") | maligne.Log_Type.Contains("ED"))) |
                            (Chk_OMAJ.Checked == true && maligne.Log_Type.Contains("ORD")) |
                            (Chk_EMAJ.Checked == true && maligne.Log_Type.Contains("ERD")) |
                            (Chk_SUPP.Checked == true && maligne.Log_Type.Contains("SXD")) |
                            (Chk_TRANS.Checked == true && maligne.Log_Type.Contains("TXD")))) |
                            (Txt_Recherche_DATA.Text != "" && maligne.Log_AllDATA.Contains(Txt_Recherche_DATA.Text) == false) |
                            (Txt_Recherche_ID.Text != "" && maligne.Log_id.Contains(Txt_Recherche_ID.Text) == false) |
                            (Txt_Recherche_Dossier.Text != "" && maligne.Log_NumDossier.Contains(Txt_Recherche_Dossier.Text) == false) |
                            (Txt_Recherche_Facture.Text != "" && maligne.Log_NumFacture.Contains(Txt_Recherche_Facture.Text) == false)
                        )
                    {
                        // A row is kept if its type fits one of the checked types and it passes
                        // every search box. With both OM and EM checked, a row passes if its type
                        // contains OM, OD, EM or ED. With no box checked, every type is shown. All
                        // matches are case-sensitive substring tests. The Données search looks at
                        // the full text, not at the truncated text shown.
                        continue;
                    }
                    else
                    {
                        // The values are added in column order: Date, Type, ID, Dossier, Facture,
                        // Données. The dossier and invoice values are swapped here relative to
                        // their order in the log line.
                        DTGV.Rows.Add(maligne.Log_Date, maligne.Log_Type, maligne.Log_id, maligne.Log_NumDossier, maligne.Log_NumFacture, maligne.Log_DATA);
                    }
                }
            }
            catch (Exception ex) { }
        }

        /// <summary>
        /// Only the ID box reacts to Enter. The other search boxes need the Filtrer button.
        /// </summary>
        private void Txt_Recherche_ID_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                Actualiser_DTGV();
            }
        }
    }

    /// <summary>
    /// Holds one log entry. Log_DATA is the truncated, cleaned text shown in the grid; Log_AllDATA
    /// is the full sixth field, used for the data search.
    /// </summary>
    internal class C_Information_Log_Dossier
    {
        public string Log_Date;
        public string Log_Type;
        public string Log_id;
        public string Log_NumFacture;
        public string Log_NumDossier;
        public string Log_DATA;
        public string Log_AllDATA;
    }
}
