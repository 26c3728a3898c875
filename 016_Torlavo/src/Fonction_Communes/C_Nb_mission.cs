/*
 * Exposes three public static counts, 44, 36 and 24, which any code can read or overwrite.
 */
using static System.Net.Mime.MediaTypeNames;

namespace Torlavo.Fonction_Communes
{
    public class C_Nb_mission
    {
        public static int Diagnostics = 44;
        public static int Expertises = 36;
        public static int Plus = 24;

    }      

}
