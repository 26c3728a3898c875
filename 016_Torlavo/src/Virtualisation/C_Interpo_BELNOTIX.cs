/*
 * Describes BELNOTIX antennas and a lookup that maps a property's postcode, atlas number and
 * InfoXMLODM text to one of them. Each antenna record holds an atlas, a department, a town, an
 * office name, an address, contacts and two footer lines. The shared list, the builder and the add
 * helper are all private. Definir_Antenne_BELNOTIX returns null, so every caller of the lookup
 * must handle a null antenna.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Interpo_BELNOTIX
    {
        #region COLONNES BELNOTIX
        private static List<C_Antennes_BELNOTIX> _liste_Antennes_BELNOTIX;
        /// <summary>
        /// readonly fixes only the list reference, not its contents: Add or Remove still changes
        /// this shared set of two IDs, which are held as strings.
        /// </summary>
        public static readonly List<string> IdMarieExclus = new List<string>() { "121356", "121359" };
        #endregion

        #region FONCTION ET PROCEDURE
        /// <summary>
        /// Stays null while Creer_Structure_BELNOTIX has an empty body.
        /// </summary>
        public static List<C_Antennes_BELNOTIX> liste_Antennes_BELNOTIX
        {
            get
            {
                return _liste_Antennes_BELNOTIX;
            }
        }

        private static void Creer_Structure_BELNOTIX()
        {
        }

        /// <summary>
        /// The body is empty, so a call adds nothing to _liste_Antennes_BELNOTIX and the public
        /// property still returns its current value.
        /// </summary>
        private static void Ajouter_Structure_BELNOTIX(string Atlas, string Departement, string Ville_A, string Antenne_Nom,
                                           string Antenne_pied_page_ligne_1, string Antenne_pied_page_ligne_2,
                                           string Antenne_Mail, string Antenne_Adresse,
                                           string Antenne_Ville, string Antenne_Tel, string Antenne_Fax)
        {
        }

        /// <summary>
        /// Returns null whatever CP_Bien, Num_Atlas and InfoXMLODM hold, so reading any field of
        /// the result throws a NullReferenceException.
        /// </summary>
        public static C_Antennes_BELNOTIX Definir_Antenne_BELNOTIX(string CP_Bien, string Num_Atlas, string InfoXMLODM)
        {
            return null;
        }
        #endregion

        #region Classe
        /// <summary>
        /// Same fields as the EVRENIA branch, plus Atlas.
        /// </summary>
        public class C_Antennes_BELNOTIX
        {
            public string Atlas;
            public string Departement;
            public string Ville_A;
            public string Antenne_Nom;
            public string Antenne_Adresse;
            public string Antenne_CP;
            public string Antenne_Ville;
            public string Antenne_Tel;
            public string Antenne_Fax;
            public string Antenne_pied_page_ligne_1;
            public string Antenne_pied_page_ligne_2;
            public string Antenne_Mail;
        }
        #endregion
    }
}
