using System.Linq;
using System.Runtime.CompilerServices;

namespace Torlavo.Logiciel_Dessin
{
    internal sealed partial class Mdl_Traduction
    {
        /// <summary>
        /// Text of the entry named by the calling method. No text table is held, so
        /// the entry's name is given, followed by the values put into it.
        /// </summary>
        internal static string GetTranslation(DictionnaireObj _valeurs = null, [CallerMemberName] string _entree = "")
        {
            string texte = _entree.StartsWith("Traduction_") ? _entree.Substring("Traduction_".Length) : _entree;
            if (_valeurs == null || _valeurs.Count == 0)
                return texte;
            return texte + " (" + string.Join(", ", _valeurs.Select(kv => kv.Key + " = " + kv.Value)) + ")";
        }
    }
}
