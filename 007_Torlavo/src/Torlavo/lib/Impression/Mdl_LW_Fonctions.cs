/*
 * One helper returns a DataTable for the given CSV path; as written that result is null.
 */
using System.Data;

namespace Torlavo.lib.Impression
{
    internal static class Mdl_LW_Fonctions
    {
        //lire le fichier CSV
        public static DataTable DataTable_From_CSV_LW(string _chemin_fichier)
        {
            return null;
        }
    }
}
