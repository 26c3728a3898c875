/*
 * Defines the C_Etat_Lieux_type_clef record and Liste_Etat_Lieux_tyep_clef, a static cache of
 * those records. The list is fetched from Lister_Tous_L_Objet_Model, with the shared _Connect
 * connection, on the first read of Etat_Lieux_tyep_clef while the field is null. A setter on
 * either property replaces the list for every caller.
 */
using Torlavo.Virtualisation.DonneesPersistantes;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Etat_Lieux_type_clef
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

        public C_Etat_Lieux_type_clef() { }

        public C_Etat_Lieux_type_clef(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }
    }

    /// <summary>
    /// The holder and its members are spelled tyep, while the item class and the text passed to the
    /// loader use type. Code that refers to the list must use the tyep spelling.
    /// </summary>
    public class Liste_Etat_Lieux_tyep_clef
    {

        private static List<C_Etat_Lieux_type_clef> _Etat_Lieux_tyep_clef;

        public static void Creer_Etat_Lieux_tyep_clef()
        {
            Etat_Lieux_tyep_clef = C_Connect_CSharp_liste.Lister_Tous_L_Objet_Model(_Connect.get_Instance().Connection, "C_Etat_Lieux_type_clef");
        }

        public static List<C_Etat_Lieux_type_clef> Etat_Lieux_tyep_clef
        {
            get {
                // A null result from the loader leaves the field null, so the load is tried again
                // on the next read.
                if(_Etat_Lieux_tyep_clef==null) { Creer_Etat_Lieux_tyep_clef(); } 
                    return _Etat_Lieux_tyep_clef; }
            set { _Etat_Lieux_tyep_clef = value; }
        }


        public static List<C_Etat_Lieux_type_clef> Etat_Lieux_tyep_clef_SansCreation
        {
            get
            {
               
                return _Etat_Lieux_tyep_clef;
            }
            set { _Etat_Lieux_tyep_clef = value; }
        }
    }
}
