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
            Mdl_Chargement_Sauvegarde.FormulaireODM = this;
            Mdl_Chargement_Sauvegarde.ODM_Charger_les_donnees(true);
            Actualiser_calcul();
            _formLoaded = true;
        }

        /// <summary>Saves the mission order into its dossier, its folder made if it has none.</summary>
        private void Btn_enregistrer_Click(object sender, EventArgs e)
        {
            Mdl_Chargement_Sauvegarde.FormulaireODM = this;
            Mdl_Chargement_Sauvegarde.ODM_Sauvegarder_les_donnees(true, false);
        }

        /// <summary>The controls that show a field of the dossier's record card (C_Donnees_Dossier), by the field's name.</summary>
        internal List<C_Liaison_Composant_Champ_dans_base> Liaisons()
        {
            var liaisons = new List<C_Liaison_Composant_Champ_dans_base>();
            foreach (var (composant, champ) in new (Control, string)[] {
                (_Txt_DO_Societe, nameof(C_Donnees_Dossier.Commanditaire_Tutelle)), (_Txt_DO_contact, nameof(C_Donnees_Dossier.Commanditante_Tutelle_a_l_attention_de)),
                (_Txt_DO_Adresse, nameof(C_Donnees_Dossier.Commanditante_Tutelle_Adresse)), (_Txt_DO_CP, nameof(C_Donnees_Dossier.Commanditante_Tutelle_Code_Postal)),
                (_Txt_Prop_Contact, nameof(C_Donnees_Dossier.Proprietaire_Nom)), (_Txt_Prop_Adresse, nameof(C_Donnees_Dossier.Proprietaire_Adresse)),
                (_Txt_Prop_CP, nameof(C_Donnees_Dossier.Proprietaire_Code_postal)), (_Txt_Prop_Ville, nameof(C_Donnees_Dossier.Proprietaire_Commune)),
                (_Txt_Prop_Tel, nameof(C_Donnees_Dossier.Proprietaire_Telephone_fixe)), (_Txt_Prop_Mail, nameof(C_Donnees_Dossier.Proprietaire_Mail)),
                (_Txt_bien_Adresse, nameof(C_Donnees_Dossier.Designation_bien_Adresse)), (_Txt_bien_CP, nameof(C_Donnees_Dossier.Designation_bien_Code_postal)),
                (_Txt_bien_Ville, nameof(C_Donnees_Dossier.Designation_bien_Commune)), (_Txt_cadastre, nameof(C_Donnees_Dossier.Partie_Bien___Partie_visitee_Numero_cadastre)),
                (_Txt_Notes_libres, nameof(C_Donnees_Dossier.Observations___Strategie_d_approche)) })
                liaisons.Add(new C_Liaison_Composant_Champ_dans_base(composant, champ));
            return liaisons;
        }

        /// <summary>Shows the dossier's operator, invoice lines and payments, and their totals.</summary>
        internal void Afficher_dossier(C__Dossier dossier, C_General_Bien general)
        {
            _Cmb_nom_operateur.Text = general?.Gen_Nom_operateur ?? "";
            _DTGV_Facturation.Rows.Clear();
            _DTGV_Paiement.Rows.Clear();
            foreach (C_Donnees_Facture_Prestations l in dossier.LignesFacture ?? new List<C_Donnees_Facture_Prestations>())
                _DTGV_Facturation.Rows.Add(l.No, l.Num_facturation, l.RéfCommande, l.Produit, l.Nomproduit, null, l.PrixUnitaire, l.TauxTVA, l.Quantité, l.Remise, null, null, null, l.Id_facturation);
            foreach (C_Donnees_Facture_Paiements p in dossier.LignesPaiement ?? new List<C_Donnees_Facture_Paiements>())
                _DTGV_Paiement.Rows.Add(p.No, p.Date_paiement, p.Type_Paiement, p.Quantite_payee, p.RéfPaiement, p.RéfCommande, p.Id_facturation);
            Actualiser_calcul();
        }

        /// <summary>Takes the operator, invoice lines (with their totals) and payments shown into the dossier.</summary>
        internal void Lire_dossier(C__Dossier dossier, C_General_Bien general)
        {
            general.Gen_Nom_operateur = _Cmb_nom_operateur.Text;
            Actualiser_calcul();
            dossier.LignesFacture = new List<C_Donnees_Facture_Prestations>();
            foreach (DataGridViewRow r in _DTGV_Facturation.Rows)
                dossier.LignesFacture.Add(new C_Donnees_Facture_Prestations
                {
                    No = (long)Valeur(r.Cells[_DTGV_Facturation_no.Index].Value), Num_facturation = "" + r.Cells[_DTGV_Facturation_Numfacture.Index].Value,
                    RéfCommande = "" + r.Cells[_DTGV_Facturation_RéfCommande.Index].Value, Produit = "" + r.Cells[_DTGV_Facturation_Produit.Index].Value,
                    Nomproduit = "" + r.Cells[_DTGV_Facturation_Nomproduit.Index].Value, Prix_unitaire_TTC = "" + r.Cells[_DTGV_Facturation_PrixUnitaireTTC.Index].Value,
                    PrixUnitaire = Valeur(r.Cells[_DTGV_Facturation_PrixUnitaireHT.Index].Value), TauxTVA = Valeur(r.Cells[_DTGV_Facturation_TauxTVA.Index].Value),
                    Quantité = Valeur(r.Cells[_DTGV_Facturation_Quantité.Index].Value), Remise = Valeur(r.Cells[_DTGV_Facturation_Remise.Index].Value),
                    total_HT = Valeur(r.Cells[_DTGV_Facturation_TotalHT.Index].Value), TVA = Valeur(r.Cells[_DTGV_Facturation_TVA.Index].Value),
                    total_TTC = Valeur(r.Cells[_DTGV_Facturation_TotalTTC.Index].Value), Id_facturation = "" + r.Cells[_DTGV_Facturation_Idfacturation.Index].Value
                });
            dossier.LignesPaiement = new List<C_Donnees_Facture_Paiements>();
            foreach (DataGridViewRow r in _DTGV_Paiement.Rows)
                dossier.LignesPaiement.Add(new C_Donnees_Facture_Paiements
                {
                    No = (long)Valeur(r.Cells[_DTGV_Paiement_No.Index].Value), Date_paiement = "" + r.Cells[_DTGV_Paiement_Datepaiement.Index].Value,
                    Type_Paiement = "" + r.Cells[_DTGV_Paiement_TypePaiement.Index].Value, Quantite_payee = Valeur(r.Cells[_DTGV_Paiement_Quantitepayee.Index].Value),
                    RéfPaiement = "" + r.Cells[_DTGV_Paiement_RéfPaiement.Index].Value, RéfCommande = "" + r.Cells[_DTGV_Paiement_RéfCommande.Index].Value,
                    Id_facturation = "" + r.Cells[_DTGV_Paiement_Idfacturation.Index].Value
                });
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
