/*
 * Keeps one cached list of C_Etat_Lieux_criteres_independants for the whole process.
 * Lister_Tous_L_Objet_Model fills it on first read, using the shared _Connect connection. Both
 * public properties read and write the same static field.
 */
using Torlavo.Virtualisation.DonneesPersistantes;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Etat_Lieux_criteres_independants
    {

        private static List<C_Etat_Lieux_criteres_independants> _Etat_Lieux_criteres_independants;

        public static void Creer_Etat_Lieux_criteres_independants()
        {
            Etat_Lieux_criteres_independants = C_Connect_CSharp_liste.Lister_Tous_L_Objet_Model(_Connect.get_Instance().Connection, "C_Etat_Lieux_criteres_independants");
        }

        public static List<C_Etat_Lieux_criteres_independants> Etat_Lieux_criteres_independants
        {
            get {
                // A null cache starts the load. If the loader returns null, every later read calls
                // it again.
                if(_Etat_Lieux_criteres_independants==null) { Creer_Etat_Lieux_criteres_independants(); } 
                    return _Etat_Lieux_criteres_independants; }
            set { _Etat_Lieux_criteres_independants = value; }
        }


        public static List<C_Etat_Lieux_criteres_independants> Etat_Lieux_criteres_independants_SansCreation
        {
            get
            {
               
                // Returns the cache as it is, which is null before any load, and never calls
                // Creer_Etat_Lieux_criteres_independants.
                return _Etat_Lieux_criteres_independants;
            }
            set { _Etat_Lieux_criteres_independants = value; }
        }
    }
}
