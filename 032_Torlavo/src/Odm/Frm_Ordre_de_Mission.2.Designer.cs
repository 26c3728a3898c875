using System;
using System.Windows.Forms;

namespace Torlavo.Odm
{
    partial class Frm_Ordre_de_Mission
    {
        private void DTGV_Paiement_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
        }

        internal void Actualiser_calcul()
        {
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

        private void Btn_Multi_operateurs_Click(object sender, EventArgs e)
        {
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
