/*
 * Pairs a two-string record with a static list of those records that loads lazily. The first read
 * of Etat_Lieux_Releve_compteur_unite loads it through Lister_Tous_L_Objet_Model, given the shared
 * connection and the class name as text. Later reads reuse the static list until a setter replaces
 * it. The _SansCreation property exposes the same field but never loads it.
 */
using Torlavo.Virtualisation.DonneesPersistantes;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Etat_Lieux_Releve_compteur_unite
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

        public C_Etat_Lieux_Releve_compteur_unite() { }

        /// <summary>
        /// Stores both arguments as given, with no check for null or empty strings.
        /// </summary>
        public C_Etat_Lieux_Releve_compteur_unite(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }
    }

    public class Liste_Etat_Lieux_Releve_compteur_unite
    {

        private static List<C_Etat_Lieux_Releve_compteur_unite> _Etat_Lieux_Releve_compteur_unite;

        public static void Creer_Etat_Lieux_Releve_compteur_unite()
        {
            Etat_Lieux_Releve_compteur_unite = C_Connect_CSharp_liste.Lister_Tous_L_Objet_Model(_Connect.get_Instance().Connection, "C_Etat_Lieux_Releve_compteur_unite");
        }

        public static List<C_Etat_Lieux_Releve_compteur_unite> Etat_Lieux_Releve_compteur_unite
        {
            get {
                // If the loader returns null, nothing is cached and the next read calls it again.
                if(_Etat_Lieux_Releve_compteur_unite==null) { Creer_Etat_Lieux_Releve_compteur_unite(); } 
                    return _Etat_Lieux_Releve_compteur_unite; }
            set { _Etat_Lieux_Releve_compteur_unite = value; }
        }


        public static List<C_Etat_Lieux_Releve_compteur_unite> Etat_Lieux_Releve_compteur_unite_SansCreation
        {
            get
            {
               
                // Stays null until the lazy getter, Creer_Etat_Lieux_Releve_compteur_unite or a
                // setter has run.
                return _Etat_Lieux_Releve_compteur_unite;
            }
            set { _Etat_Lieux_Releve_compteur_unite = value; }
        }
    }
}
