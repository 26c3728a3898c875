/*
 * Exposes the program's version number and build date as static, writable public fields.
 */
using static Mdl_Erreur_Detrompeur;



namespace Torlavo.Fonction_Communes

{

    public class C_Version_En_cours

    {

        public static double Verion_numero = 4.28;



        // Date de la build 

        public static string Date_Publication = "21/08/2024";

    }



}
