/*
 * Gathers static entry points for loading and saving DPE folder data, each taking a database path
 * and, for most, a database name. Every method with no return value returns without changing
 * anything. Each method returning a list or a C_Z_DPE_2012_General returns null, and every
 * Sauvegarder method reports true, so callers see success but must null-check anything they load.
 * The only shared state read is the tariff count captured when the class is initialized.
 */
using Torlavo.Virtualisation;
using System.Windows.Forms;
using System.Collections.Generic;

namespace Torlavo.mDPE
{
    internal static class Mdl_Chargement_Sauvegarde_DPE
    {
        private static string sauvagarde_format_xml = "";

        /// <summary>
        /// The static initializer copies the tariff list's Count once, when this class is first
        /// initialized. Items later added to or removed from
        /// Mdl_DPE_Variables.Liste_Complete_Tarifs_reco do not change it, and if the list is still
        /// the empty one it starts as, the stored value is 0.
        /// </summary>
        private static long nb_lignes_C_Z_DPE_Tarifs_avantcorrectif = Mdl_DPE_Variables.Liste_Complete_Tarifs_reco.Count;

        internal static void Initialisation_des_champs_par_defaut()
        {
        }


        /// <summary>
        /// Omitting viderdonnees passes true; the body does nothing with either value.
        /// </summary>
        internal static void Charger_Dossier_DPE(string chemin_base_de_donnee, string base_de_donnee, bool viderdonnees = true)
        {
        }


        /// <summary>
        /// Returns null rather than an empty list, so iterating the result without a check throws.
        /// </summary>
        internal static List<C_Z_Dossier_DPE_Abonnements> Charger_liste_abonnements_DPE(string chemin_base_de_donnee, string base_de_donnee, string type_bases)
        {
            return null;
        }

        internal static void Charger_Dossier_DPE_General(string chemin_base_de_donnee, string base_de_donnee, bool viderdonnees = true)
        {
        }

        internal static void Charger_Dossier_DPE_General_OLD(string chemin_base_de_donnee, string base_de_donnee, bool viderdonnees = true)
        {
        }
        internal static List<C_Z_DPE_Tarifs> Charger_Liste_Complete_Tarifs_reco(string chemin_base_de_donnee, string base_de_donnee)
        {
            return null;
        }

        internal static List<C_Z_Dossier_DPE_Abonnements> Charger_Liste_Complete_Abonnements_reco(string chemin_base_de_donnee, string base_de_donnee)
        {
            return null;
        }

        internal static List<C_Z_Dossier_DPE_Composants> Charger_Liste_Complete_Composant_reco(string chemin_base_de_donnee, string base_de_donnee)
        {
            return null;
        }

        internal static void Charger_Listes_Zones_homogenes(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        /// <summary>
        /// Declared public, but the enclosing class is internal, so its reach is no wider than the
        /// internal members beside it.
        /// </summary>
        public static void Sauvegarde_Dossier_DPE(string chemin_base_de_donnee, string base_de_donnee)
        {
        }


        /// <summary>
        /// Reports true without writing anything, so a true result does not show that data reached
        /// the path.
        /// </summary>
        internal static bool Sauvegarder_Table_Liste_appartements_a_imprimer(string chemin_base_de_donnee)
        {

            return true;

        }

        internal static bool Sauvegarder_Table_ComposantDPE(string chemin_base_de_donnee, string base_de_donnee, List<C_Z_Dossier_DPE_Composants> _Liste_Composant, string type_bases)
        {

            return true;

        }




        internal static bool Sauvegarder_Table_DPE_Abonnements(string chemin_base_de_donnee, string base_de_donnee, List<C_Z_Dossier_DPE_Abonnements> _Liste_Composant, string type_composant)
        {

            return true;

        }

        internal static bool Sauvegarder_Table_DPE_Details(string chemin_base_de_donnee, string base_de_donnee, List<C_Z_DPE_2012_Calcul_Details> _Liste_Composant, bool reco, string type_bases)
        {

            return true;

        }

        /// <summary>
        /// Returns null instead of a C_Z_DPE_2012_General, so callers must not dereference the
        /// result unchecked.
        /// </summary>
        internal static C_Z_DPE_2012_General Sauvegarde_DPE_General(string chemin_base_de_donnee, string base_de_donnee)
        {
            return null;
        }

        internal static bool Sauvegarder_Table_DPE_Liste_Complete_Composant_reco(string chemin_base_de_donnee, string base_de_donnee, List<C_Z_Dossier_DPE_Composants> _Liste)
        {

            return true;

        }

        internal static bool Sauvegarder_Table_DPE_Liste_Complete_Abonnements_reco(string chemin_base_de_donnee, string base_de_donnee, List<C_Z_Dossier_DPE_Abonnements> _Liste)
        {

            return true;

        }

        internal static bool Sauvegarder_Table_DPE_Liste_Complete_Tarifs_reco(string chemin_base_de_donnee, string base_de_donnee)
        {

            return true;

        }

        internal static void CorrectifC_Z_DPE_Tarifs()
        {
        }

        internal static bool Sauvegarder_Table_DPE_Liste_Complete_Amelioration(string chemin_base_de_donnee, string base_de_donnee, List<C_Z_DPE_Amelioration> _Liste)
        {

            return true;

        }


        internal static bool Sauvegarder_Table_DPE_Liste_Complete_DPE_Details(string chemin_base_de_donnee, string base_de_donnee, List<C_Z_DPE_2012_Calcul_Details> _Liste)
        {

            return true;

        }
        internal static bool Sauvegarder_Table_Zones_homogenes(string chemin_base_de_donnee, string base_de_donnee)
        {

            return true;

        }


        internal static void Sauvegarder_DPE_Details_Calcul_HSP(string chemin_base_de_donnee, string base_de_donnee)
        {
        }
    }
}
