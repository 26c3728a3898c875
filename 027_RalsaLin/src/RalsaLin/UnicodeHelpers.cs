/*
 * Handles right-to-left text with one regex that matches runs of Arabic and Hebrew characters: it
 * reverses those runs inside a string and tests whether text begins with one.
 */
using System;
using System.Text.RegularExpressions;

namespace RalsaLin
{
    /// <summary>
    /// Various helpers related to unicode text (both input and output).
    /// </summary>
    internal static class UnicodeHelpers
    {
        #region Private Fields

        // Expression for finding RTL characters.
        private static readonly Regex rtlRegex = new Regex(@"[\p{IsArabic}\p{IsHebrew}]+", RegexOptions.Compiled | RegexOptions.CultureInvariant);

        #endregion

        /// <summary>
        /// Each maximal run is reversed character by character while the text around it stays where
        /// it is, so a Hebrew word inside Latin text comes out mirrored.
        /// </summary>
        public static string OrderStringChars(string text) => rtlRegex.Replace(text,
            match =>
            {
                char[] charArrayForMatch = match.Value.ToCharArray();
                Array.Reverse(charArrayForMatch);
                return new string(charArrayForMatch);
            });

        public static bool StartsWithRtl(string text)
        {
            int i = 0;

            while (i < text.Length && char.IsWhiteSpace(text[i]))
            {
                i++;
            }

            // Empty or all-whitespace text has no character to test and counts as not
            // right-to-left; otherwise only the first non-whitespace character is matched.
            if (i == text.Length)
            {
                // No characters :(
                return false;
            }

            return rtlRegex.IsMatch(text.Substring(i, 1));
        }
    }
}
