/*
 * Printing checks; as written both boolean checks return true for any request type, so every
 * caller takes the true branch.
 */
using System.Windows.Forms;

namespace Torlavo.lib.Impression
{
    internal static class Mdl_Test_impression
    {
        internal static void Verifier_impression_fonctionnelle()
        {
        }

        internal static bool Verifier_impression_fonctionnelle_tr(string Type_demande)
        {
            return true;
        }

        internal static bool Verifier_si_document_a_fermer_apres_impression()
        {
            return true;
        }
    }
}
