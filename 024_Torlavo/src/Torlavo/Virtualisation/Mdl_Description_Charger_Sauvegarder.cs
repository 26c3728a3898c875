/*
 * Each description section has a load and a save routine: Batiements, Pieces, CREP, General,
 * Perval and OPH. All twelve take the same path and database name parameters. All twelve bodies
 * are empty. No call reads or writes anything, and the order of load and save calls does not
 * matter.
 */
using Microsoft.VisualBasic;

namespace Torlavo.Virtualisation
{
    internal class Mdl_Description_Charger_Sauvegarder
    {
        /// <summary>
        /// The Desciption spelling in this name and in the Pieces names is part of the identifier.
        /// Callers must match it exactly.
        /// </summary>
        public static void Charger_VDossier_Client_General_Desciption_Batiements(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        /// <summary>
        /// Save counterpart of the load above. Neither parameter is used.
        /// </summary>
        public static void Sauvegarder_VDossier_Client_General_Desciption_Batiements(string chemin_base_de_donnee, string base_de_donnee)
        {
        }


        // **********************************************

        public static void Charger_VDossier_Client_General_Desciption_Pieces(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        /// <summary>
        /// Save for the Pieces section. It returns without writing anything.
        /// </summary>
        public static void Sauvegarder_VDossier_Client_General_Desciption_Pieces(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        // ************************************************

        public static void Charger_VDossier_Client_General_Description_CREP(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        /// <summary>
        /// CREP description save. Its empty body accepts any path or name.
        /// </summary>
        public static void Sauvegarder_VDossier_Client_General_Description_CREP(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        // **********************************************

        public static void Charger_VDossier_Client_General_Description_General(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        /// <summary>
        /// General description save. Both parameters are ignored.
        /// </summary>
        public static void Sauvegarder_VDossier_Client_General_Description_General(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        // **********************************************
        public static void Charger_VDossier_Client_General_Description_Perval(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        /// <summary>
        /// The OPH load sits between the Perval load and save. So the last four methods break the
        /// load-then-save pairing used above.
        /// </summary>
        public static void Charger_VDossier_Client_General_Description_OPH(string chemin_base_de_donnee, string base_de_donnee)
        {
        }
        /// <summary>
        /// Perval save. It has no effect.
        /// </summary>
        public static void Sauvegarder_VDossier_Client_General_Description_Perval(string chemin_base_de_donnee, string base_de_donnee)
        {
        }
        /// <summary>
        /// OPH save. It has no effect.
        /// </summary>
        public static void Sauvegarder_VDossier_Client_General_Description_OPH(string chemin_base_de_donnee, string base_de_donnee)
        {
        }
    }
}
