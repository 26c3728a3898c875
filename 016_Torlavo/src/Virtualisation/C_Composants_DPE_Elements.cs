/*
 * Exposes the labels of the DPE component categories as public static strings, each fetched once
 * through CL_Langue.Dictionnaire with its own CL_Langue key, plus a set of static lookup methods.
 * The lookups take a label, a flag or an id and return fixed defaults: zero from the two integer
 * lookups, an empty list from the main-elements list and null from the reverse lookup. As a
 * result, none of them maps between these label fields and ids.
 */
using System.Collections.Generic;
using Torlavo.Utilitaire;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Gestion des composants DPE 2020
    /// </summary>
    public class C_Composants_DPE_Elements
    {
        #region "Avec Ponts Thermiques"

#pragma warning disable CS0169


        /// <summary>
        /// Each label is computed by its static initializer when the class's static fields are
        /// first set up. The fields are not readonly, and nothing in this class recomputes them, so
        /// a language change after that point does not update them.
        /// </summary>
        public static string Abonnements = CL_Langue.Dictionnaire(CL_Langue.Composant_DPE_Abonnement);
        public static string Fenetre = CL_Langue.Dictionnaire(CL_Langue.Composant_DPE_Fenetre);
        public static string Porte = CL_Langue.Dictionnaire(CL_Langue.Composant_DPE_Porte);
        public static string Mur = CL_Langue.Dictionnaire(CL_Langue.Composant_DPE_Mur);
        public static string Ponts_Thermiques = CL_Langue.Dictionnaire(CL_Langue.Composant_DPE_Ponts_Thermiques);
        public static string Plafond = CL_Langue.Dictionnaire(CL_Langue.Composant_DPE_Plafond);
        public static string Plancher = CL_Langue.Dictionnaire(CL_Langue.Composant_DPE_Plancher);
        public static string Chauffage = CL_Langue.Dictionnaire(CL_Langue.Composant_DPE_Chauffage);
        public static string ECSanitaires = CL_Langue.Dictionnaire(CL_Langue.Composant_DPE_ECS);
        public static string Production_energie = CL_Langue.Dictionnaire(CL_Langue.Production_energie);
        public static string Refroidissement = CL_Langue.Dictionnaire(CL_Langue.Composant_DPE_Refroidissement);
        public static string Facture = CL_Langue.Dictionnaire(CL_Langue.Composant_DPE_Factures);
        public static string Autre = CL_Langue.Dictionnaire(CL_Langue.Composant_DPE_Autres);
        public static string Induit = CL_Langue.Dictionnaire(CL_Langue.Composant_DPE_Induits);
        public static string Autres_equipement = CL_Langue.Dictionnaire(CL_Langue.Composant_DPE_Autres_equipement);
        public static string Ventilation = CL_Langue.Dictionnaire(CL_Langue.Composant_DPE_Ventilation);
        public static string Eclairage = CL_Langue.Dictionnaire(CL_Langue.Composant_DPE_Eclairage);
        public static string Occupants = CL_Langue.Dictionnaire(CL_Langue.Composant_DPE_Occupants);
        public static string Auxiliaires = CL_Langue.Dictionnaire(CL_Langue.Composant_DPE_Auxiliaires);
        public static string Bureautique = CL_Langue.Dictionnaire(CL_Langue.Composant_DPE_Bureautique);
        public static string Ascenseurs = CL_Langue.Dictionnaire(CL_Langue.Composant_DPE_Ascenseurs);

        /// <summary>
        /// Tous uses the same CL_Langue.Tous key as C_Energies.Tous, so both resolve through the
        /// same dictionary entry.
        /// </summary>
        public static string Tous = CL_Langue.Dictionnaire(CL_Langue.Tous);
        #endregion


        #region "Get Element trié"

        /// <summary>
        /// Returns 0 for every input, including null or an unknown label, because _element is never
        /// read.
        /// </summary>
        public static int Get_Element_trie(string _element)
        {
            int _Get_Element_trie = 0;
            return _Get_Element_trie;
        }

        #endregion

        #region "Tri élément principaux"

        /// <summary>
        /// Builds a new empty List on each call, so a caller may modify the result without
        /// affecting later calls; _avec_PT does not change the outcome.
        /// </summary>
        public static List<string> List_Elements_Principaux(bool _avec_PT)
        {
            List<string> _List_Elements_Principaux = new List<string>();
            return _List_Elements_Principaux;
        }

        #endregion

        #region "Get id_element"

        /// <summary>
        /// Returns 0 whatever _Elements holds, null included.
        /// </summary>
        public static int Get_enum_categorie_descriptif_simplifie_id(string _Elements)
        {
            int _enum_categorie_descriptif_simplifie_id = 0;

            return _enum_categorie_descriptif_simplifie_id;
        }

        /// <summary>
        /// Returns null for every id, so callers must handle a null label.
        /// </summary>
        public static string Get_enum_categorie_descriptif_simplifie_id_Inverse(int enum_categorie_descriptif_simplifie_id)
        {
            string _Get_enum_categorie_descriptif_simplifie_id_Inverse = null;


            return _Get_enum_categorie_descriptif_simplifie_id_Inverse;
        }


        #endregion

#pragma warning restore CS0169
    }
}
