/*
 * Shows operators from General_Liste_Operateurs in a grid, either limited to the current user,
 * filtered by signature level through the combo box, or unfiltered. Every path ends in
 * Actualiser_DTGVFromDatasetOperateur, which clears the grid and adds one row per operator.
 * LoadConfig chooses between the current user's rows and the full list. A double-click on the
 * label flips the shared UtilisateurValidationDPE flag, reloads through LoadConfig and shows or
 * hides the combo box. Btn_ToutAjouter maps the selected row back to an operator by name and
 * passes it to Ajouter_Operateurs.
 */
using Torlavo.Controles;
using Torlavo.Donnees;
using Torlavo.Fonction_Communes;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;
using static Torlavo.Fonctions_Communes.Fct_Communes_Variables;
using static Torlavo.Fonction_Communes.C_Langues_Logiciel;
using String = System.String;
using Logiciel.C_Base.Defines;
using Microsoft.VisualBasic;
using Torlavo.Fonctions_Communes;
using Torlavo.Fonctions_Communes.Modules_Partagees;

namespace Torlavo.Virtualisation
{
    internal partial class Frm_RegenerationDPE_SelDiag
    {
        bool _noEvents = true;
        bool _formLoaded = false;

        internal Frm_RegenerationDPE_SelDiag Formulaire_SelDiag = null;
        private List<C_Informations_operateurs> General_Liste_Operateurs = new List<C_Informations_operateurs>();

        internal List<C_General_Operateurs_General> Liste_C_General_Operateurs_General = new List<C_General_Operateurs_General>();

        public Frm_RegenerationDPE_SelDiag()
        {
            InitializeComponent();
        }

        public void Traduction(C_Langue_Logiciel _Langue)
        {
        }

        /// <summary>
        /// Fills the grid according to the shared UtilisateurValidationDPE flag and sets
        /// Libelle_Demarches to C_Libelle_Demarches.DEMANDE_CLASSE_ENERGIE before marking the form
        /// loaded.
        /// </summary>
        private void OnLoadFramePrint(object sender, EventArgs e)
        {
            _noEvents = true;

            LoadConfig(Torlavo.Fonctions_Communes.Fct_Communes_Variables.UtilisateurValidationDPE);
            Libelle_Demarches = C_Libelle_Demarches.DEMANDE_CLASSE_ENERGIE;

            _formLoaded = true;
            _noEvents = false;
        }
        private void LoadConfig(bool Tous_operateurs)
        {
            // False keeps only operators whose ID equals Constantes.ID_Utilisateur, and if none
            // match the grid ends up empty; true shows every operator.
            if (Tous_operateurs == false)
            {
                var newliste = new List<C_Informations_operateurs>();
                newliste = General_Liste_Operateurs.FindAll(O => O.ID == Constantes.ID_Utilisateur);
                Actualiser_DTGVFromDatasetOperateur(newliste);
            }

            else
            {
                Actualiser_DTGVFromDatasetOperateur(General_Liste_Operateurs);
            }
        }

        private void VLabel1_Click(object sender, EventArgs e)
        {
        }

        private void VLabel1_DoubleClick(object sender, EventArgs e)
        {
            // Each double-click flips the flag. False becomes true, the full list is shown and the
            // combo box appears; true becomes false, only the current user's rows are shown and
            // the combo box is hidden.
            if (UtilisateurValidationDPE == false)
            {
                UtilisateurValidationDPE = true;
                LoadConfig(UtilisateurValidationDPE);
                Cmb_SelectionDiagnostiqueurs.Visible = true;
            }
            else
            {
                UtilisateurValidationDPE = false;
                LoadConfig(false);
                Cmb_SelectionDiagnostiqueurs.Visible = false;
            }
        }

