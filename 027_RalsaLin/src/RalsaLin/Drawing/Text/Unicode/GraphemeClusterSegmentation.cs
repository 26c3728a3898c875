// Used by the text formatter.
using System.Globalization;

namespace RalsaLin.Drawing.Text.Unicode
{
    /// <summary>
    /// Where text may be cut between user-perceived characters: never inside a surrogate pair or
    /// CR LF, before a combining mark, a variation selector or a zero width joiner, nor after a joiner.
    /// </summary>
    internal static class GraphemeClusterSegmentation
    {
        /// <summary>
        /// Whether <paramref name="index"/> is a boundary; where it is not, <paramref name="clusterLength"/>
        /// is the distance to the next boundary.
        /// </summary>
        public static bool IsBoundary(string text, int index, out int clusterLength)
        {
            clusterLength = 0;
            if (index <= 0 || index >= text.Length || !Continues(text, index))
                return true;
            int next = index + 1;
            while (next < text.Length && Continues(text, next))
                next++;
            clusterLength = next - index;
            return false;
        }

        private static bool Continues(string text, int index)
        {
            char previous = text[index - 1];
            char current = text[index];
            if (char.IsHighSurrogate(previous) && char.IsLowSurrogate(current))
                return true;
            if (previous == '\r' && current == '\n')
                return true;
            if (previous == '\u200D' || current == '\u200D' || (current >= '\uFE00' && current <= '\uFE0F'))
                return true;
            switch (CharUnicodeInfo.GetUnicodeCategory(text, index))
            {
                case UnicodeCategory.NonSpacingMark:
                case UnicodeCategory.SpacingCombiningMark:
                case UnicodeCategory.EnclosingMark:
                    return true;
                default:
                    return false;
            }
        }
    }
}
