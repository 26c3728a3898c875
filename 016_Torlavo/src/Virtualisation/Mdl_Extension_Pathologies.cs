/*
 * Classifies photos and descriptions as pathologies and offers configuration migration. As
 * written, both photo overloads and the description check return true for any input, including
 * null. The transformation returns null, and the two migration methods do nothing, so callers see
 * no state change.
 */
using System.Windows.Forms;
using Torlavo.Fonction_Administration;
using Torlavo.Fonction_Communes;
using Torlavo.ScriptVBN;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
    [StandardModule]
    public sealed class Mdl_Extension_Pathologies
    {

        public static bool EstPathologie(C_General_Photo generalPhoto)
        {
            return true;
        }

        public static bool EstPathologie(C_DPE_Observations_Photo dpeObservationsPhoto)
        {
            return true;
        }

        private static bool DescriptionEstPathologie(string description)
        {
            return true;
        }

        /// <summary>
        /// Returns null for any description, so a caller using the result as text must handle null.
        /// </summary>
        public static string TransformerDescriptionEnPathologie(string description)
        {
            return null;
        }

        public static void AutoMigrateConfigs()
        {
        }

        public static void MigrateButton(C_DPE_Observations_Photo photo, bool isPathologie)
        {
        }


    } // End Module Mdl_Extension_Pathologies
} // End Namespace Torlavo.Virtualisation
