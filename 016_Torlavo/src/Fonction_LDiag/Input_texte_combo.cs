/*
 * Shows a prompt with a message, an editable combo box holding a default text and an optional list
 * of choices, and Valider/Annuler buttons. Validation always runs through Valider_Click, reached
 * from the button, the Return key in the combo box, or the timer. Valider_Click either flags a
 * blank entry or closes through Input_FormClosing with CloseReason.None, which sets DialogResult
 * to OK. Annuler closes with UserClosing instead. The timeout in seconds is kept in
 * timout_fenetre, which Valider_Click also reads to decide whether a blank entry is refused.
 */
using Torlavo.Fonction_Communes;
using System;
using System.Drawing;
using System.Windows.Forms;
using Calcul = Torlavo.Fonction_Communes.C_Code_Calcul;


namespace Torlavo.Fonction_LDiag
{
    internal partial class Input_texte_combo : Form
    {
        public Input_texte_combo(string _Message_a_montrer, string Titre, string _message_par_dafaut = "", int _timout_fenetre = -1, string _valeur_en_cas_d_annulation = "idem_message_defaut", bool NP_selectionner_le_texte = false, string[] _liste_choix_possibles = null)
        {
            // Cet appel est requis par le Concepteur Windows Form.
            InitializeComponent();

            // Ajoutez une initialisation quelconque après l'appel InitializeComponent()
            Text = Titre;
            Label1.Text = _Message_a_montrer;
            ComboBox1.Text = _message_par_dafaut;
            timout_fenetre = _timout_fenetre;
            if (timout_fenetre > 0)
            {
                // Converts seconds to milliseconds: a timeout of 5 gives 5000 ms, while zero or a
                // negative value leaves the timer off.
                Timer1.Interval = timout_fenetre * 1000;
                Timer1.Enabled = true;
            }

            // A null list keeps the combo box's existing items; a given list replaces them in its
            // own order.
            if (_liste_choix_possibles is object)
            {
                var _with1 = ComboBox1.Items;
                _with1.Clear();
                foreach (string Texte_a_ajouter in _liste_choix_possibles)
                {
                    _with1.Add(Texte_a_ajouter);
                }
            }

            if (NP_selectionner_le_texte)
            {
                ComboBox1.SelectAll();
            }
        }

        public void Traduction(C_Langues_Logiciel.C_Langue_Logiciel _Langue)
        {
        }


        private void Input_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Valider closes with no reason given: the entry is accepted.
            if (e.CloseReason == CloseReason.None)
                DialogResult = DialogResult.OK;
            Close();
        }

        private void Btn_Annuler_Click(object sender, EventArgs e)
        {
            // UserClosing keeps DialogResult from being set to OK, so the caller sees a cancel.
            Input_FormClosing(this, new FormClosingEventArgs(CloseReason.UserClosing, false));
        }

        private void Btn_Valider_Click(object sender, EventArgs e)
        {
            Valider_Click();
        }

        private void Valider_Click()
        {
            string texte = ComboBox1.Text;
            // Blank text is refused only with the default timeout of -1; any other value, such as
            // a timed prompt, lets an empty entry close the form as OK.
            if (string.IsNullOrWhiteSpace(texte) && timout_fenetre == -1)
            {
                ComboBox1.BackColor = Color.Red;
                var _with3 = Btn_Valider;
                var _with4 = _with3.Image;
                if (_with4 is object)
                {
                    // The image is redrawn on a copy with white made transparent, and that copy
                    // replaces the button's image.
                    var _withBlock = new Bitmap(_with4, _with4.Width, _with4.Height);
                    _withBlock.MakeTransparent(Color.White);
                    _with3.Image = _withBlock;
                }
            }
            else
            {
                Input_FormClosing(this, new FormClosingEventArgs(CloseReason.None, false));
            }
        }

        private void TextBox1_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                Btn_Valider_Click(Btn_Valider, new EventArgs());
            }
        }

        private void TextBox1_TextChanged(object sender, EventArgs e)
        {
            Timer1.Enabled = false;
            ComboBox1.BackColor = C_Finalisation_Ldiag.couleur_couleur_blanc;
            Btn_Valider.Image = Btn_Valider.Image;
        }

        private void Frm_Message_box_Load(object sender, EventArgs e)
        {
            ComboBox1.Focus();
        }

        private void Timer1_Tick(object sender, EventArgs e)
        {
            var bouton = Btn_Valider;
            Timer1_Tick(ref bouton);
            // The timer stops on its first tick, so the automatic validation happens once.
            Timer1.Enabled = false;
            Valider_Click();
        }

        private void Timer1_Tick(ref Button _sender)
        {
            // A button without an ImageList keeps its image unchanged.
            if (_sender.ImageList is null)
                return;
            _sender.ImageIndex = Calcul.EnAbsAvecValMax_Valeur_en_abs_et_valeur_max(_sender.ImageIndex + 1, _sender.ImageList.Images.Count + 1);
            // The index is checked against the image count before it is used, because the bound
            // passed to the calculation is one past the last image.
            if (_sender.ImageIndex < _sender.ImageList.Images.Count)
            {
                _sender.Image = _sender.ImageList.Images[_sender.ImageIndex];
            }
        }
    }
}
