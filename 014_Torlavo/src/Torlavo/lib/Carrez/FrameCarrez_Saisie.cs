/*
 * Collects a length, typed on its own keypad or from the keyboard, into Txt_Longueur, with a
 * second value in Txt_inches. It converts the pair through C_DataTemp.Convert_To_SI into
 * _Restultat_Longeur. Every keypad button's Click lands in cmdBtn_Click, and so do the
 * numeric-keypad, comma and Delete keys through Valider's PerformClick calls. That handler
 * dispatches on the button's Name: comma, plus, minus and erase have their own cases, and every
 * other button appends its caption. After each click it refreshes the hint label and the comma
 * button's Enabled state. On Load the form moves to the coordinates given to its constructor, and
 * Enter or Calculer / Envoyer converts and then calls Destroy_This_Frame.
 */
using Torlavo.Fonction_Communes.Divers;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;

namespace Torlavo.lib.Carrez
{
    [DesignerGenerated()]
    internal partial class FrameCarrez_Saisie : Form
    {
        private IContainer components;

        internal Button Btn_Saisie_Stop;
        internal Button Btn_Saisie_CalculerEnvoyer;
        internal CheckBox Chk_Saisie_Cm;
        internal Label Lbl_Saisie_Aide;
        /// <summary>
        /// cmdBtn_Click tells these buttons apart by their Name strings, not by reference, so a
        /// renamed button must still match its case label or it falls to the append branch.
        /// </summary>
        internal Button _Btn_CalParferm;
        internal Button _Btn_CalParouv;
        internal Button _Btn_CalDiv;
        internal Button _Btn_CalMult;
        internal Button _Btn_CalPlus;
        internal Button _Btn_CalMoins;
        internal Button _Btn_CalEff;
        internal Button _Btn_CalVirgule;
        internal Button _Btn_Cal0;
        internal Button _Btn_Cal3;
        internal Button _Btn_Cal6;
        internal Button _Btn_Cal9;
        internal Button _Btn_Cal2;
        internal Button _Btn_Cal5;
        internal Button _Btn_Cal1;
        internal Button _Btn_Cal4;
        internal Button _Btn_Cal8;
        internal Button _Btn_Cal7;
        internal Button _Btn_CalSupp;
        public TextBox Txt_Longueur;
        public Label Lbl_Saisie_Longueur;
        public TextBox Txt_inches;
        internal Label Label_inches;
        internal Label Label_ft;

        /// <summary>
        /// Screen coordinates from the constructor, applied to Top and Left in the Load handler.
        /// </summary>
        private int _postition_top;
        private int _postition_left;

        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // The finally block makes base.Dispose run even when disposing components throws.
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

        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            Btn_Saisie_Stop = new Button();
            Btn_Saisie_CalculerEnvoyer = new Button();
            Chk_Saisie_Cm = new CheckBox();
            Lbl_Saisie_Aide = new Label();
            _Btn_CalParferm = new Button();
            _Btn_CalParouv = new Button();
            _Btn_CalDiv = new Button();
            _Btn_CalMult = new Button();
            _Btn_CalPlus = new Button();
            _Btn_CalMoins = new Button();
            _Btn_CalEff = new Button();
            _Btn_CalVirgule = new Button();
            _Btn_Cal0 = new Button();
            _Btn_Cal3 = new Button();
            _Btn_Cal6 = new Button();
            _Btn_Cal9 = new Button();
            _Btn_Cal2 = new Button();
            _Btn_Cal5 = new Button();
            _Btn_Cal1 = new Button();
            _Btn_Cal4 = new Button();
            _Btn_Cal8 = new Button();
            _Btn_Cal7 = new Button();
            _Btn_CalSupp = new Button();
            Txt_Longueur = new TextBox();
            Lbl_Saisie_Longueur = new Label();
            Txt_inches = new TextBox();
            Label_inches = new Label();
            Label_ft = new Label();
            SuspendLayout();

            Btn_Saisie_Stop.Name = "Btn_Saisie_Stop";
            Btn_Saisie_Stop.Location = new System.Drawing.Point(10, 326);
            Btn_Saisie_Stop.Size = new System.Drawing.Size(120, 28);
            Btn_Saisie_Stop.Text = "Stop";
            Btn_Saisie_Stop.Click += Btn_Saisie_Stop_Click;

