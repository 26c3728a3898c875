// Used by the numeric fields and page fields.
using System;
using System.Globalization;
using System.Text;

namespace External.Rendering.DocumentObjectModel.Fields
{
    /// <summary>
    /// Turns the numbers of page, section and list fields into their text: roman numerals,
    /// letters, or digits through the field's number picture.
    /// </summary>
    internal static class NumberFormatter
    {
        /// <summary>
        /// Formats the number in the given style ("ROMAN", "roman", "ALPHABETIC", "alphabetic", or
        /// empty for digits); digits follow the number picture when one is given.
        /// </summary>
        public static string Format(int number, string format, string numberFormat)
        {
            switch (format)
            {
                case "ROMAN":
                    return ToRoman(number);
                case "roman":
                    return ToRoman(number).ToLowerInvariant();
                case "ALPHABETIC":
                    return ToLetters(number);
                case "alphabetic":
                    return ToLetters(number).ToLowerInvariant();
                default:
                    if (!string.IsNullOrEmpty(numberFormat))
                    {
                        try
                        {
                            return number.ToString(numberFormat, CultureInfo.CurrentCulture);
                        }
                        catch (FormatException)
                        {
                        }
                    }

                    return number.ToString(CultureInfo.CurrentCulture);
            }
        }

        private static readonly int[] romanValues = { 1000, 900, 500, 400, 100, 90, 50, 40, 10, 9, 5, 4, 1 };
        private static readonly string[] romanDigits = { "M", "CM", "D", "CD", "C", "XC", "L", "XL", "X", "IX", "V", "IV", "I" };

        /// <summary>
        /// Roman numerals for 1 and up; 0 and below are written in digits.
        /// </summary>
        private static string ToRoman(int number)
        {
            if (number <= 0)
                return number.ToString(CultureInfo.InvariantCulture);

            var sb = new StringBuilder();
            for (int i = 0; i < romanValues.Length; i++)
            {
                while (number >= romanValues[i])
                {
                    sb.Append(romanDigits[i]);
                    number -= romanValues[i];
                }
            }

            return sb.ToString();
        }

        /// <summary>
        /// Letters as word processors count: A to Z, then AA to ZZ, AAA and so on (27 is AA, 28 is
        /// BB); 0 and below are written in digits.
        /// </summary>
        private static string ToLetters(int number)
        {
            if (number <= 0)
                return number.ToString(CultureInfo.InvariantCulture);

            char letter = (char)('A' + (number - 1) % 26);
            return new string(letter, (number - 1) / 26 + 1);
        }
    }
}
