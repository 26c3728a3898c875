/*
 * Unicode constants and character tests for text layout. The joiner and combining tests always
 * return false, and the whitespace tests accept only BMP values that char.IsWhiteSpace accepts.
 */
using System.Text.RegularExpressions;

namespace RalsaLin.Drawing
{
    internal abstract class UnicodeUtility : RalsaLin.UnicodeUtility
    {
        public const char ObjectReplacementChar = '￼';
        public const char LineSeparatorChar = '\u2028';
        public const char ParagraphSeparatorChar = '\u2029';

        /// <summary>
        /// CR LF comes first in the alternation, so it matches as one line break rather than two.
        /// </summary>
        public static readonly Regex NewLineRegex = RegexHelper.Create(
            "\u000D\u000A|[\u000A\u000B\u000C\u000D\u0085\u2028\u2029]",
            RegexOptions.None);

        public static bool IsJoiner(int value) => false;

        public static bool IsCombining(int value) => false;

        public static bool IsJustifyWhitespace(int value) => IsBmp(value) && char.IsWhiteSpace((char)value);

        public static bool IsTrailWhitespace(int value) => IsBmp(value) && char.IsWhiteSpace((char)value);
    }
}
