/*
 * Declares three static save and load helpers that each return null whatever path, password or
 * flags they receive, so callers get no saved path or loaded text back.
 */
using System.IO.Compression;
using System.Security.Cryptography;
using System.Security.Policy;
using System.Windows.Forms;

using Serilog;
using Torlavo.Fonction_LDiag;

namespace Torlavo.Fonction_LDiag
{
    public class C_Configuration_Gestion_Bkp
{
    public static string SauverFichier(string _chemin,string Fichier_XML_vbnet, string _password, bool conversion_b64 = true, int _nb_de_fichier_a_conserver = 60)
    {
          return default;
      }


    public static string ChargerFichier( string _chemin, string mots_present_determinant_fichier_valide, string mots_present_determinant_fichier_invalide, string _password, bool conversion_b64 = true )
    {
            return default;
        }


        /// <summary>
        /// Its conversion_b64 default is false, while in ChargerFichier it is true, so an omitted
        /// argument means different things in the two methods.
        /// </summary>
        private static string ChargerFichierAnalyse( string _chemin, string mots_present_determinant_fichier_valide, string mots_present_determinant_fichier_invalide, string _password, bool conversion_b64  =false )
        {
            return default;
        }


    }

}
