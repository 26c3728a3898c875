/*
 * Two static helpers take the current prestation string and return null for every input, so
 * callers get neither a number nor a code.
 */
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
    [StandardModule]
    internal sealed class GestionDesPhotos
    {
        public static string Determiner_prochain_numero_photo(string PrestationEnCours)
        {
            return null;
        }

        public static string Determinet_Code_Mission(string PrestationEnCours)
        {
            return null;
        }
    }
}
