// The text of a field's number in the numbering format of its general switch (\* ROMAN,
// \* alphabetic, ...), used by SequentialFieldResolver.
using System;
using System.Globalization;

namespace RalsaLin.Document.Fields
{
    internal static class NumberFormatter
    {
        /// <summary>
        /// The number in the general switch's format (matched as Word matches it: the case of
        /// ROMAN and ALPHABETIC tells upper from lower case); a missing or other switch, such as
        /// MERGEFORMAT, gives the number in <paramref name="defaultFormat"/>.
        /// </summary>
        public static string Format(int number, string format, string defaultFormat)
        {
            switch (format)
            {
                case "ROMAN":
                    return NumberStyleConverter.ToLowerRoman(number).ToUpperInvariant();
                case "roman":
                case "Roman":
                    return NumberStyleConverter.ToLowerRoman(number);
                case "ALPHABETIC":
                    return NumberStyleConverter.ToLetters(number, true);
                case "alphabetic":
                case "Alphabetic":
                    return NumberStyleConverter.ToLetters(number);
                case "ArabicDash":
                    return "- " + number.ToString(CultureInfo.InvariantCulture) + " -";
            }

            if (string.Equals(format, "Hex", StringComparison.OrdinalIgnoreCase))
                return number.ToString(format == "HEX" ? "X" : "x", CultureInfo.InvariantCulture);
            if (string.Equals(format, "Ordinal", StringComparison.OrdinalIgnoreCase))
                return number.ToString(CultureInfo.InvariantCulture) + OrdinalSuffix(number);

            return number.ToString(defaultFormat, CultureInfo.InvariantCulture);
        }

        // English ordinal endings: 1st, 2nd, 3rd, 4th, 11th, 12th, 13th, 21st, ...
        private static string OrdinalSuffix(int number)
        {
            int lastTwo = Math.Abs(number) % 100;
            if (lastTwo >= 11 && lastTwo <= 13)
                return "th";
            switch (lastTwo % 10)
            {
                case 1: return "st";
                case 2: return "nd";
                case 3: return "rd";
                default: return "th";
            }
        }
    }
}
