/*
 * Defines a two-string record and a static cache that holds a list of them. The cache loads on
 * demand: it passes the shared _Connect connection and the text "C_Etat_Lieux_Releve_compteur" to
 * Lister_Tous_L_Objet_Model. The lazy property and the _SansCreation property share one static
 * field, so a value set through either one is what both return.
 */
using Torlavo.Virtualisation.DonneesPersistantes;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Etat_Lieux_Releve_compteur
    {
        private string _ref_parties;
        public string ref_parties
        {
            get { return _ref_parties; }
            set { _ref_parties = value; }
        }

        private string _NomParties;
        public string NomParties
        {
            get { return _NomParties; }
            set { _NomParties = value; }
        }

        /// <summary>
        /// Leaves ref_parties and NomParties null.
        /// </summary>
        public C_Etat_Lieux_Releve_compteur() { }

        public C_Etat_Lieux_Releve_compteur(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }
    }

    public class Liste_Etat_Lieux_Releve_compteur
    {

        private static List<C_Etat_Lieux_Releve_compteur> _Etat_Lieux_Releve_compteur;

        public static void Creer_Etat_Lieux_Releve_compteur()
        {
            // Goes through the public setter, so each call replaces the cached list, even one
            // already loaded or set by a caller.
            Etat_Lieux_Releve_compteur = C_Connect_CSharp_liste.Lister_Tous_L_Objet_Model(_Connect.get_Instance().Connection, "C_Etat_Lieux_Releve_compteur");
        }

        public static List<C_Etat_Lieux_Releve_compteur> Etat_Lieux_Releve_compteur
        {
            get {
                // Setting the field to null through the setter makes the next read load again.
                if(_Etat_Lieux_Releve_compteur==null) { Creer_Etat_Lieux_Releve_compteur(); } 
                    return _Etat_Lieux_Releve_compteur; }
            set { _Etat_Lieux_Releve_compteur = value; }
        }


        public static List<C_Etat_Lieux_Releve_compteur> Etat_Lieux_Releve_compteur_SansCreation
        {
            get
            {
               
                return _Etat_Lieux_Releve_compteur;
            }
            set { _Etat_Lieux_Releve_compteur = value; }
        }
    }
}
