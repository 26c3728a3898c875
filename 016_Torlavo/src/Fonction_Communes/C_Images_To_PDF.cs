/*
 * Its one static method ignores its arguments and returns null, so callers must check for null.
 */
using System.Collections.Generic;

namespace Torlavo.Fonction_Communes
{
    public class C_Images_To_PDF
    {
        public static List<string> Extraire_PDF_to_Fichier_Images_tr(string chemin_fichier_original, string repertoire_extraction, string nom_fichier_a_extraire)
        {
            return null;
        }
    }

}
