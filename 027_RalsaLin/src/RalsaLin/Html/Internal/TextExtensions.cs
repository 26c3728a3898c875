using System;
using System.Text;

namespace RalsaLin.Html.Internal
{
    // Used by the HTML reader: tests on the text gathered so far.
    internal static class TextExtensions
    {
        public static bool IsWhitespace(this char ch) => char.IsWhiteSpace(ch);

        public static void ResetText(this StringBuilder text) => text.Clear();

        public static bool StartsWith(this StringBuilder text, string value, StringComparison comparison) =>
            text.Length >= value.Length && string.Compare(text.ToString(0, value.Length), value, comparison) == 0;

        public static bool EndsWith(this StringBuilder text, string value, StringComparison comparison) =>
            text.Length >= value.Length && string.Compare(text.ToString(text.Length - value.Length, value.Length), value, comparison) == 0;
    }
}
