/*
 * Keeps two sets of operator identity values as static strings: a development set filled with
 * fixed values and a "Force" set that starts empty.
 */
using Torlavo.mDPE_2020_ADEME;
using Torlavo.Virtualisation;

namespace Torlavo.mDPE_2020_ADEME
{
    public class C_Identifiant_Ademe
    {
        public static string Operateur_DEV_login;
        public static string Operateur_DEV_MDP;
        public static string Operateur_DEV_NOM;
        public static string Operateur_DEV_Prenom;
        public static string Operateur_DEV_NumCertif;

        public static string Operateur_Force_login;
        public static string Operateur_Force_MDP;
        public static string Operateur_Force_NOM;
        public static string Operateur_Force_Prenom;
        public static string Operateur_Force_NumCertif;
        public static string Operateur_Force_OrganismeCertif;

        /// <summary>
        /// A static constructor runs once, before the first use of any static member, so these are
        /// only starting values; any later assignment to the public fields replaces them for the
        /// whole process.
        /// </summary>
        static C_Identifiant_Ademe()
        {

            Operateur_DEV_login = "operateur.dev@mail.example";
            Operateur_DEV_MDP = "<ADEME_DEV_PASSWORD>";
            Operateur_DEV_NOM = "DURANDEL";
            Operateur_DEV_Prenom = "lucien";
            Operateur_DEV_NumCertif = "C0000";

            // Set to empty strings rather than null, so these fields read as null only if
            // something later assigns null.
            Operateur_Force_login = "";
            Operateur_Force_MDP = "";
            Operateur_Force_NOM = "";
            Operateur_Force_Prenom = "";
            Operateur_Force_NumCertif = "";
            Operateur_Force_OrganismeCertif = "";
        }
    }
}
