/*
 * Describes EVRENIA antennas, a postcode lookup and an icon import. The antenna list is private,
 * and only the read-only property exposes it. Definir_Antenne_EVRENIA returns null for every
 * input. Import_Icones_EVRENIA and both private structure methods have empty bodies, so none of
 * these calls depends on the order of the others or changes any state.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Interpo_EVRENIA
    {
        #region COLONNES DDT
        private static List<C_Antennes_EVRENIA> _liste_Antennes_EVRENIA;
        #endregion

        #region FONCTION ET PROCEDURE
        /// <summary>
        /// Read-only property; it stays null while Creer_Structure_EVRENIA has an empty body.
        /// </summary>
        public static List<C_Antennes_EVRENIA> liste_Antennes_EVRENIA
        {
            get
            {
                return _liste_Antennes_EVRENIA;
            }
        }

        private static void Creer_Structure_EVRENIA()
        {
        }

        /// <summary>
        /// Its parameters have no Antenne_CP, although C_Antennes_EVRENIA has that field.
        /// </summary>
        private static void Ajouter_Structure_EVRENIA(string Departement, string Ville_A, string Antenne_Nom,
                                           string Antenne_pied_page_ligne_1, string Antenne_pied_page_ligne_2,
                                           string Antenne_Mail, string Antenne_Adresse,
                                           string Antenne_Ville, string Antenne_Tel, string Antenne_Fax)
        {
        }

        /// <summary>
        /// Returns null for every CP_Bien and InfoXMLODM value. Unlike the BELNOTIX lookup, it
        /// takes no atlas number.
        /// </summary>
        public static C_Antennes_EVRENIA Definir_Antenne_EVRENIA(string CP_Bien, string InfoXMLODM)
        {
            return null;
        }

        /// <summary>
        /// The body is empty: a call imports nothing and leaves every field as it was.
        /// </summary>
        public static void Import_Icones_EVRENIA()
        {
        }
        #endregion

        #region Classe
        /// <summary>
        /// Record for one antenna: department, town, office name, postal address, phone, fax, mail
        /// and two footer lines. All fields are public strings that stay null until something
        /// assigns them.
        /// </summary>
        public class C_Antennes_EVRENIA
        {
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
