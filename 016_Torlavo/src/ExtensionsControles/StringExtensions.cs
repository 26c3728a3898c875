using System.Globalization;
using System.Text;

namespace Torlavo.ExtensionsControles
{
    /// <summary>
    /// Extension methods for strings used by the control extensions (filters that ignore accents).
    /// </summary>
    public static class StringExtensions
    {
        /// <summary>
        /// Returns the text without its diacritics (é becomes e, ç becomes c); null stays null.
        /// </summary>
        public static string RemoveAccent(this string text)
        {
            if (text == null) return null;
            var sb = new StringBuilder(text.Length);
            foreach (char c in text.Normalize(NormalizationForm.FormD))
            {
                if (CharUnicodeInfo.GetUnicodeCategory(c) != UnicodeCategory.NonSpacingMark) sb.Append(c);
            }
            return sb.ToString().Normalize(NormalizationForm.FormC);
        }
    }
}
