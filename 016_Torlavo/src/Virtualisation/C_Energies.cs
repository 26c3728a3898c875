/*
 * Holds the display labels for energy types as public static strings, each taken from
 * CL_Langue.Dictionnaire with the matching CL_Langue key when the class's static fields are
 * initialized.
 */
using System;
using Torlavo.Utilitaire;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Libellés des énergies
    /// </summary>
    public class C_Energies
    {
        #region "Enum"

#pragma warning disable CS0169
        /// <summary>
        /// These are plain static strings rather than an enum, so callers compare them as text.
        /// Their values depend on the language dictionary in use at initialization, and this class
        /// never recomputes them.
        /// </summary>
        public static string Fioul = CL_Langue.Dictionnaire(CL_Langue.Fioul);
        public static string Gaz_naturel = CL_Langue.Dictionnaire(CL_Langue.Gaz_naturel);
        public static string GPL = CL_Langue.Dictionnaire(CL_Langue.GPL);
        public static string GPL_Butane = CL_Langue.Dictionnaire(CL_Langue.GPL_Butane);
        public static string GPL_Propane = CL_Langue.Dictionnaire(CL_Langue.GPL_Propane);
        public static string Euro = CL_Langue.Dictionnaire(CL_Langue.Euro);
        public static string Indeterminee = CL_Langue.Dictionnaire(CL_Langue.Indeterminee);
        public static string Reseau_chaleur = CL_Langue.Dictionnaire(CL_Langue.Reseau_chaleur);
        public static string Bois = CL_Langue.Dictionnaire(CL_Langue.Bois);
        public static string Bois_Ganules = CL_Langue.Dictionnaire(CL_Langue.Bois_Ganules);
        public static string Electrique = CL_Langue.Dictionnaire(CL_Langue.Electrique);
        public static string Solaire = CL_Langue.Dictionnaire(CL_Langue.Solaire);
        public static string Charbon = CL_Langue.Dictionnaire(CL_Langue.Charbon);
        public static string Biomasse = CL_Langue.Dictionnaire(CL_Langue.Biomasse);
        /// <summary>
        /// Uses the same CL_Langue.Tous key as C_Composants_DPE_Elements.Tous.
        /// </summary>
        public static string Tous = CL_Langue.Dictionnaire(CL_Langue.Tous);
#pragma warning restore CS0169

        #endregion
    }


}