            Btn_Saisie_CalculerEnvoyer.Name = "Btn_Saisie_CalculerEnvoyer";
            Btn_Saisie_CalculerEnvoyer.Location = new System.Drawing.Point(140, 326);
            Btn_Saisie_CalculerEnvoyer.Size = new System.Drawing.Size(122, 28);
            Btn_Saisie_CalculerEnvoyer.Text = "Calculer / Envoyer";
            Btn_Saisie_CalculerEnvoyer.Click += Btn_Saisie_CalculerEnvoyer_Click;

            Chk_Saisie_Cm.Name = "Chk_Saisie_Cm";
            Chk_Saisie_Cm.Location = new System.Drawing.Point(200, 28);
            Chk_Saisie_Cm.Size = new System.Drawing.Size(60, 20);
            Chk_Saisie_Cm.CheckedChanged += Chk_Saisie_Cm_CheckedChanged;

            Lbl_Saisie_Aide.Name = "Lbl_Saisie_Aide";
            Lbl_Saisie_Aide.Location = new System.Drawing.Point(10, 80);
            Lbl_Saisie_Aide.Size = new System.Drawing.Size(250, 13);

            _Btn_CalParferm.Name = "_Btn_CalParferm";
            _Btn_CalParferm.Location = new System.Drawing.Point(74, 100);
            _Btn_CalParferm.Size = new System.Drawing.Size(60, 40);
            _Btn_CalParferm.Text = ")";
            _Btn_CalParferm.Click += cmdBtn_Click;

            _Btn_CalParouv.Name = "_Btn_CalParouv";
            _Btn_CalParouv.Location = new System.Drawing.Point(10, 100);
            _Btn_CalParouv.Size = new System.Drawing.Size(60, 40);
            _Btn_CalParouv.Text = "(";
            _Btn_CalParouv.Click += cmdBtn_Click;

            _Btn_CalDiv.Name = "_Btn_CalDiv";
            _Btn_CalDiv.Location = new System.Drawing.Point(138, 100);
            _Btn_CalDiv.Size = new System.Drawing.Size(60, 40);
            _Btn_CalDiv.Text = "/";
            _Btn_CalDiv.Click += cmdBtn_Click;

            _Btn_CalMult.Name = "_Btn_CalMult";
            _Btn_CalMult.Location = new System.Drawing.Point(202, 100);
            _Btn_CalMult.Size = new System.Drawing.Size(60, 40);
            _Btn_CalMult.Text = "*";
            _Btn_CalMult.Click += cmdBtn_Click;

            _Btn_CalPlus.Name = "_Btn_CalPlus";
            _Btn_CalPlus.Location = new System.Drawing.Point(202, 188);
            _Btn_CalPlus.Size = new System.Drawing.Size(60, 40);
            _Btn_CalPlus.Text = "+";
            _Btn_CalPlus.Click += cmdBtn_Click;

            _Btn_CalMoins.Name = "_Btn_CalMoins";
            _Btn_CalMoins.Location = new System.Drawing.Point(202, 144);
            _Btn_CalMoins.Size = new System.Drawing.Size(60, 40);
            _Btn_CalMoins.Text = "-";
            _Btn_CalMoins.Click += cmdBtn_Click;

            _Btn_CalEff.Name = "_Btn_CalEff";
            _Btn_CalEff.Location = new System.Drawing.Point(202, 232);
            _Btn_CalEff.Size = new System.Drawing.Size(60, 40);
            _Btn_CalEff.Text = "Eff";
            _Btn_CalEff.Click += cmdBtn_Click;
            _Btn_CalEff.Click += _Btn_CalEff_Click;

            _Btn_CalVirgule.Name = "_Btn_CalVirgule";
            _Btn_CalVirgule.Location = new System.Drawing.Point(74, 276);
            _Btn_CalVirgule.Size = new System.Drawing.Size(60, 40);
            _Btn_CalVirgule.Text = ",";
            _Btn_CalVirgule.Click += cmdBtn_Click;

