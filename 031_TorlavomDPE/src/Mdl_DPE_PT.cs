/*
 * Static helpers that act on a DataGridView passed in by the caller. No grid is held between
 * calls, so the two colours set by the static constructor are the only state the module keeps.
 */
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;
using System.Drawing;

namespace Torlavo.mDPE
{
    /// <summary>
    /// StandardModule marks the sealed class as a Visual Basic module, so its members are reached
    /// through the type name rather than through an instance.
    /// </summary>
    [StandardModule()]
    internal sealed class Mdl_DPE_PT
    {
        private static System.Drawing.Color Couleur_valeur_a_100;
        private static System.Drawing.Color Couleur_valeur_a_50;

        /// <summary>
        /// The runtime runs a static constructor before the first access to any static member, so
        /// both colours are set before any method here can read them.
        /// </summary>
        static Mdl_DPE_PT()
        {
            Couleur_valeur_a_100 = Color.LightBlue;
            Couleur_valeur_a_50 = Color.LightCyan;
        }

        /// <summary>
        /// The grid is passed by ref, so a method may assign a different DataGridView to the
        /// caller's variable, not just change the grid that was passed.
        /// </summary>
        public static string Sauvegarder_Liste_des_ponts_thermiques(ref DataGridView DTGVPonts_thermiques)
        {
            return null;
        }

        public static void ajouter_longueur_du_pont_thermique_refend_IC(ref DataGridView DTGVPonts_thermiques)
        {
        }

        public static void Chargement_composant_pont_thermique(ref DataGridView DTGVPonts_thermiques, string Clef_code_Composant_a_forcer, string Type_Composants_a_ajouter)
        {
        }

        public static void Chargement_composant_pont_thermique_avec_lineaire_de_murs(ref DataGridView DTGVPonts_thermiques, string Clef_code_Composant_a_forcer, string Type_Composants_a_ajouter)
        {
        }

        /// <summary>
        /// Private, so it can be called only from inside this module.
        /// </summary>
        private static void Chargement_composant_pont_thermique_avec_lineaire_de_murs_tr(ref DataGridView DTGVPonts_thermiques, string _type_composant_a_tester)
        {
        }

        public static void DTGVPonts_thermiques_sauvegarder(ref DataGridView DTGVPonts_thermiques)
        {
        }

        /// <summary>
        /// Callers may leave out the last argument, in which case _verrouiller_cellule is false.
        /// </summary>
        private static void ajouter_longueur_du_pont_thermique(ref DataGridView DTGVPonts_thermiques, string _clef_mur, string _clef_composant, double _longueur_du_pont_thermique, bool _verrouiller_cellule = false)
        {
        }

        public static bool verifier_presence_mur_dans_flexgrid(ref DataGridView DTGVPonts_thermiques, string _clef_composant_a_verifier)
        {
            return true;
        }

        public static int Colonne_mur_dans_flexgrid(ref DataGridView DTGVPonts_thermiques, string _clef_composant_a_verifier)
        {
            return 0;
        }

        public static bool verifier_presence_composant_dans_flexgrid(ref DataGridView DTGVPonts_thermiques, string _clef_composant_a_verifier)
        {
            return true;
        }

        public static bool verifier_presence_composant_dans_flexgrid_by_nom(ref DataGridView DTGVPonts_thermiques, string _nom_composant_a_verifier)
        {
            return true;
        }
    }
}
