/*
 * Helpers on StringBuilder: copy the text out and clear the builder for reuse, reverse a character
 * range in place, and read one UTF-32 code point, joining a high surrogate with the character
 * after it.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Text;

namespace RalsaLin
{
    internal static class StringBuilderExtensions
    {
        /// <summary>
        /// Gets string representation and then resets <paramref name="sb"/> to empty.
        /// </summary>
        /// <param name="sb">The StringBuilder.</param>
        /// <returns>String representation of <paramref name="sb"/> content.</returns>
        public static string ToStringAndReset(this StringBuilder sb)
        {
            string result = sb.ToString();
            // Length is set to zero only after the text is copied out, so the returned string
            // keeps the content and the same builder can be filled again.
            sb.Length = 0;
            return result;
        }

        public static void Reverse(this StringBuilder sb, int index, int length)
        {
            // Swaps from both ends inward, length / 2 times; for index 2 and length 5 it swaps 2
            // with 6 and 3 with 5, and the middle character at 4 stays put.
            for (int i = 0, j = length / 2, k = index + length - 1; i < j; i++)
            {
                int left = index + i;
                int right = k - i;
                char ch = sb[left];
                sb[left] = sb[right];
                sb[right] = ch;
            }
        }

        public static int GetUtf32(this StringBuilder sb, int index) => sb.GetUtf32(ref index);

        public static int GetUtf32(this StringBuilder sb, ref int index)
        {
            char ch = sb[index];
            // For a high surrogate the index moves to the next character, which is combined with
            // it, so through the ref overload the caller ends on the last character read;
            // char.ConvertToUtf32 throws if that character is not a low surrogate.
            return !char.IsHighSurrogate(ch) ? ch : char.ConvertToUtf32(ch, sb[++index]);
        }
    }
}
