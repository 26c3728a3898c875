using Torlavo.Fonction_Communes;

namespace Torlavo.Fonction_Communes
{
    public sealed class Mdl_Excel
    {
        /// <summary>
        /// The spreadsheet name of a column numbered from 1: 1 gives "A", 27 gives "AA". Any
        /// exception is caught and null is returned, so callers get null instead of an error.
        /// </summary>
        public static string Transfomer_num_colonne_en_nom_A_Z(int nb_colonnes)
        {
            try
            {
                string nom = "";
                for (int n = nb_colonnes; n > 0; n = (n - 1) / 26)
                    nom = (char)('A' + (n - 1) % 26) + nom;
                return nom;
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// The number, from 1, of a spreadsheet column name: "A" gives 1, "AA" 27. Any exception
        /// is caught and 0 is returned, so callers get 0 instead of an error.
        /// </summary>
        public static int Transfomer_nom_colonne_A_Z_en_numero(string columnName)
        {
            try
            {
                int numero = 0;
                foreach (char c in columnName.Trim().ToUpperInvariant())
                    numero = checked(numero * 26 + (c - 'A' + 1));
                return numero;
            }
            catch
            {
                return 0;
            }
        }
    }
}