            _Btn_Cal0.Name = "_Btn_Cal0";
            _Btn_Cal0.Location = new System.Drawing.Point(10, 276);
            _Btn_Cal0.Size = new System.Drawing.Size(60, 40);
            _Btn_Cal0.Text = "0";
            _Btn_Cal0.Click += cmdBtn_Click;

            _Btn_Cal3.Name = "_Btn_Cal3";
            _Btn_Cal3.Location = new System.Drawing.Point(138, 232);
            _Btn_Cal3.Size = new System.Drawing.Size(60, 40);
            _Btn_Cal3.Text = "3";
            _Btn_Cal3.Click += cmdBtn_Click;

            _Btn_Cal6.Name = "_Btn_Cal6";
            _Btn_Cal6.Location = new System.Drawing.Point(138, 188);
            _Btn_Cal6.Size = new System.Drawing.Size(60, 40);
            _Btn_Cal6.Text = "6";
            _Btn_Cal6.Click += cmdBtn_Click;

            _Btn_Cal9.Name = "_Btn_Cal9";
            _Btn_Cal9.Location = new System.Drawing.Point(138, 144);
            _Btn_Cal9.Size = new System.Drawing.Size(60, 40);
            _Btn_Cal9.Text = "9";
            _Btn_Cal9.Click += cmdBtn_Click;

            _Btn_Cal2.Name = "_Btn_Cal2";
            _Btn_Cal2.Location = new System.Drawing.Point(74, 232);
            _Btn_Cal2.Size = new System.Drawing.Size(60, 40);
            _Btn_Cal2.Text = "2";
            _Btn_Cal2.Click += cmdBtn_Click;

            _Btn_Cal5.Name = "_Btn_Cal5";
            _Btn_Cal5.Location = new System.Drawing.Point(74, 188);
            _Btn_Cal5.Size = new System.Drawing.Size(60, 40);
            _Btn_Cal5.Text = "5";
            _Btn_Cal5.Click += cmdBtn_Click;

            _Btn_Cal1.Name = "_Btn_Cal1";
            _Btn_Cal1.Location = new System.Drawing.Point(10, 232);
            _Btn_Cal1.Size = new System.Drawing.Size(60, 40);
            _Btn_Cal1.Text = "1";
            _Btn_Cal1.Click += cmdBtn_Click;

            _Btn_Cal4.Name = "_Btn_Cal4";
            _Btn_Cal4.Location = new System.Drawing.Point(10, 188);
            _Btn_Cal4.Size = new System.Drawing.Size(60, 40);
            _Btn_Cal4.Text = "4";
            _Btn_Cal4.Click += cmdBtn_Click;

            _Btn_Cal8.Name = "_Btn_Cal8";
            _Btn_Cal8.Location = new System.Drawing.Point(74, 144);
            _Btn_Cal8.Size = new System.Drawing.Size(60, 40);
            _Btn_Cal8.Text = "8";
            _Btn_Cal8.Click += cmdBtn_Click;

            _Btn_Cal7.Name = "_Btn_Cal7";
            _Btn_Cal7.Location = new System.Drawing.Point(10, 144);
            _Btn_Cal7.Size = new System.Drawing.Size(60, 40);
            _Btn_Cal7.Text = "7";
            _Btn_Cal7.Click += cmdBtn_Click;

            _Btn_CalSupp.Name = "_Btn_CalSupp";
            _Btn_CalSupp.Location = new System.Drawing.Point(138, 276);
            _Btn_CalSupp.Size = new System.Drawing.Size(60, 40);
            _Btn_CalSupp.Text = "C";
            _Btn_CalSupp.Click += cmdBtn_Click;

            Txt_Longueur.Name = "Txt_Longueur";
            Txt_Longueur.Location = new System.Drawing.Point(10, 28);
            Txt_Longueur.Size = new System.Drawing.Size(150, 20);
            Txt_Longueur.KeyDown += Valider;
            Txt_Longueur.KeyUp += Txt_Longueur_KeyUp;

            Lbl_Saisie_Longueur.Name = "Lbl_Saisie_Longueur";
            Lbl_Saisie_Longueur.Location = new System.Drawing.Point(10, 10);
            Lbl_Saisie_Longueur.Size = new System.Drawing.Size(250, 13);

