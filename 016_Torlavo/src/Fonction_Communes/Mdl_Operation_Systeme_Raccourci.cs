/*
 * Declares a static shortcut routine whose empty body does nothing with the path, target or icon
 * it is given.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes
{
    [StandardModule]
    public sealed class Mdl_Operation_Systeme_Raccourci
    {
        public static void Creer_Short_cut(string _Chemin, string Target, string Image_icone)
        {
        }
    }
}
