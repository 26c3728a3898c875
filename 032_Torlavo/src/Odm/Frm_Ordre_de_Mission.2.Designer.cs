using System;
using System.Windows.Forms;

namespace Torlavo.Odm
{
    partial class Frm_Ordre_de_Mission
    {
        private void DTGV_Paiement_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
        }

        /// <summary>
        /// Each invoice line from its unit price excluding tax less its discount in percent, times its
        /// quantity, then its VAT and its total including tax (as C__Dossier.Calculer_Detail_ligne_Facture
        /// works from the price excluding tax); the totals add up the lines as written, and what remains to
        /// be paid is the total including tax less the payments.
        /// </summary>
        internal void Actualiser_calcul()
        {
            double total_HT = 0, total_TVA = 0, total_TTC = 0, total_paye = 0;
            _changement_en_cours = true;
            foreach (DataGridViewRow ligne in _DTGV_Facturation.Rows)
            {
                var prestation = new Torlavo.Virtualisation.C_Donnees_Facture_Prestations
                {
                    PrixUnitaire = Valeur(ligne.Cells[_DTGV_Facturation_PrixUnitaireHT.Index].Value),
                    TauxTVA = Valeur(ligne.Cells[_DTGV_Facturation_TauxTVA.Index].Value),
                    Quantité = Valeur(ligne.Cells[_DTGV_Facturation_Quantité.Index].Value),
                    Remise = Valeur(ligne.Cells[_DTGV_Facturation_Remise.Index].Value)
                };
                prestation.total_HT = prestation.Prix_unitaire_HT() * prestation.Quantité;
                prestation.TVA = prestation.total_HT * prestation.TauxTVA / 100.0;
                prestation.total_TTC = prestation.total_HT + prestation.TVA;
                ligne.Cells[_DTGV_Facturation_PrixUnitaireTTC.Index].Value = Montant(prestation.PrixUnitaire * (1.0 + prestation.TauxTVA / 100.0));
                ligne.Cells[_DTGV_Facturation_TotalHT.Index].Value = Montant(prestation.total_HT);
                ligne.Cells[_DTGV_Facturation_TVA.Index].Value = Montant(prestation.TVA);
                ligne.Cells[_DTGV_Facturation_TotalTTC.Index].Value = Montant(prestation.total_TTC);
                total_HT += Valeur(ligne.Cells[_DTGV_Facturation_TotalHT.Index].Value);
                total_TVA += Valeur(ligne.Cells[_DTGV_Facturation_TVA.Index].Value);
                total_TTC += Valeur(ligne.Cells[_DTGV_Facturation_TotalTTC.Index].Value);
            }
            foreach (DataGridViewRow paiement in _DTGV_Paiement.Rows)
                total_paye += Valeur(paiement.Cells[_DTGV_Paiement_Quantitepayee.Index].Value);
            _Txt_CA_HT.Text = Montant(total_HT);
            _Txt_CA_TVA.Text = Montant(total_TVA);
            _Txt_CA_TTC.Text = Montant(total_TTC);
            _Txt_CA_paye.Text = Montant(total_paye);
            _Txt_restant_a_payer.Text = Montant(total_TTC - total_paye);
            _changement_en_cours = false;
        }

        private void bnCreerDevis_Click(object sender, EventArgs e)
        {
        }

        private void bnCreerDevis__Click()
        {
        }

        private void bnCreerFacture_Click(object sender, EventArgs e)
        {
        }

        private void bnCreerFacture__Click()
        {
        }

        private void Btn_creer_sous_facture_Click(object sender, EventArgs e)
        {
        }

        public void Vider_les_champs_de_facturation()
        {
        }

        private void Btn_Detail_Facture_Click(object sender, EventArgs e)
        {
        }

        private bool FacturationBloquee
        {
            get
            {
                return true;
            }
        }

        private bool AvertissementFacturationAccepte()
        {
            return true;
        }

        private void AppliquerBlocageDemande()
        {
        }

        private void AjouterLienInformationFacturationV4()
        {
        }

        private void LienInformationFacturationV4_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
        }

        private void VTabControl_Principale_SelectedIndexChanged(object sender, EventArgs e)
        {
        }

        private void MasquerFacturation()
        {
        }

        private void Btn_Verrouiller_Facture_Click(object sender, EventArgs e)
        {
        }

        internal void Btn_Verrouiller_Paiement_Click(object sender, EventArgs e)
        {
        }

        public string Fn_Generer_nouveau_num_facure(string _id, bool duplication)
        {
            return null;
        }

        public string Fn_Generer_nouveau_num_devis(string _id, bool duplication)
        {
            return null;
        }

        private void Lbl_facture_Click(object sender, EventArgs e)
        {
        }

        private void Lbl_facture_DoubleClick(object sender, EventArgs e)
        {
        }

        /// <summary>Shares the dossier between operators; their names and shares become its operator.</summary>
        private void Btn_Multi_operateurs_Click(object sender, EventArgs e)
        {
            using (var formulaire = new Frm_Gestion_Operateurs())
            {
                formulaire.ShowDialog(this);
                if (!string.IsNullOrEmpty(formulaire.reponse_texte))
                    _Cmb_nom_operateur.Text = formulaire.reponse_texte;
            }
        }

        private void Btn_SaveSize_Click(object sender, EventArgs e)
        {
        }

        private void TsmiCadastre_Click(object sender, EventArgs e)
        {
        }

        private void TsmiGeoPortail_Click(object sender, EventArgs e)
        {
        }

        private void Accesseur_Interne_1()
        {
        }

        private void Accesseur_Interne_2()
        {
        }

        private void Accesseur_Interne_3()
        {
        }

        private void Accesseur_Interne_4()
        {
        }

        private void Accesseur_Interne_5()
        {
        }

        private void Accesseur_Interne_6()
        {
        }
    }
}
