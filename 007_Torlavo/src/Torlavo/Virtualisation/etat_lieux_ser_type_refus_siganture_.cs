/*
 * Caches C_Etat_Lieux_type_refus_siganture records in one static list shared across the process.
 * Reading Etat_Lieux_type_refus_siganture while the field is null calls
 * Creer_Etat_Lieux_type_refus_siganture. That method passes the shared _Connect connection and the
 * class name as text to Lister_Tous_L_Objet_Model and stores the result through the setter. The
 * _SansCreation property gives access to the same field without loading.
 */
using Torlavo.Virtualisation.DonneesPersistantes;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Holds two strings. The parameterless constructor leaves both null.
    /// </summary>
    public class C_Etat_Lieux_type_refus_siganture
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

        public C_Etat_Lieux_type_refus_siganture() { }

        public C_Etat_Lieux_type_refus_siganture(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }
    }

    public class Liste_Etat_Lieux_type_refus_siganture
    {

        private static List<C_Etat_Lieux_type_refus_siganture> _Etat_Lieux_type_refus_siganture;

        public static void Creer_Etat_Lieux_type_refus_siganture()
        {
            // Assigns through the public setter, so calling this again replaces any list already
            // cached.
            Etat_Lieux_type_refus_siganture = C_Connect_CSharp_liste.Lister_Tous_L_Objet_Model(_Connect.get_Instance().Connection, "C_Etat_Lieux_type_refus_siganture");
        }

        public static List<C_Etat_Lieux_type_refus_siganture> Etat_Lieux_type_refus_siganture
        {
            get {
                // Only the first read on a null field loads. Later reads return the same list
                // object.
                if(_Etat_Lieux_type_refus_siganture==null) { Creer_Etat_Lieux_type_refus_siganture(); } 
                    return _Etat_Lieux_type_refus_siganture; }
            set { _Etat_Lieux_type_refus_siganture = value; }
        }


        public static List<C_Etat_Lieux_type_refus_siganture> Etat_Lieux_type_refus_siganture_SansCreation
        {
            get
            {
               
                // Never loads, so this can be null where the lazy property would not be.
                return _Etat_Lieux_type_refus_siganture;
            }
            set { _Etat_Lieux_type_refus_siganture = value; }
        }
    }
}
