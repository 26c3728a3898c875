/*
 * Mail state shared by all callers: the attachment and recipient indexes and the Outlook
 * application object persist between calls. The object is typed as object, so it is used without a
 * compile-time type.
 */
using System.Collections.Generic;

namespace Torlavo.lib.Impression
{
    internal static class Mdl_Mail
    {
        private static int IndexPj;

        private static int IndexDestinataire;
        private static object _outlookApp;

        internal static void ChercherDepuisOrdreDeMission(bool Choisir = false)
        {
        }

        internal static void ModifierModelMail(bool nouveau)
        {
        }

        internal static List<string> ListePiecesJointesOulook()
        {
            return null;
        }
    }
}