            Txt_inches.Name = "Txt_inches";
            Txt_inches.Location = new System.Drawing.Point(10, 54);
            Txt_inches.Size = new System.Drawing.Size(150, 20);

            Label_inches.Name = "Label_inches";
            Label_inches.Location = new System.Drawing.Point(165, 57);
            Label_inches.Size = new System.Drawing.Size(60, 13);

            Label_ft.Name = "Label_ft";
            Label_ft.Location = new System.Drawing.Point(165, 31);
            Label_ft.Size = new System.Drawing.Size(30, 13);

            Controls.Add(Btn_Saisie_Stop);
            Controls.Add(Btn_Saisie_CalculerEnvoyer);
            Controls.Add(Chk_Saisie_Cm);
            Controls.Add(Lbl_Saisie_Aide);
            Controls.Add(_Btn_CalParferm);
            Controls.Add(_Btn_CalParouv);
            Controls.Add(_Btn_CalDiv);
            Controls.Add(_Btn_CalMult);
            Controls.Add(_Btn_CalPlus);
            Controls.Add(_Btn_CalMoins);
            Controls.Add(_Btn_CalEff);
            Controls.Add(_Btn_CalVirgule);
            Controls.Add(_Btn_Cal0);
            Controls.Add(_Btn_Cal3);
            Controls.Add(_Btn_Cal6);
            Controls.Add(_Btn_Cal9);
            Controls.Add(_Btn_Cal2);
            Controls.Add(_Btn_Cal5);
            Controls.Add(_Btn_Cal1);
            Controls.Add(_Btn_Cal4);
            Controls.Add(_Btn_Cal8);
            Controls.Add(_Btn_Cal7);
            Controls.Add(_Btn_CalSupp);
            Controls.Add(Txt_Longueur);
            Controls.Add(Lbl_Saisie_Longueur);
            Controls.Add(Txt_inches);
            Controls.Add(Label_inches);
            Controls.Add(Label_ft);

            ClientSize = new System.Drawing.Size(272, 364);
            Name = "FrameCarrez_Saisie";
            Load += OnLoadFramePrint;
            FormClosing += Frame_FormClosing;
            ResumeLayout(false);
            PerformLayout();
        }

        public FrameCarrez_Saisie(int postition_top, int postition_left)
        {
            InitializeComponent();

            _postition_top = postition_top;
            _postition_left = postition_left;
        }

        public void Traduction(Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
        {
        }

        private void OnLoadFramePrint(object sender, EventArgs e)
        {
            // Setting Top and Left at Load, rather than in the constructor, keeps the default
            // start position, which is applied when the form is shown, from replacing them.
            Top = _postition_top;
            Left = _postition_left;

            Txt_inches.Text = "0";
            Txt_Longueur.Focus();
        }
        private void Frame_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Only closes started by the user, such as the title-bar button, call
            // Destroy_This_Frame; closes started from code or by Windows shutdown skip it.
            if (e.CloseReason == CloseReason.UserClosing)
            {
                Destroy_This_Frame();
            }
        }

        private void Valider(object sender, KeyEventArgs e)
        {
            // Keys route through the same Click handlers as the on-screen buttons, and
            // PerformClick raises nothing while a button is disabled, so the comma key does
            // nothing whenever _Btn_CalVirgule is off. KeyData includes modifiers, so a key held
            // with Shift or Ctrl matches no case. Enter calls the conversion directly.
            switch (e.KeyData)
            {
                case System.Windows.Forms.Keys.Enter:
                    {
                        Btn_Saisie_CalculerEnvoyer__Click();
                        break;
                    }

                case System.Windows.Forms.Keys.Oemcomma:
                    {
                        _Btn_CalVirgule.PerformClick();

                        break;
                    }
                case System.Windows.Forms.Keys.NumPad7:
                    {
                        _Btn_Cal7.PerformClick();

                        break;
                    }
                case System.Windows.Forms.Keys.NumPad8:
                    {
                        _Btn_Cal8.PerformClick();

                        break;
                    }
                case System.Windows.Forms.Keys.NumPad9:
                    {
                        _Btn_Cal9.PerformClick();

                        break;
                    }
                case System.Windows.Forms.Keys.NumPad4:
                    {
                        _Btn_Cal4.PerformClick();

                        break;
                    }
                case System.Windows.Forms.Keys.NumPad5:
                    {
                        _Btn_Cal5.PerformClick();

                        break;
                    }
                case System.Windows.Forms.Keys.NumPad6:
                    {
                        _Btn_Cal6.PerformClick();

                        break;
                    }
                case System.Windows.Forms.Keys.NumPad1:
                    {
                        _Btn_Cal1.PerformClick();

                        break;
                    }
                case System.Windows.Forms.Keys.NumPad2:
                    {
                        _Btn_Cal2.PerformClick();

                        break;
                    }
                case System.Windows.Forms.Keys.NumPad3:
                    {
                        _Btn_Cal3.PerformClick();

                        break;
                    }
                case System.Windows.Forms.Keys.NumPad0:
                    {
                        _Btn_Cal0.PerformClick();

                        break;
                    }
                // Delete performs a click on the erase button.
                case System.Windows.Forms.Keys.Delete:
                    {
                        _Btn_CalEff.PerformClick();

                        break;
                    }
            }
        }

