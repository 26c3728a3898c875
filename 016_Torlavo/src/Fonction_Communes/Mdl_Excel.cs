using Torlavo.Fonction_Communes;

namespace Torlavo.Fonction_Communes
{
    public sealed class Mdl_Excel
    {
        /// <summary>
        /// Any exception is caught and null is returned, so callers get null instead of an error.
        /// </summary>
        public static string Transfomer_num_colonne_en_nom_A_Z(int nb_colonnes)
        {
            try
            {
                return null;
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// Any exception is caught and 0 is returned, so callers get 0 instead of an error.
        /// </summary>
        public static int Transfomer_nom_colonne_A_Z_en_numero(string columnName)
        {
            try
            {
                return 0;
            }
            catch
            {
                return 0;
            }
        }
    }
}
