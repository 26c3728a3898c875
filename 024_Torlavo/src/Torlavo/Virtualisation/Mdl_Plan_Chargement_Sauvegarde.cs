using System.Collections.Generic;
using Microsoft.VisualBasic;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Floor plan data is handled here, including the image lists and image lookups by plan name
    /// and code.
    /// </summary>
    internal class Mdl_Plan_Chargement_Sauvegarde
    {
        /// <summary>
        /// This is shared static state across the whole application, so every caller sees the same
        /// instance.
        /// </summary>
        public static C_General_Plan_Point_a_placer_module C_Point_a_placer_module;

        /// <summary>
        /// This pairs with Sauvegarder_VDossier_Client_Plan.
        /// </summary>
        public static void Charger_VDossier_Client_Plan(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        public static void Sauvegarder_VDossier_Client_Plan(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        /// <summary>
        /// Va chercher la liste des images dans la base de plan support ==> ListesImages
        /// </summary>
        /// <param name="chemin_base_de_donnee"></param>
        /// <param name="base_de_donnee_dossier"></param>
        /// <remarks></remarks>
        public static void Charger_VDossier_Client_Plan_ListesImages(string chemin_base_de_donnee, string base_de_donnee_dossier)
        {
        }

        /// <summary>
        /// Va chercher les listes associées au plan d'un dossier
        /// ==> ListesImages
        /// ==> Liste Tags
        /// </summary>
        /// <param name="_liste_image"></param>
        /// <param name="chemin_base_icones"></param>
        /// <param name="base_icones"></param>
        /// <param name="Forcer_Reinitialisation"></param>
        /// <remarks></remarks>
        public static void Charger_VDossier_Client_Plan_ListesImages_tr(ref List<C_General_Plan_Images> _liste_image, string chemin_base_icones, string base_icones, bool Forcer_Reinitialisation)
        {
        }

        /// <summary>
        /// This is private and has the same signature as the public _tr overload, so it can only be
        /// reached from within this class.
        /// </summary>
        private static void Charger_VDossier_Client_Plan_ListesImages_tr_MDB_NP_utiliser_en_direct(ref List<C_General_Plan_Images> _liste_image, string chemin_base_icones, string base_icones, bool Forcer_Reinitialisation)
        {
        }

        /// <summary>
        /// Liste des ensemble des pièces d'un module support
        /// </summary>
        /// <param name="Nom_plan_plan_support"></param>
        /// <returns></returns>
        public static string Rechercher_image_plan_module(string Nom_plan_plan_support, string Code_3Chr)
        {
            // This always returns null, so callers must check before using the result as a path or
            // name.
            return null;
        }

        /// <summary>
        /// This takes an extra characteristic argument beyond Rechercher_image_plan_module, and
        /// also returns null.
        /// </summary>
        public static string Rechercher_image_plan_module_Prelevement(string Nom_plan_plan_support, string Code_3Chr, string _caracteristique)
        {
            return null;
        }

        /// <summary>
        /// Liste des ensemble des pièces d'un module support
        /// </summary>
        /// <param name="Nom_plan_plan_support"></param>
        /// <returns></returns>
        public static string Rechercher_image_plan_module_materiau(string Nom_plan_plan_support, string Code_3Chr, string _caracteristique)
        {
            // This always returns null, and the summary above it copies the one on
            // Rechercher_image_plan_module.
            return null;
        }
    }
}
