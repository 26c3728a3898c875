/*
 * Holds a dossier's identifier and current number, both given at construction, and lets the caller
 * relabel the form's button and two labels in the chosen language through Traduction.
 */
using System;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public partial class Frm_ChangerNum : global::System.Windows.Forms.Form
    {
        private string _Dossier_ID;
        private string _Dossier_NDossier;
        public string Temp_var_pour_changement_num_dossier;
        private Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel __Langue;

        /// <summary>
        /// Both values are stored before InitializeComponent runs, and they are kept in private
        /// fields.
        /// </summary>
        public Frm_ChangerNum(string __Dossier_ID, string __Dossier_NDossier)
        {
            _Dossier_ID = __Dossier_ID;
            _Dossier_NDossier = __Dossier_NDossier;
            InitializeComponent();
        }

        /// <summary>
        /// Keeps the language object in __Langue and copies three of its strings: the caption of
        /// the generate button, the new-number label and its warning label.
        /// </summary>
        public void Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
        {
            __Langue = _Langue;
            btnGenererNum.Text = __Langue.btnchanger_num;
            Label1.Text = __Langue.Ctc_lbl_nouveau_num_dossier;
            Label2.Text = __Langue.Ctc_lbl_nouveau_num_dossier_attention;
        }

        private void LoadResources()
        {
        }

        private void btn_num_actuel_Click(object sender, System.EventArgs e)
        {
        }

        private void btnGenererNum_Click(object sender, System.EventArgs e)
        {
        }

        private void btnOK_Click(object sender, System.EventArgs e)
        {
        }

        private void OnLoadFramePasswordPrompt(object sender, System.EventArgs e)
        {
        }

        private void OnKeyUpTextBox1(object sender, System.Windows.Forms.KeyEventArgs e)
        {
        }
    }
}
