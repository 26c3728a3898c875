using System;
using System.Collections.Generic;
using System.Globalization;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Torlavo.Fonction_LDiag;
using Torlavo.Virtualisation;

namespace Torlavo.Odm
{
    /// <summary>
    /// The mission order of a dossier: its planning (dossier number, operators) and its invoicing (the
    /// invoice lines with their discount, the payments and the totals that Actualiser_calcul keeps).
    /// </summary>
    partial class Frm_Ordre_de_Mission
    {
        internal Frm_Ordre_de_Mission()
        {
            InitializeComponent();
            Load += Frm_Ordre_de_Mission_Load;
        }

        private void Frm_Ordre_de_Mission_Load(object sender, EventArgs e)
        {
            Frm_Ordre_de_Mission formulaire = this;
            Mdl_Traduction.Traduction_Frm_Ordre_de_Mission(ref formulaire);
            _Txt_num_dossier.Text = id_dossier_a_ouvrir;
            _liste_Donnees_Entreprises = C_Donnees_Entreprises.Lister_les_operateurs();
            foreach (C_Donnees_Entreprises operateur in _liste_Donnees_Entreprises)
                _Cmb_nom_operateur.Items.Add(operateur.Nom_Opérateur);
            Actualiser_calcul();
            _formLoaded = true;
        }

        private void DTGV_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (_formLoaded && !_changement_en_cours)
                Actualiser_calcul();
        }

        /// <summary>A new invoice line numbered after the last one, quantity 1 and no discount.</summary>
        private void Btn_composant_ajouter_Click(object sender, EventArgs e)
        {
            var lignes = new List<C_Donnees_Facture_Prestations>();
            foreach (DataGridViewRow ligne in _DTGV_Facturation.Rows)
                lignes.Add(new C_Donnees_Facture_Prestations { No = (long)Valeur(ligne.Cells[_DTGV_Facturation_no.Index].Value) });
            long no = C_Donnees_Facture_Prestations.determiner_numero_suivant_Prestattion(lignes);
            _DTGV_Facturation.Rows.Add(no, null, null, null, null, null, null, null, 1, 0);
            Actualiser_calcul();
        }

        private void Btn_composant_effacer_Click(object sender, EventArgs e)
        {
            if (_DTGV_Facturation.CurrentRow == null)
                return;
            _DTGV_Facturation.Rows.Remove(_DTGV_Facturation.CurrentRow);
            Actualiser_calcul();
        }

        /// <summary>
        /// Asks the unit price excluding tax after discount of the current line; the difference with its
        /// unit price is the discount (Mdl_Variables_ODM._montant_remise), kept on the line in percent.
        /// </summary>
        private void Btn_composant_crer_remise_Click(object sender, EventArgs e)
        {
            DataGridViewRow ligne = _DTGV_Facturation.CurrentRow;
            if (ligne == null)
                return;
            double prix_unitaire = Valeur(ligne.Cells[_DTGV_Facturation_PrixUnitaireHT.Index].Value);
            if (prix_unitaire == 0)
                return;
            string[] choix = null;
            string saisie = Inputbox_main.Message_Inputbox(Mdl_Traduction.Traduction_Entrez_prix_apres_remise(), Mdl_Traduction.Traduction_PrixUnitaireHorsTax(), "", C_type_inputbox.Combo, ref choix);
            if (string.IsNullOrEmpty(saisie))
                return;
            Mdl_Variables_ODM._montant_remise = prix_unitaire - Valeur(saisie);
            ligne.Cells[_DTGV_Facturation_Remise.Index].Value = Mdl_Variables_ODM._montant_remise / prix_unitaire * 100.0;
            Actualiser_calcul();
        }

        /// <summary>A new payment numbered after the last one, dated today.</summary>
        private void Btn_paiement_ajouter_Click(object sender, EventArgs e)
        {
            var paiements = new List<C_Donnees_Facture_Paiements>();
            foreach (DataGridViewRow ligne in _DTGV_Paiement.Rows)
                paiements.Add(new C_Donnees_Facture_Paiements { No = (long)Valeur(ligne.Cells[_DTGV_Paiement_No.Index].Value) });
            long no = C_Donnees_Facture_Paiements.determiner_numero_suivant_Paiements(paiements);
            _DTGV_Paiement.Rows.Add(no, DateTime.Today.ToShortDateString());
            Actualiser_calcul();
        }

        private void Btn_paiement_effacer_Click(object sender, EventArgs e)
        {
            if (_DTGV_Paiement.CurrentRow == null)
                return;
            _DTGV_Paiement.Rows.Remove(_DTGV_Paiement.CurrentRow);
            Actualiser_calcul();
        }

        /// <summary>A figure as the grids and totals hold it; a comma decimal is read as a point, an empty cell as 0.</summary>
        private static double Valeur(object cellule)
        {
            return Conversion.Val(("" + cellule).Replace(",", "."));
        }

        private static string Montant(double valeur)
        {
            return Math.Round(valeur, 2, MidpointRounding.AwayFromZero).ToString("0.00", CultureInfo.CurrentCulture);
        }
    }
}
