/*
 * Provides a fixed table of six labels for the Empoussierement_Operateur objective measure. Each
 * row holds a ref_parties code, a letter A or B, a category text and a part name. The rows are
 * built in code on first read and kept in one static field that both properties share.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Only a parameterless constructor exists, so entries are filled through the property setters.
    /// </summary>
    public class C_Empoussierement_Operateur_ObjectifMesureLibelle
    {
        private string _ref_parties;
        private string _NomLettres;
        private string _NomCategories;
        private string _NomParties;



        public C_Empoussierement_Operateur_ObjectifMesureLibelle()
        {
        }
        public string ref_parties
        {
            get
            {
                return _ref_parties;
            }
            set
            {
                _ref_parties = value;
            }
        }
        public string NomLettres
        {
            get
            {
                return _NomLettres;
            }
            set
            {
                _NomLettres = value;
            }
        }
        public string NomCategories
        {
            get
            {
                return _NomCategories;
            }
            set
            {
                _NomCategories = value;
            }
        }
        public string NomParties
        {
            get
            {
                return _NomParties;
            }
            set
            {
                _NomParties = value;
            }
        }


    }
    public class Liste_Empoussierement_Operateur_ObjectifMesureLibelle
    {
        static List<C_Empoussierement_Operateur_ObjectifMesureLibelle> _Empoussierement_Operateur_ObjectifMesureLibelle;

        /// <summary>
        /// Rows are declared out of ref_parties order (3, 2, 1, 5, 4, 0), and the list keeps that
        /// order, so code wanting them by code must sort them or look them up. ref_parties is
        /// unique, but NomParties is not: three rows share the bouble42_2 name and two share
        /// bouble43_2. The same category text also appears under both letters; for example, "avec
        /// masquage" appears for code 2 with B and code 0 with A.
        /// </summary>
        public static void Creer_Liste_Empoussierement_Operateur_ObjectifMesureLibelle()
        {
            _Empoussierement_Operateur_ObjectifMesureLibelle = new List<C_Empoussierement_Operateur_ObjectifMesureLibelle>() {
                new C_Empoussierement_Operateur_ObjectifMesureLibelle() { ref_parties = "3", NomLettres = "B", NomCategories = "uniquement dans un périmètre restreint enceinte confinée", NomParties = "Empoussierement_Operateur_Objectif_02_mesure_bouble43_2" },
                new C_Empoussierement_Operateur_ObjectifMesureLibelle() { ref_parties = "2", NomLettres = "B", NomCategories = "uniquement dans un périmètre restreint avec masquage", NomParties = "Empoussierement_Operateur_Objectif_02_mesure_bouble42_2" },
                new C_Empoussierement_Operateur_ObjectifMesureLibelle() { ref_parties = "1", NomLettres = "B", NomCategories = "uniquement dans un périmètre restreint sans masquage", NomParties = "Empoussierement_Operateur_Objectif_02_mesure_bouble42_2" },
                new C_Empoussierement_Operateur_ObjectifMesureLibelle() { ref_parties = "5", NomLettres = "A", NomCategories = "Dans tout le logement", NomParties = "Empoussierement_Operateur_Objectif_02_mesure_bouble41_2" },
                new C_Empoussierement_Operateur_ObjectifMesureLibelle() { ref_parties = "4", NomLettres = "A", NomCategories = "uniquement dans un périmètre restreint enceinte confinée", NomParties = "Empoussierement_Operateur_Objectif_02_mesure_bouble43_2" },
                new C_Empoussierement_Operateur_ObjectifMesureLibelle() { ref_parties = "0", NomLettres = "A", NomCategories = "uniquement dans un périmètre restreint avec masquage", NomParties = "Empoussierement_Operateur_Objectif_02_mesure_bouble42_2" },
            };
        }
        /// <summary>
        /// Builds the table on first read or after null is assigned, then returns the shared list.
        /// </summary>
        public static List<C_Empoussierement_Operateur_ObjectifMesureLibelle> Empoussierement_Operateur_ObjectifMesureLibelle
        {
            get
            {
                if (_Empoussierement_Operateur_ObjectifMesureLibelle == null)
                    Creer_Liste_Empoussierement_Operateur_ObjectifMesureLibelle();
                return _Empoussierement_Operateur_ObjectifMesureLibelle;
            }
            set
            {
                _Empoussierement_Operateur_ObjectifMesureLibelle = value;
            }

        }
        /// <summary>
        /// Returns or replaces the field without building, so a read before any build yields null.
        /// </summary>
        public static List<C_Empoussierement_Operateur_ObjectifMesureLibelle> Empoussierement_Operateur_ObjectifMesureLibelle_SansCreation
        {
            get
            {
                return _Empoussierement_Operateur_ObjectifMesureLibelle;
            }
            set
            {
                _Empoussierement_Operateur_ObjectifMesureLibelle = value;
            }

        }
    }
}
