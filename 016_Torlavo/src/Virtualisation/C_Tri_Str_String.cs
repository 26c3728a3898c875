using System.Collections;
using System.Globalization;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Compares two texts in alphabetical order of the current culture (used to sort locations).
    /// </summary>
    public class C_Tri_Str_String : IComparer
    {
        public int Compare(object x, object y)
        {
            return string.Compare(x?.ToString(), y?.ToString(), CultureInfo.CurrentCulture, CompareOptions.None);
        }
    }
}
