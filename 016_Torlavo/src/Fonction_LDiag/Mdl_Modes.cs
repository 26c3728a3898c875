/*
 * Holds static mode helpers: Type_Groupement_Client returns 0,
 * Splash_Screen_Mode_Client_Manuel_DEV returns null, and every void method returns without effect,
 * whatever directory or mode string is passed.
 */
using Microsoft.VisualBasic;
using Serilog;
using System.IO.Compression;
using System.Security.Policy;
using System.Windows.Forms;
using Torlavo.Fonction_LDiag;


namespace Torlavo.Fonction_LDiag
{
    public sealed class Mdl_Modes
    {


        internal static void Mode_Clinet_specifiques(string Repertoire_Programme_Diag)
        {
        }

        public static void Mode_Clinet_specifiques_AddMode_Client(string Mode_client_a_ajouter)
        {
        }

        /// <summary>
        /// Returns 0, so any switch on the result takes the case for 0.
        /// </summary>
        internal static int Type_Groupement_Client()
        {
          
            return default;
        }

        internal static void Mode_FRANCHISES(string Repertoire_Programme_Diag)
        {
        }


        internal static string Splash_Screen_Mode_Client_Manuel_DEV() =>
            null;

      

        internal static void Mode_DEMO()
        {
        }
    }
}
