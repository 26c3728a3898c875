/*
 * Gathers static machine and licence query helpers that give fixed results. Each string method
 * returns null, the two double methods return 0, the two bool methods return true, and the void
 * methods return at once. Callers that format these strings must handle null.
 */
using Microsoft.VisualBasic;
using Torlavo.Fonction_LDiag;

using GemBox.Pdf.Content;
using Serilog;
using System.Data.Common;
using System.IO.Compression;
using System.Management;
using System.Windows.Forms;


namespace Torlavo.Fonction_LDiag
{
    public sealed class Mdl_Modes_Serial
    {



        public static void Bloc_verification_licence_et_logiciel(bool desactiver_activation)
        {

        }


        public static string Get_Demande_activation_complete()
        {
            return default;
        }



        public static string ID_Carte_Mere()
        {
            return default;
        }

        internal static string Version_Windows()
        {
            return default;
         }



        internal static string Version_IS_Admin()
        {
            return default;

        }


        internal static string Version_Windows_CPU()
        {
            return default;

        }

        /// <summary>
        /// Returning 0.0 means a caller dividing by it gets infinity or NaN rather than a
        /// DivideByZeroException, since double division does not throw.
        /// </summary>
        internal static double Version_Windows_CPU_dbl()
        {
            return default;
        }

        internal static string Version_Windows_RAM()
        {
            return default;

        }

        internal static double Version_Windows_RAM_Dbl()
        {
            return default;

        }

        internal static string Version_Office()
        {
            return default;

        }

        internal static string ID_RegEdit()
        {
            return default;
        }


        /// <summary>
        /// Returns at once whatever flag or key is passed.
        /// </summary>
        internal static void Verification_licence(bool desactiver_activation, string ClefCryptage)
        {
        
        }


        internal static void Demande_Verifier_num_programme()
        {
     
        }


        /// <summary>
        /// Returns true for any reference string, including null or empty.
        /// </summary>
        internal static bool Demande_Verifier_num_programme_tr(string Ref_Config_Num_Licence_Logiciel)
        {
            return true;
      }


      internal static bool Demande_Verifier_Clef_Moteur()
        { return true;
        }

    }

}
