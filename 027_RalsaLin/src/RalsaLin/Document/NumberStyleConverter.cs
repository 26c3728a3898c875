// Used by list items, note marks and the OpenDocument writer: the text of a list or note number in
// each numbering style.
using System;
using System.Globalization;
using System.Text;

namespace RalsaLin.Document
{
    internal static class NumberStyleConverter
    {
        /// <summary>The number in decimal digits; a format such as "0001" pads it to its width.</summary>
        public static string ToDecimal(int number, string format = null)
            => string.IsNullOrEmpty(format) || !int.TryParse(format, NumberStyles.None, CultureInfo.InvariantCulture, out _)
                ? number.ToString(CultureInfo.InvariantCulture)
                : number.ToString(CultureInfo.InvariantCulture).PadLeft(format.Length, '0');

        /// <summary>The number with a leading zero below 10 ("01"), or padded as the format says.</summary>
        public static string ToDecimalZero(int number, string format = null)
            => string.IsNullOrEmpty(format) ? number.ToString("00", CultureInfo.InvariantCulture) : ToDecimal(number, format);

        /// <summary>a, b, ... z, aa, bb, ... as Word counts letters (the letter repeated once more each round).</summary>
        public static string ToLetters(int number, bool upperCase = false)
        {
            if (number <= 0)
                return string.Empty;
            char letter = (char)((upperCase ? 'A' : 'a') + (number - 1) % 26);
            return new string(letter, (number - 1) / 26 + 1);
        }

        public static string ToLowerRoman(int number)
        {
            if (number <= 0)
                return string.Empty;
            int[] values = { 1000, 900, 500, 400, 100, 90, 50, 40, 10, 9, 5, 4, 1 };
            string[] numerals = { "m", "cm", "d", "cd", "c", "xc", "l", "xl", "x", "ix", "v", "iv", "i" };
            var builder = new StringBuilder();
            for (int i = 0; i < values.Length; i++)
                while (number >= values[i])
                {
                    builder.Append(numerals[i]);
                    number -= values[i];
                }
            return builder.ToString();
        }

        /// <summary>The Chicago Manual of Style marks: *, †, ‡, §, each repeated once more each round.</summary>
        public static string ToChicago(int number)
        {
            if (number <= 0)
                return string.Empty;
            const string marks = "*\u2020\u2021\u00A7";
            return new string(marks[(number - 1) % 4], (number - 1) / 4 + 1);
        }

        public static string ToJapaneseCounting(int number) => ToCjkCounting(number, "\u3007\u4E00\u4E8C\u4E09\u56DB\u4E94\u516D\u4E03\u516B\u4E5D", "\u5341", "\u767E", "\u5343");

        public static string ToChineseCounting(int number) => ToCjkCounting(number, "\u3007\u4E00\u4E8C\u4E09\u56DB\u4E94\u516D\u4E03\u516B\u4E5D", "\u5341", "\u767E", "\u5343");

        /// <summary>The number in CJK counting digits with ten, hundred and thousand signs (a leading one omitted).</summary>
        private static string ToCjkCounting(int number, string digits, string ten, string hundred, string thousand)
        {
            if (number <= 0)
                return digits[0].ToString();
            if (number >= 10000)
                return ToDecimal(number);
            var builder = new StringBuilder();
            string[] units = { thousand, hundred, ten, string.Empty };
            int[] values = { 1000, 100, 10, 1 };
            for (int i = 0; i < values.Length; i++)
            {
                int digit = number / values[i] % 10;
                if (digit == 0)
                    continue;
                if (digit > 1 || i == values.Length - 1)
                    builder.Append(digits[digit]);
                builder.Append(units[i]);
            }
            return builder.ToString();
        }
    }
}
