/*
 * Load adds one grid row per operator with a share of 0, then computes the total once. After that,
 * every cell edit and the "Tout ajouter" button, which spreads 100 across all rows, refresh the
 * total label through Calculer_total. Closing the form reads the share column again and leaves the
 * resulting text in reponse_texte. Both the total and the closing text parse shares with
 * Conversion.Val after replacing commas with dots.
 */
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using VB = Microsoft.VisualBasic;
using static Torlavo.Fonction_Communes.C_Traduction;
using static Torlavo.Fonction_Communes.Outils_Fichiers;
using static Torlavo.Fonction_Communes.Outils_Generaux;
using static Torlavo.Fonction_Communes.VisualStructure;
using static Torlavo.Fonction_Communes.C_General_Ressources;
using static Torlavo.Fonction_Communes.Outils_Divers;
using Microsoft.SqlServer.Server;
using static Torlavo.Fonction_Communes.Recherche_composants;
using static Torlavo.Fonction_Communes.Traitements_types;
using static Torlavo.Fonction_Communes.Outils_extraction_Document_Office;
using static Torlavo.Fonction_Communes.Outils_Word;
using static Torlavo.Fonction_Communes.Outils_Excel;
using VIBlend.Utilities;
using Torlavo.Fonction_Communes.C_Transfert_Variable;
using static Torlavo.Fonction_Communes.Remplissage_Formulaire_Avance;
using static Torlavo.Fonction_Communes.Remplissage_Formulaire_Simplifier;
using static Torlavo.Fonction_Communes.Maj_Botanique;
using static Torlavo.Fonction_Communes.C_Langues_Logiciel;
using Serilog;
using static Torlavo.Fonction_Communes.Calculs_Formule;
using static Torlavo.Fonction_Communes.Maj_Referentiel;
using static Torlavo.Fonction_Communes.C_Database;
using System.Data.SqlTypes;
using System.Windows.Controls;

using Key = System.Windows.Input.Key;
using System.Drawing.Drawing2D;
using System.Management;
using Torlavo.EXCEL;

namespace Torlavo.Odm
{
    internal partial class Frm_Gestion_Operateurs : System.Windows.Forms.Form
    {
        /// <summary>
        /// False while Load fills the grid, so CellValueChanged ignores any change raised during
        /// the fill and the total is computed once at the end.
        /// </summary>
        private bool _formLoaded = false;
        /// <summary>
        /// Null until the form closes; empty when no row has a share above 0.
        /// </summary>
        internal string reponse_texte;

        /// <summary>
        /// Lists the operators, each with the share of the dossier (in percent) that the user gives; on
        /// closing, reponse_texte names those with a share, e.g. "DUPONT (60 %) / MARTIN (40 %)".
        /// </summary>
        internal Frm_Gestion_Operateurs()
        {
            InitializeComponent();
            Load += Frm_Gestion_Operateurs_Load;
            DTGV_Operateurs_Bdd.CellValueChanged += DTGV_Operateurs_Bdd_CellValueChanged;
            Btn_ToutAjouter.Click += Btn_ToutAjouter_Click;
            FormClosing += Frm_Gestion_Operateurs_FormClosing;
        }

        private void Frm_Gestion_Operateurs_Load(object sender, System.EventArgs e)
        {
            Frm_Gestion_Operateurs formulaire = this;
            Mdl_Traduction.Traduction_Frm_Gestion_Operateurs(ref formulaire);
            foreach (Torlavo.Virtualisation.C_Donnees_Entreprises operateur in Torlavo.Virtualisation.C_Donnees_Entreprises.Lister_les_operateurs())
                DTGV_Operateurs_Bdd.Rows.Add(operateur.Nom_initiales, operateur.Nom_Opérateur, 0);
            _formLoaded = true;
            Calculer_total();
        }

        private void DTGV_Operateurs_Bdd_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (_formLoaded)
                Calculer_total();
        }

        /// <summary>Every operator gets an equal share; the last one takes what rounding leaves, so that they make 100 %.</summary>
        private void Btn_ToutAjouter_Click(object sender, System.EventArgs e)
        {
            // With 3 rows, the first two get Round(33.333, 2) = 33.33, leaving 33.34 for the last,
            // which brings the total to exactly 100. With no rows the loop does nothing and the
            // total shows 0.
            int nombre = DTGV_Operateurs_Bdd.Rows.Count;
            double reste = 100;
            for (int i = 0; i < nombre; i++)
            {
                double part = i == nombre - 1 ? reste : System.Math.Round(100.0 / nombre, 2);
                reste -= part;
                // Rounding again trims floating-point residue from the subtraction, e.g. 100 −
                // 33.33 − 33.33 is not exactly 33.34 as a double.
                DTGV_Operateurs_Bdd.Rows[i].Cells[DTGV_Operateurs_Bdd_Pourcentage.Index].Value = System.Math.Round(part, 2);
            }
            Calculer_total();
        }

        /// <summary>The total of the shares, in red while it is not 100 %.</summary>
        private void Calculer_total()
        {
            double total = 0;
            foreach (DataGridViewRow ligne in DTGV_Operateurs_Bdd.Rows)
                total += Conversion.Val(("" + ligne.Cells[DTGV_Operateurs_Bdd_Pourcentage.Index].Value).Replace(",", "."));
            // Rounding to 2 decimals before the comparison lets a sum like 33.33 + 33.33 + 33.34
            // match 100 despite floating-point error.
            total = System.Math.Round(total, 2);
            Lbl_total_pourcenatge.Text = total + " %";
            Lbl_total_pourcenatge.ForeColor = total == 100 ? System.Drawing.Color.Black : System.Drawing.Color.Red;
        }

        private void Frm_Gestion_Operateurs_FormClosing(object sender, FormClosingEventArgs e)
        {
            var parts = new System.Collections.Generic.List<string>();
            foreach (DataGridViewRow ligne in DTGV_Operateurs_Bdd.Rows)
            {
                double part = Conversion.Val(("" + ligne.Cells[DTGV_Operateurs_Bdd_Pourcentage.Index].Value).Replace(",", "."));
                // Rows with a share of 0 or below are left out, so operators left at 0 do not
                // appear.
                if (part > 0)
                    parts.Add(ligne.Cells[DTGV_Operateurs_Bdd_Nom.Index].Value + " (" + part + " %)");
            }
            reponse_texte = string.Join(" / ", parts);
        }
    }
}