        private void Btn_Saisie_Fermer_Click(object sender, EventArgs e)
        {
            Delete_CurrentFrame();
            Destroy_This_Frame();
        }


        private void Btn_Saisie_Correction_Click(object sender, EventArgs e)
        {
            // Passing _Btn_CalSupp as sender reuses the keypad path: its Name matches no case, so
            // the default branch appends its caption. Focus then returns to the text box.
            cmdBtn_Click(_Btn_CalSupp, e);
            Txt_Longueur.Focus();
        }

        private void Btn_Saisie_Stop_Click(object sender, EventArgs e)
        {
            Destroy_This_Frame();
            Delete_CurrentFrame();
        }
        private void Btn_Saisie_CalculerEnvoyer_Click(object sender, EventArgs e)
        {
            Btn_Saisie_CalculerEnvoyer__Click();
        }

        private void Btn_Saisie_CalculerEnvoyer__Click()
        {
            double _Longueur_fl = default;
            double _Longueur_in = default;

            // Val reads only a leading number with a period as the decimal point, so "2,5" gives 2
            // and "" gives 0; anything after the first character it cannot read is dropped.
            _Longueur_fl = Conversion.Val(Txt_Longueur.Text);
            _Longueur_in = Conversion.Val(Txt_inches.Text);

            _Restultat_Longeur = C_DataTemp.Convert_To_SI(_Longueur_fl, _Longueur_in);
            Destroy_This_Frame();
        }
        private void cmdBtn_Click(object Sender, EventArgs eventArgs)
        {
            Button Btn = (Button)Sender;

            double Longueur_Saisie_Avant_Virgule = 0;
            string Longueur_Saisie_Apres_Virgule = string.Empty;
            // InStr is 1-based and returns 0 when the separator is absent, so this holds the
            // separator's position plus one, or 1 without a separator. With "," as separator,
            // "12,5" gives 3 + 1 = 4. The value is taken before any case changes the text.
            byte index_Debut_Saisie_Apres_Virgule = (byte)(Strings.InStr(Txt_Longueur.Text.Trim().ToUpper(), CurrentLangue._VIRGULE(), CompareMethod.Binary) + 1);
            bool Fermer_TOUT = false;

            // Blank input becomes "0" before any case runs, so Txt_Longueur has at least one
            // character below and the Length - 1 selections stay in range.
            if (Txt_Longueur.Text.Trim() == string.Empty)
            {
                Txt_Longueur.Text = "0";
                if (Txt_inches.Text.Trim() == string.Empty)
                {
                    Txt_inches.Text = "0";
                }
            }
            // While the label text holds no "0", the comma button is enabled here only when the
            // text already has a separator. The check after the switch then sets the final state.
            if (Strings.InStr(Lbl_Saisie_Longueur.Text.ToUpper(), "0", CompareMethod.Text) <= 0)
            {
                _Btn_CalVirgule.Enabled = Strings.InStr(Txt_Longueur.Text.ToUpper(), CurrentLangue._VIRGULE().ToUpper(), CompareMethod.Text) > 0;
            }

            switch (Btn.Name ?? "")
            {

                case var @case when @case == "_Btn_CalVirgule":
                    {
                        if (Strings.InStr(Lbl_Saisie_Longueur.Text.ToUpper(), "0", CompareMethod.Text) <= 0)
                        {
                            Txt_Longueur.SelectionStart = Txt_Longueur.Text.Length;
                        }

                        break;
                    }

                case var case1 when case1 == "_Btn_CalPlus":
                    {
                        // With the box unchecked the base is the whole value, otherwise 0. When
                        // the text is longer than one character, its last character, read as an
                        // integer, is added: "12" unchecked gives 12 + 2 = 14, and checked gives 0
                        // + 2 = 2. A last character that is not a digit throws inside
                        // Convert.ToInt32, and that throw is ignored. Str writes positive numbers
                        // with a leading space, so the result reads " 14".
                        if (Chk_Saisie_Cm.Checked)
                        {
                            Txt_Longueur.Text = Txt_Longueur.Text;
                        }
                        else if (Txt_Longueur.Text.Trim() != string.Empty)
                        {
                            Longueur_Saisie_Avant_Virgule = Conversion.Val(Txt_Longueur.Text.Trim());
                        }

                        if (Txt_Longueur.Text.Length > 1)
                        {
                            Txt_Longueur.SelectionStart = Txt_Longueur.Text.Length - 1;
                            Txt_Longueur.SelectionLength = 1;
                            try
                            {
                                Longueur_Saisie_Avant_Virgule += Conversion.Val(Convert.ToInt32(Txt_Longueur.SelectedText));
                            }
                            catch
                            {
                            }
                        }
                        else if (Txt_Longueur.Text.Trim() != string.Empty)
                        {
                            Longueur_Saisie_Avant_Virgule = Conversion.Val(Txt_Longueur.Text.Trim());
                        }

                        Txt_Longueur.Text = Conversion.Str(Longueur_Saisie_Avant_Virgule);

                        break;
                    }

                // Mirrors the plus case with subtraction: "12" unchecked gives 12 - 2 = 10,
                // written as " 10".
                case var case2 when case2 == "_Btn_CalMoins":
                    {
                        if (Chk_Saisie_Cm.Checked)
                        {
                            Txt_Longueur.Text = Txt_Longueur.Text;
                        }
                        else if (Txt_Longueur.Text.Trim() != string.Empty)
                        {
                            Longueur_Saisie_Avant_Virgule = Conversion.Val(Txt_Longueur.Text.Trim());
                        }

                        if (Txt_Longueur.Text.Length > 1)
                        {
                            Txt_Longueur.SelectionStart = Txt_Longueur.Text.Length - 1;
                            Txt_Longueur.SelectionLength = 1;
                            try
                            {
                                Longueur_Saisie_Avant_Virgule -= Conversion.Val(Convert.ToInt32(Txt_Longueur.SelectedText));
                            }
                            catch
                            {
                            }
                        }
                        else if (Txt_Longueur.Text.Trim() != string.Empty)
                        {
                            Longueur_Saisie_Avant_Virgule = Conversion.Val(Txt_Longueur.Text.Trim());
                        }

                        Txt_Longueur.Text = Conversion.Str(Longueur_Saisie_Avant_Virgule);

                        break;
                    }

                case var case3 when case3 == "_Btn_CalEff":
                    {
                        // Removes the last character (a single one too) unless the text ends right
                        // after a separator; that case asks for confirmation instead.
                        if (Txt_Longueur.Text.Length == 1 || Strings.InStr(Txt_Longueur.Text.ToUpper(), CurrentLangue._VIRGULE().ToUpper(), CompareMethod.Text) > 1 || Strings.Mid(Txt_Longueur.Text.ToUpper(), Txt_Longueur.Text.Length - Conversion.Int(CurrentLangue._VIRGULE().Length), 1) != CurrentLangue._VIRGULE().ToUpper())
                        {
                            // Examples with "," as separator: "12" loses its "2" here, and so does
                            // "1,5", because its separator sits past position 1. ",5" goes to the
                            // prompt instead, since its separator is at position 1 and is also the
                            // second-to-last character.
                            Txt_Longueur.SelectionStart = Txt_Longueur.Text.Length - 1;
                            Txt_Longueur.SelectionLength = 1;
                            Txt_Longueur.SelectedText = string.Empty;
                        }
                        else
                        {
                            // With the caret at the end the selection is empty, so answering No
                            // removes nothing and the text stays as it was. No is the default
                            // answer.
                            Txt_Longueur.SelectionStart = Txt_Longueur.Text.Length;
                            Txt_Longueur.SelectionLength = 1;
                            if (Interaction.MsgBox(CurrentLangue._Msg("Mdl_Fonctions_Triangulation", 5), MsgBoxStyle.YesNo | MsgBoxStyle.DefaultButton2 | MsgBoxStyle.Critical | MsgBoxStyle.MsgBoxSetForeground, AppSetting.NOM_LOGICIEL) == MsgBoxResult.No)
                            {
                                Txt_Longueur.SelectedText = string.Empty;
                            }
                            else
                            {
                                Delete_CurrentFrame();
                                Destroy_This_Frame();

                                Delete_CurrentFrame();
                                Destroy_This_Frame();
                            }
                        }

                        break;
                    }
                default:
                    {
                        // InStr here reads the untrimmed text while the index came from the
                        // trimmed one, so the two positions differ only by leading spaces. "12,5"
                        // compares 3 with 4, so the caption is appended and the 7 button gives
                        // "12,57".
                        if (Strings.InStr(Txt_Longueur.Text.ToUpper(), CurrentLangue._VIRGULE().ToUpper(), CompareMethod.Text) > index_Debut_Saisie_Apres_Virgule)
                        {
                            Txt_Longueur.Text = Txt_Longueur.Text;
                        }
                        else
                        {
                            Txt_Longueur.Text += Btn.Text;
                        }

                        break;
                    }
            }
            if (!Fermer_TOUT)
            {
                Lbl_Saisie_Aide.Text = string.Empty;
                // The hint appears when the text is not empty but Val reads it as 0, for example
                // "0", or "0,5" because Val stops at the comma.
                if ((Txt_Longueur.Text.Trim() != string.Empty) && (Conversion.Val(Txt_Longueur.Text.Trim()) == 0))
                {
                    Lbl_Saisie_Aide.Text = "* " + CurrentLangue._Msg("Mdl_Fonctions_Triangulation", 2);
                }

                if (Strings.InStr(Lbl_Saisie_Longueur.Text.ToUpper(), "0", CompareMethod.Text) <= 0)
                {
                    // Final state when the label text has no "0": the comma button is enabled only
                    // while the text contains no separator.
                    _Btn_CalVirgule.Enabled = Strings.InStr(Txt_Longueur.Text.ToUpper(), CurrentLangue._VIRGULE().ToUpper(), CompareMethod.Text) <= 0;
                }
            }
        }

