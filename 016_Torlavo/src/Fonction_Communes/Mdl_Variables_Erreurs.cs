/*
 * Static error-handling flags, both bool fields starting false, beside a configuration routine
 * with an empty body.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes
{
    [StandardModule]
    internal sealed class Mdl_Variables_Erreurs
    {
        internal static bool presence_fenetre_erreur;

        private static bool Configuration_Gestion_Erreurs_vbNet_OK;

        internal static void Configuration_Gestion_Erreurs_vbNet()
        {
        }
    }
}
