/*
 * Shows and saves the thermal-bridge results of one component, named by the key that Initialiser
 * stores before the form is shown. When the form loads, OnLoadFrame first checks the component's
 * type, then fills the windows grid and the eight-row results grid from Calc_Pont_thermique, locks
 * rows for ERE mode, and may save and close straight away. Saving goes through
 * EnregisterComposant, which first runs verifier_composant_complet; the outcome is kept in
 * _composantEnregistre so that the Valider button closes only after an accepted save. The resize
 * and mouse-capture handlers share the _noEvents and _formLoaded guards, which keep layout code
 * from running during construction or while it is already running.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Serilog;
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Torlavo.mDPE
{
    internal partial class Frame04Pont : System.Windows.Forms.Form
    {
        // -------------------------------------------------
        private bool _noEvents = false; // inhibe l'activation des événements déclenchés par les procédures
        /// <summary>
        /// Static, so one flag is shared by every instance of the form; LoadConfig sets it to true.
        /// </summary>
        public static bool FormShown = false;
        /// <summary>
        /// Gates Frame04Pont_Resize and Frame04Pont_MouseCaptureChanged: both return at once while
        /// this is false.
        /// </summary>
        private bool _formLoaded = false;
        /// <summary>
        /// Key looked up in the "Composants" table by every step of loading and saving; the value
        /// "TEST" makes OnLoadFrame prompt for a real key.
        /// </summary>
        internal string Clef_code_Composant;
        /// <summary>
        /// When true, OnLoadFrame saves the component and closes the form right after loading it.
        /// </summary>
        internal bool Conposant_valider_immediatement_apres;
        /// <summary>
        /// Used only by Frame04Pont_MouseCaptureChanged, which hands it the cursor position.
        /// </summary>
        private Torlavo.Control_Vblend.C_Sizer Cs;
        /// <summary>
        /// Both colours are read from Configuration.Systeme in LoadConfig; verifier_mode_ERE paints
        /// locked rows with Couleur_valeur_a_100.
        /// </summary>
        private System.Drawing.Color Couleur_valeur_a_100;
        private System.Drawing.Color Couleur_valeur_a_50;
        private bool _Is_Reloaded;
        /// <summary>
        /// Result of the last completeness check made by EnregisterComposant; Btnvalider_Click
        /// reads it to decide whether to close.
        /// </summary>
        private bool _composantEnregistre;

        // -------------------------------------------------
        public Frame04Pont()
        {
            // The handlers are attached before the controls are built, so OnLoadFrame runs the
            // first time the form is shown.
            this.FormClosing += Frame01Fenetre_FormClosing;
            this.Load += this.OnLoadFrame;
            // Dispose disposes this container when it is not null, so it is created before any
            // component could be added to it.
            this.components = new System.ComponentModel.Container();
            // InitializeComponent sets ClientSize, which can raise Resize; with _noEvents true,
            // Frame04Pont_Resize returns without moving controls that are still being set up.
            _noEvents = true;
            InitializeComponent();
            _noEvents = false;
        }

        // -------------------------------------------------
        public void Initialiser(string Clef_Composant, bool valider_immediatement_apres)
        {
            // Must be called before the form is shown, since OnLoadFrame reads both values at load
            // time.
            Clef_code_Composant = Clef_Composant;
            Conposant_valider_immediatement_apres = valider_immediatement_apres;
        }

        // --------------------------------------------------------
        internal void OnLoadFrame(object sender, System.EventArgs e)
        {
            // Test entry: the key is asked for with "CCP_006_1" offered as default, and the form
            // is forced to save and close once loaded.
            if (Clef_code_Composant == "TEST")
            {
                Clef_code_Composant = Interaction.InputBox(Prompt: "attention c'est un formulaire test: entrer la clef du composant", DefaultResponse: "CCP_006_1", Title: "TEST");
                Conposant_valider_immediatement_apres = true;
            }

            // The same table lookup is repeated in EnregisterComposant, btn_commentaires and
            // btn_lier_photo_Click, each time with the current key.
            TableComposant c = Configuration.Tables("Composants").Item(Clef_code_Composant);

            // Two gates in turn: the component's Type must equal Type_Dessin and its Type_Elem
            // must equal Type_Pont; on a mismatch a message is written to the console and the form
            // closes from inside its own Load handler.
            if (c.Type != Configuration.Type_Dessin)
            {
                Console.WriteLine(RessourcesMdpe.Chaine377 + Clef_code_Composant + RessourcesMdpe.Chaine378);
                this.Close();
                return;
            }

            if (c.Type_Elem != Configuration.Type_Pont)
            {
                Console.WriteLine(RessourcesMdpe.Chaine377 + Clef_code_Composant + RessourcesMdpe.Chaine379);
                this.Close();
                return;
            }

            // Only the Second fields of the two times are subtracted, so the figure shown in
            // TextBox1 is not a true elapsed time across a minute change: a start at :58 and an
            // end at :02 gives -56.
            System.DateTime d1;
            System.DateTime d2;
            d1 = System.DateTime.Now;

            // Order matters: Chargement_composant calls LoadConfig, which sets
            // Couleur_valeur_a_100, and verifier_mode_ERE paints rows with that colour, so it has
            // to come after. LoadConfig then runs a second time below.
            Chargement_PT_Menuiseries();
            Chargement_composant();
            verifier_mode_ERE();

            LoadConfig();

            d2 = System.DateTime.Now;
            TextBox1.Text = System.Convert.ToString(d2.Second - d1.Second);

            // The form closes here whether or not the save was accepted; any prompts from the
            // completeness check still appear before it closes.
            if (Conposant_valider_immediatement_apres == true)
            {
                EnregisterComposant();
                this.Close();
            }
        }

        // --------------------------------------------------------
        private void Frame01Fenetre_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
        {
            try
            {
            }
            catch (Exception ex)
            {
                Log.Error(ex, "OnEvent");
            }
        }

        // --------------------------------------------------------
        private void Chargement_PT_Menuiseries()
        {
            // Cleared first so that loading the form again does not pile up duplicate rows.
            DTGV_Menuiserie.Rows.Clear();

            // When this setting is off, the windows grid stays empty.
            if (Configuration.Num_Calcul_PT_Menuiserie() == false)
            {
                return;
            }

            // One row per variant of Type_Menuiserie; the row's Tag keeps the component key, while
            // the visible name comes from the table's Designation.
            foreach (Composant c in Configuration.Data.VariantesComposant.Item(Configuration.Type_Menuiserie))
            {
                System.Windows.Forms.DataGridViewRow ro = new System.Windows.Forms.DataGridViewRow();
                string NomComposant = c.Clef_Bdd;
                string Nom = Configuration.Tables("Composants").Item(NomComposant).Designation;
                // Seven values for the seven columns: a blank selection cell, the name, then
                // blanks for linear length, PSI, b, result and wall.
                ro.CreateCells(DTGV_Menuiserie, "", Nom, "", "", "", "", "");
                ro.Tag = NomComposant;
                DTGV_Menuiserie.Rows.Add(ro);
            }
        }

        // --------------------------------------------------------
        private void Chargement_composant()
        {
            string Question;
            double U;
            double K;
            string Msg1;
            string Msg2;
            string Msg3;
            string Msg4;
            string Msg5;
            string Msg6;
            string Msg7;
            string Msg8;

            // Loads the project settings for this key and the colours before the calculation fills
            // the grid.
            LoadConfig();
            // -----Charger les tableaux de l'IHM----

            Torlavo.Data.Calc_EE.Calc_Pont_thermique(Configuration.Data, Clef_code_Composant, Configuration.Calcul_option_Sol_Mur_Refend, out U, out K, out Msg1, out Msg2, out Msg3, out Msg4, out Msg5, out Msg6, out Msg7, out Msg8);

            // --------1èreligne------------
            DTGVPonts_thermiques.Rows[0].Cells[1].Value = Msg1;
            // Each of the eight rows takes the matching message in designer order, from linear
            // length in row 0 to PSI in row 7, and is then made read-only and grey.
            // verifier_composant_complet and EnregisterComposant later read rows 0 and 7 back as
            // text.
            DTGVPonts_thermiques.Rows[0].ReadOnly = true;
            DTGVPonts_thermiques.Rows[0].DefaultCellStyle.BackColor = Color.LightGray;
            // --------2èmeligne------------
            DTGVPonts_thermiques.Rows[1].Cells[1].Value = Msg2;
            DTGVPonts_thermiques.Rows[1].ReadOnly = true;
            DTGVPonts_thermiques.Rows[1].DefaultCellStyle.BackColor = Color.LightGray;
            // --------3èmeligne------------
            DTGVPonts_thermiques.Rows[2].Cells[1].Value = Msg3;
            DTGVPonts_thermiques.Rows[2].ReadOnly = true;
            DTGVPonts_thermiques.Rows[2].DefaultCellStyle.BackColor = Color.LightGray;
            // --------4èmeligne------------
            DTGVPonts_thermiques.Rows[3].Cells[1].Value = Msg4;
            DTGVPonts_thermiques.Rows[3].ReadOnly = true;
            DTGVPonts_thermiques.Rows[3].DefaultCellStyle.BackColor = Color.LightGray;
            // --------5èmeligne------------
            DTGVPonts_thermiques.Rows[4].Cells[1].Value = Msg5;
            DTGVPonts_thermiques.Rows[4].ReadOnly = true;
            DTGVPonts_thermiques.Rows[4].DefaultCellStyle.BackColor = Color.LightGray;
            // --------6èmeligne------------
            DTGVPonts_thermiques.Rows[5].Cells[1].Value = Msg6;
            DTGVPonts_thermiques.Rows[5].ReadOnly = true;
            DTGVPonts_thermiques.Rows[5].DefaultCellStyle.BackColor = Color.LightGray;
            // --------7èmeligne------------
            DTGVPonts_thermiques.Rows[6].Cells[1].Value = Msg7;
            DTGVPonts_thermiques.Rows[6].ReadOnly = true;
            DTGVPonts_thermiques.Rows[6].DefaultCellStyle.BackColor = Color.LightGray;
            // --------8èmeligne------------
            DTGVPonts_thermiques.Rows[7].Cells[1].Value = Msg8;
            DTGVPonts_thermiques.Rows[7].ReadOnly = true;
            DTGVPonts_thermiques.Rows[7].DefaultCellStyle.BackColor = Color.LightGray;
        }

        /// <summary>
        /// Called twice while the form loads, once from Chargement_composant and once from
        /// OnLoadFrame; each call reloads the project settings for the current key and reads the
        /// colours again.
        /// </summary>
        private void LoadConfig()
        {
            Frame02Chantier2.Fenetre2.LoadConfigChantier(Clef_code_Composant);
            Frame04Pont.FormShown = true;

            {
                Couleur_valeur_a_100 = Configuration.Systeme.Couleur_valeur_modifiee();
                Couleur_valeur_a_50 = Configuration.Systeme.Couleur_valeur_notice_pivotB();
            }
        }

        // --------------------------------------------------------
        internal void EnregisterComposant()
        {
            // Nothing is written when the check is refused; the flag stays false, so
            // Btnvalider_Click keeps the form open.
            _composantEnregistre = verifier_composant_complet();
            if (_composantEnregistre == false)
            {
                return;
            }

            string Clef_code_composant = Clef_code_Composant;
            string Champs_PSI;
            double Psi;
            TableComposant c = Configuration.Tables("Composants").Item(Clef_code_composant);

            {
                var withBlock = DTGVPonts_thermiques;

                // PSI is read back from row 7 as text; anything non-numeric, an empty cell
                // included, becomes ResultMdpe.np.
                Champs_PSI = Conversions.ToString(withBlock.Rows[7].Cells[1].Value);
                Psi = Information.IsNumeric(Champs_PSI) ? Conversions.ToDouble(Champs_PSI) : ResultMdpe.np;
            }

            {
                var withBlock = DTGVPonts_thermiques;

                // The saved entry is a copy of the table row with three fields added: PSI, an
                // origin constant and an empty sheet number.
                TableComposant p = new TableComposant();
                p.Copy(c);

                TableComposant.Champ ch;

                ch = new TableComposant.Champ(TableComposant.Champs.T_PSI, Psi);
                p.ListeChamps.Add(TableComposant.Champs.T_PSI, ch);

                ch = new TableComposant.Champ(TableComposant.Champs.T_Origine, TableComposant.Constante.Origine_Bat_Polyn);
                p.ListeChamps.Add(TableComposant.Champs.T_Origine, ch);

                ch = new TableComposant.Champ(TableComposant.Champs.T_NoFeuille, null);
                p.ListeChamps.Add(TableComposant.Champs.T_NoFeuille, ch);

                // With a loaded configuration Write runs twice, first with no descriptions and
                // then with both description texts, whether PictureBox1 holds an image, and the
                // photo name; otherwise only the first call runs. TextBox2.Text is string is true
                // whenever the text is not null.
                if (Conditionnement.IsLaConfigCharge() == true)
                {
                    p.Write(null, "", TextBox2.Text is string, Txt_nom_photo.Text);
                    p.Write(Txt_Descriptif_Composants.Text, Txt_Descriptif_ADEME.Text, PictureBox1.Image is Image, Txt_nom_photo.Text);
                }
                else
                {
                    p.Write(null, "", TextBox2.Text is string, Txt_nom_photo.Text);
                }

                // The new entry is appended to the components entered for the current data set.
                Configuration.Data.ListeComposantsSaisis.Ajouter(p);
            }
        }

        // --------------------------------------------------------
        private bool verifier_composant_complet()
        {
            // Reads PSI from row 7 and linear length from row 0; a non-numeric text or NaN becomes
            // ResultMdpe.np, so both missing cases are tested the same way.
            string Champs_PSI;
            double Psi;
            double Linéaire = ResultMdpe.np;

            {
                var withBlock = DTGVPonts_thermiques;
                Champs_PSI = Conversions.ToString(withBlock.Rows[7].Cells[1].Value);
                Psi = Information.IsNumeric(Champs_PSI) ? Conversions.ToDouble(Champs_PSI) : ResultMdpe.np;

                Champs_PSI = Conversions.ToString(DTGVPonts_thermiques.Rows[0].Cells[1].Value);
            }

            Linéaire = Information.IsNumeric(Champs_PSI) ? Conversions.ToDouble(Champs_PSI) : ResultMdpe.np;

            if (double.IsNaN(Linéaire))
            {
                Linéaire = ResultMdpe.np;
            }

            if (double.IsNaN(Psi))
            {
                Psi = ResultMdpe.np;
            }

            // Each missing value triggers a Yes/No question with No as the default; No refuses the
            // save, and Yes lets the check go on.
            if (Linéaire == ResultMdpe.np)
            {
                string Msg1 = Torlavo.mDPE.RessourcesMdpe.Chaine128;
                string Msg2 = Torlavo.mDPE.RessourcesMdpe.Chaine129;
                var reponse = Interaction.MsgBox(Msg1 + Clef_code_Composant + Torlavo.mDPE.RessourcesMdpe.Chaine127 + System.Environment.NewLine + Msg2, Microsoft.VisualBasic.Constants.vbYesNo | Microsoft.VisualBasic.Constants.vbCritical | Microsoft.VisualBasic.Constants.vbDefaultButton2);
                if (reponse == Microsoft.VisualBasic.Constants.vbNo)
                {
                    return (false);
                }
            }

            // The same question as for the linear length, asked a second time when PSI is missing,
            // so a component missing both values can show the question twice.
            if (Psi == ResultMdpe.np)
            {
                string Msg1 = Torlavo.mDPE.RessourcesMdpe.Chaine128;
                string Msg2 = Torlavo.mDPE.RessourcesMdpe.Chaine129;
                var reponse = Interaction.MsgBox(Msg1 + Clef_code_Composant + Torlavo.mDPE.RessourcesMdpe.Chaine127 + System.Environment.NewLine + Msg2, Microsoft.VisualBasic.Constants.vbYesNo | Microsoft.VisualBasic.Constants.vbCritical | Microsoft.VisualBasic.Constants.vbDefaultButton2);
                if (reponse == Microsoft.VisualBasic.Constants.vbNo)
                {
                    return (false);
                }
            }

            {
                var withBlock1 = DTGVPonts_thermiques;

                // The third question appears only when every one of the eight value cells is null
                // or empty.
                if ((withBlock1.Rows[0].Cells[1].Value == null || withBlock1.Rows[0].Cells[1].Value == "") && (withBlock1.Rows[1].Cells[1].Value == null || withBlock1.Rows[1].Cells[1].Value == "") && (withBlock1.Rows[2].Cells[1].Value == null || withBlock1.Rows[2].Cells[1].Value == "") && (withBlock1.Rows[3].Cells[1].Value == null || withBlock1.Rows[3].Cells[1].Value == "") && (withBlock1.Rows[4].Cells[1].Value == null || withBlock1.Rows[4].Cells[1].Value == "") && (withBlock1.Rows[5].Cells[1].Value == null || withBlock1.Rows[5].Cells[1].Value == "") && (withBlock1.Rows[6].Cells[1].Value == null || withBlock1.Rows[6].Cells[1].Value == "") && (withBlock1.Rows[7].Cells[1].Value == null || withBlock1.Rows[7].Cells[1].Value == ""))
                {
                    var reponse = Interaction.MsgBox(Torlavo.mDPE.RessourcesMdpe.Chaine365 + System.Environment.NewLine + Torlavo.mDPE.RessourcesMdpe.Chaine366, Microsoft.VisualBasic.Constants.vbYesNo | Microsoft.VisualBasic.Constants.vbCritical | Microsoft.VisualBasic.Constants.vbDefaultButton2);
                    // On No, the check focuses a cell in the current row and refuses. Each branch
                    // of the loop either returns or sets endLoopFlag, so the loop body runs once.
                    if (reponse == Microsoft.VisualBasic.Constants.vbNo)
                    {
                        {
                            var withBlock = DTGVPonts_thermiques;
                            bool endLoopFlag;
                            endLoopFlag = false;
                            do
                            {
                                int c1;
                                if (withBlock.CurrentRow == null)
                                {
                                    // With no current row the index falls back to 0, which focuses
                                    // row 0 and refuses.
                                    c1 = 0;
                                }
                                else
                                {
                                    c1 = withBlock.CurrentRow.Index;
                                }

                                if (c1 == 0)
                                {
                                    withBlock.CurrentCell = withBlock.Rows[0].Cells[1];
                                    return (false);
                                }

                                // For rows 1 to 9, a null value in the current row is focused and
                                // refused.
                                if (0 < c1 && c1 < 10 && DTGVPonts_thermiques.Rows[c1].Cells[1].Value == null)
                                {
                                    withBlock.CurrentCell = withBlock.Rows[c1].Cells[1];
                                    return (false);
                                }

                                if (14 <= c1 && c1 < 35 && DTGVPonts_thermiques.Rows[c1].Cells[1].Value == null)
                                {
                                    withBlock.CurrentCell = withBlock.Rows[c1].Cells[1];
                                    return (false);
                                }

                                if (35 <= c1 && c1 < 37)
                                {
                                    withBlock.CurrentCell = withBlock.Rows[c1].Cells[1];
                                    return (false);
                                }

                                if (37 <= c1)
                                {
                                    if (DTGVPonts_thermiques.Rows[c1].Cells[1].Value == null)
                                    {
                                        withBlock.CurrentCell = withBlock.Rows[c1].Cells[1];
                                        return (false);
                                    }
                                }

                                double ComposantT;
                                if (withBlock.CurrentRow is null)
                                {
                                    // Both branches read the value of the row below the current
                                    // one; a zero there sends focus back to the current row and
                                    // refuses the save.
                                    ComposantT = Conversions.ToDouble(withBlock.Rows[c1 + 1].Cells[1].Value);
                                }
                                else
                                {
                                    ComposantT = Conversions.ToDouble(withBlock.Rows[c1 + 1].Cells[1].Value);
                                }

                                if (ComposantT == 0)
                                {
                                    withBlock.CurrentCell = withBlock.Rows[c1].Cells[1];
                                    return (false);
                                }

                                endLoopFlag = true;
                            }
                            while (!(endLoopFlag == true));
                        }
                    }
                }
            }

            // Reached when no check refused, including when the user answered Yes to every
            // question.
            return true;
        }

        // --------------------------------------------------------
        private void OnMouseDoubleClickPictureBox(object sender, MouseEventArgs e)
        {
        }

        // --------------------------------------------------------
        private void OnTextChangedTextBox(object sender, EventArgs e)
        {
        }

        // --------------------------------------------------------
        private void OnSelectedIndexChangedComboBox(object sender, EventArgs e)
        {
        }

        // --------------------------------------------------------
        private void OnCheckedChangedCheckBox(object sender, EventArgs e)
        {
        }

        // --------------------------------------------------------
        private void OnShownFramePrint(object sender, EventArgs e)
        {
        }

        // --------------------------------------------------------
        private void OnFormClosedFramePrint(object sender, FormClosedEventArgs e)
        {
        }

        // --------------------------------------------------------
        private void OnKeyPressTextBox(object sender, KeyPressEventArgs e)
        {
        }

        // --------------------------------------------------------
        private void Btnvalider_Click(object sender, System.EventArgs e)
        {
            // Closes only when the completeness check accepted the save.
            EnregisterComposant();
            // The flag was set by the check inside EnregisterComposant just above.
            if (_composantEnregistre)
                this.Close();
        }

        // -----------------------------------------------------------
        private void DTGVPonts_thermiques_CellContentClick(object sender, System.Windows.Forms.DataGridViewCellEventArgs e)
        {
        }

        // -------------------------------------------------------
        private void DTGVPonts_thermiques_CellDoubleClick(object sender, System.Windows.Forms.DataGridViewCellEventArgs e)
        {
        }

        // -----------------------------------------------------------
        private void DTGV_Calcul_composant_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
        }

        // -----------------------------------------------------------
        private void Frame04Pont_MouseCaptureChanged(object sender, EventArgs e)
        {
            // Ignored while layout code is running or before the form counts as loaded; otherwise
            // the sizer is moved to the current cursor position.
            if (_noEvents || _formLoaded == false)
                return;
            Cs.PerformMove(Cursor.Position);
        }

        // -----------------------------------------------------------
        private void Frame04Pont_Resize(object sender, EventArgs e)
        {
            // Same guard as the mouse-capture handler, so resizing during construction or during
            // Frame04Pont_Resize_fenetre does nothing.
            if (_noEvents || _formLoaded == false)
                return;
            Frame04Pont_Resize_fenetre();
        }

        // -------------------------------------------------------
        private void Frame04Pont_Resize_fenetre()
        {
            // Raised while sizes change so that a Resize raised by these assignments returns at
            // once. With an 800x600 client area the tab control becomes 450 high, and the button
            // goes to top 445 and left 350, the same places the designer gives them.
            _noEvents = true;

            VTabControl1.Height = this.ClientSize.Height - 150;
            Btnvalider.Top = this.ClientSize.Height - 155;
            Btnvalider.Left = this.ClientSize.Width / 2 - 50;

            _noEvents = false;
        }

        // ----------------------------------------
        private void btn_commentaires(object sender, System.EventArgs e)
        {
            // Builds a comments window for the current key and its table row; it is only
            // initialised here and is not shown by this handler.
            TableComposant c = Configuration.Tables("Composants").Item(Clef_code_Composant);
            Frame06Commentaires f3 = new Frame06Commentaires();
            f3.Initialiser(Clef_code_Composant, c);
        }

        // ---------------------------------------------
        private void btn_lier_photo_Click(object sender, System.EventArgs e)
        {
            TableComposant cp = Configuration.Tables("Composants").Item(Clef_code_Composant);
            Resultat res = ResultMdpe.Resultats.DonneResultat(this);

            var f = new Frame02Photo();
            {
                var withBlock = f;
                // The controls are copied to locals because properties cannot be passed by ref;
                // after the call they are written back through the setters, so if
                // InitPhotosComposants swaps in other controls, the form's properties point to
                // them.
                PictureBox pictureBox = PictureBox1;
                TextBox descriptifComposants = Txt_Descriptif_Composants;
                TextBox descriptifAdeme = Txt_Descriptif_ADEME;
                TextBox nomPhoto = Txt_nom_photo;
                withBlock.InitPhotosComposants(cp, ref pictureBox, ref descriptifComposants, ref descriptifAdeme, ref nomPhoto, cp.NomPhotoADEME);
                PictureBox1 = pictureBox;
                Txt_Descriptif_Composants = descriptifComposants;
                Txt_Descriptif_ADEME = descriptifAdeme;
                Txt_nom_photo = nomPhoto;
            }

            // Shown modally; the photo form is closed once the dialog returns.
            f.ShowDialog();
            f.Close();
        }

        // -----------------------------------------------------------
        private void verifier_mode_ERE()
        {
            // In ERE mode rows 0 to 6 are made read-only and repainted with Couleur_valeur_a_100
            // over the grey set in Chargement_composant; row 7, the PSI row, keeps its grey.
            if (Configuration.Is_Mode_ERE() == true)
            {
                {
                    var withBlock = DTGVPonts_thermiques;
                    {
                        var withBlock1 = withBlock.Rows[0];
                        withBlock1.ReadOnly = true;
                        withBlock1.DefaultCellStyle.BackColor = Couleur_valeur_a_100;
                    }

                    {
                        var withBlock1 = withBlock.Rows[1];
                        withBlock1.ReadOnly = true;
                        withBlock1.DefaultCellStyle.BackColor = Couleur_valeur_a_100;
                    }

                    {
                        var withBlock1 = withBlock.Rows[2];
                        withBlock1.ReadOnly = true;
                        withBlock1.DefaultCellStyle.BackColor = Couleur_valeur_a_100;
                    }

                    {
                        var withBlock1 = withBlock.Rows[3];
                        withBlock1.ReadOnly = true;
                        withBlock1.DefaultCellStyle.BackColor = Couleur_valeur_a_100;
                    }

                    {
                        var withBlock1 = withBlock.Rows[4];
                        withBlock1.ReadOnly = true;
                        withBlock1.DefaultCellStyle.BackColor = Couleur_valeur_a_100;
                    }

                    {
                        var withBlock1 = withBlock.Rows[5];
                        withBlock1.ReadOnly = true;
                        withBlock1.DefaultCellStyle.BackColor = Couleur_valeur_a_100;
                    }

                    {
                        var withBlock1 = withBlock.Rows[6];
                        withBlock1.ReadOnly = true;
                        withBlock1.DefaultCellStyle.BackColor = Couleur_valeur_a_100;
                    }
                }
            }
        }

        // -----------------------------------------------------------
        private void Btn_importation_Lineaire_murs_Click(object sender, System.EventArgs e)
        {
        }
    }
}
