/*
 * An entry form for an apartment component. Its designer part lays out one labelled text box for
 * each heading, from "Murs" to "Lots", and the Enregistrer, Initialiser and Reprendre le dernier
 * buttons. It also wires Load and FormClosing to the handlers below. The constructor keeps the
 * component key and the validate-immediately flag in internal fields, so code holding the form can
 * read them back.
 */
using System;
using System.Windows.Forms;

namespace Torlavo.mDPE
{
    internal partial class Frame17Appartement : Form
    {

        /// <summary>
        /// Starts as an empty string and is replaced by the constructor's first argument.
        /// </summary>
        internal string Clef_code_Composant = string.Empty;
        internal bool Conposant_valider_immediatement_apres = false;

        #region Déclarations_globales
        private bool _formLoaded = false;
        private bool _Calcul_en_cours = false;
        #endregion

        public Frame17Appartement(string Clef_Composant, bool valider_immediatement_apres)
        {
            InitializeComponent();
            // Field initialisers run before this constructor body, so these two assignments
            // overwrite the empty key and the false default with the caller's values.
            Clef_code_Composant = Clef_Composant;
            Conposant_valider_immediatement_apres = valider_immediatement_apres;
        }

        private void Frame17Appartement_FormClosing(object sender, FormClosingEventArgs e)
        {
        }

        private void OnLoadFrame(object sender, EventArgs e)
        {
        }

        internal void EnregisterComposant()
        {
        }

        private void Chargement_composant()
        {
        }

        private void Btn_initialiser_dernier_Click(object sender, EventArgs e)
        {
        }

        private void Chargement_composant_Appartement(C_DPE_Zones_homogenes composant_en_cours, bool pas_copier_lot)
        {
        }

        private void btn_Enregistrer_Click(object sender, EventArgs e)
        {
        }

        private void Btn_initialiser_Click(object sender, EventArgs e)
        {
        }
    }
}