        private void Chk_Saisie_Cm_CheckedChanged(object sender, EventArgs e)
        {
            switch (Chk_Saisie_Cm.Checked)
            {
                case true:
                    {
                        _Btn_Cal0.Text = "0";
                        _Btn_Cal1.Text = "1";
                        _Btn_Cal2.Text = "2";
                        _Btn_Cal3.Text = "3";
                        _Btn_Cal4.Text = "4";
                        _Btn_Cal5.Text = "5";
                        _Btn_Cal6.Text = "6";
                        _Btn_Cal7.Text = "7";
                        _Btn_Cal8.Text = "8";
                        _Btn_Cal9.Text = "9";
                        _Btn_CalVirgule.Enabled = false;

                        break;
                    }

                default:
                    {
                        _Btn_Cal0.Text = "0";
                        _Btn_Cal1.Text = "0";
                        _Btn_Cal2.Text = "0";
                        _Btn_Cal3.Text = "0";
                        _Btn_Cal4.Text = "0";
                        _Btn_Cal5.Text = "0";
                        _Btn_Cal6.Text = "0";
                        _Btn_Cal7.Text = "0";
                        _Btn_Cal8.Text = "0";
                        _Btn_Cal9.Text = "0";
                        _Btn_CalVirgule.Enabled = true;

                        break;
                    }
            }
        }

        private void _Btn_CalEff_Click(object sender, EventArgs e)
        {
        }

        private void Txt_Longueur_KeyUp(object sender, KeyEventArgs e)
        {
        }
    }
}
