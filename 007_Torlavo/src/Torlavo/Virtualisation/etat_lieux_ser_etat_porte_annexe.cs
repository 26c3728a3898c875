/*
 * Holds C_Etat_Lieux_etat_porte_annexe records, each a pair of ref_parties and NomParties strings,
 * in one static list shared by every caller. Lister_Tous_L_Objet_Model fetches the list, with the
 * shared _Connect connection, the first time Etat_Lieux_etat_porte_annexe is read while it is
 * null. Creer_Etat_Lieux_etat_porte_annexe forces a fresh fetch at any time.
 */
using Torlavo.Virtualisation.DonneesPersistantes;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Etat_Lieux_etat_porte_annexe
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

        public C_Etat_Lieux_etat_porte_annexe() { }

        public C_Etat_Lieux_etat_porte_annexe(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }
    }

    public class Liste_Etat_Lieux_etat_porte_annexe
    {

        /// <summary>
        /// A single field backs both public properties; null means nothing has been loaded or set
        /// yet.
        /// </summary>
        private static List<C_Etat_Lieux_etat_porte_annexe> _Etat_Lieux_etat_porte_annexe;

        public static void Creer_Etat_Lieux_etat_porte_annexe()
        {
            // The model is chosen by the text "C_Etat_Lieux_etat_porte_annexe", so renaming the
            // class does not change this argument.
            Etat_Lieux_etat_porte_annexe = C_Connect_CSharp_liste.Lister_Tous_L_Objet_Model(_Connect.get_Instance().Connection, "C_Etat_Lieux_etat_porte_annexe");
        }

        public static List<C_Etat_Lieux_etat_porte_annexe> Etat_Lieux_etat_porte_annexe
        {
            get {
                if(_Etat_Lieux_etat_porte_annexe==null) { Creer_Etat_Lieux_etat_porte_annexe(); } 
                    return _Etat_Lieux_etat_porte_annexe; }
            set { _Etat_Lieux_etat_porte_annexe = value; }
        }


        public static List<C_Etat_Lieux_etat_porte_annexe> Etat_Lieux_etat_porte_annexe_SansCreation
        {
            get
            {
               
                // Lets code check or read the cache without starting a load.
                return _Etat_Lieux_etat_porte_annexe;
            }
            set { _Etat_Lieux_etat_porte_annexe = value; }
        }
    }
}