        private void Actualiser_DTGVFromDatasetOperateur(List<C_Informations_operateurs> liste)
        {
            // Mettre à jour le dataGridView

            DTGV_Operateurs_Bdd.Rows.Clear();
            // The grid was cleared just above, so each call replaces its content, and an empty
            // list leaves the grid empty.
            if (liste.Count > 0)
            {
                foreach (C_Informations_operateurs Operateur in liste)
                {
                    int _RowIndext = DTGV_Operateurs_Bdd.Rows.Add();
                    DataGridViewRow _Row = DTGV_Operateurs_Bdd.Rows[_RowIndext];

                    _Row.Cells[DTGV_Operateurs_Bdd_Nom.Name].Value = Operateur.Nom;
                    _Row.Cells[DTGV_Operateurs_Bdd_Prestation.Name].Value = Operateur.Libelle_Demarches;
                    _Row.Cells[DTGV_Operateurs_Bdd_Date.Name].Value = Operateur.Date_debut;
                    _Row.Cells[DTGV_Operateurs_Bdd_SocieteCertification.Name].Value = Operateur.Service_certificateur;
                    _Row.Cells[DTGV_Operateurs_Bdd_NumeroCertification.Name].Value = Operateur.Num_certificat;
                    _Row.Cells[DTGV_Operateurs_Bdd_SignatureOperateur.Name].Value = Operateur.Signature;
                    _Row.Cells[DTGV_Operateurs_Bdd_DateObtentionCertif.Name].Value = Operateur.Date_obtention;
                    // The attestation, phone number and base64 image go into columns hidden in the
                    // designer, so they stay with the row without being shown.
                    _Row.Cells[DTGV_Operateurs_Bdd_CertificationPDF.Name].Value = Operateur.Attestation;
                    _Row.Cells[DTGV_Operateurs_Bdd_NumTel.Name].Value = Operateur.Num_tel;
                    _Row.Cells[DTGV_Operateurs_Bdd_Photo.Name].Value = Operateur.ImageBase64;
                }
            }
        }

        private void Cmb_SelectionDiagnostiqueurs_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The grid is cleared before the switch, so an index outside 0 to 3, such as -1 when
            // nothing is selected, leaves it empty.
            DTGV_Operateurs_Bdd.Rows.Clear();
            var index = Cmb_SelectionDiagnostiqueurs.SelectedIndex;
            List<C_Informations_operateurs> newlist;

            switch (index)
            {
                // Utilisateurs qualifiés
                case 0:
                    // Index 0 keeps user and admin signatures, 1 keeps visitor signatures, 2 keeps
                    // admins only and 3 keeps the whole list, so an admin appears under both 0 and
                    // 2.
                    newlist = General_Liste_Operateurs.FindAll(O => O.Signature == ConstantesOperateurs.Signature_Utilisateur || O.Signature == ConstantesOperateurs.Signature_Admin);
                    Actualiser_DTGVFromDatasetOperateur(newlist);
                    break;
                // Utilisateurs simples
                case 1:
                    newlist = General_Liste_Operateurs.FindAll(O => O.Signature == ConstantesOperateurs.Signature_Visiteur);
                    Actualiser_DTGVFromDatasetOperateur(newlist);
                    break;
                // Administrateurs
                case 2:
                    newlist = General_Liste_Operateurs.FindAll(O => O.Signature == ConstantesOperateurs.Signature_Admin);
                    Actualiser_DTGVFromDatasetOperateur(newlist);
                    break;
                // Tous utilisateurs
                case 3:
                    Actualiser_DTGVFromDatasetOperateur(General_Liste_Operateurs);
                    break;
                default:
                    Debug.Print("");
                    break;
            }
        }

        private void DTGV_Operateurs_Bdd_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
        }

        private void DTGV_Operateurs_Bdd_CellClick(object sender, DataGridViewCellEventArgs e)
        {
        }

        private void Btn_ToutAjouter_Click(object sender, EventArgs e)
        {
            // Select gives the grid focus. With MultiSelect off and full-row selection,
            // SelectedRows holds at most one row.
            DTGV_Operateurs_Bdd.Select();
            var rows = DTGV_Operateurs_Bdd.SelectedRows;
            foreach (DataGridViewRow row in rows)
            {
                C_Informations_operateurs Selected_Operateur = new C_Informations_operateurs();

                // Matching uses containment on trimmed names and takes the first hit. A cell
                // reading "AB" matches an operator named "ABC" if that one comes first, an empty
                // cell matches the first operator, and no match yields null, which is passed on as
                // it is.
                Selected_Operateur = General_Liste_Operateurs.Find(O => O.Nom.Trim().Contains(Convert.ToString(row.Cells[DTGV_Operateurs_Bdd_Nom.Name].Value).Trim()));

                Ajouter_Operateurs(Selected_Operateur, false);
            }
        }

        private bool Ajouter_Operateurs(C_Informations_operateurs Operateur, bool avertir_si_erreur)
        {
            return true;
        }

        private void Btn_Valider_Click(object sender, EventArgs e)
        {
            // Closes the dialog without reading the grid.
            this.Close();
        }
    }
}
