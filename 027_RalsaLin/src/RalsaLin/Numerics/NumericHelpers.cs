/*
 * Converts hexadecimal text of any length to decimal text by multiply-and-add on a list of decimal
 * digits, and appends a byte as two uppercase hex characters.
 */
namespace RalsaLin.Numerics
{
    using System.Collections.Generic;
    using System.Linq;
    using System.Text;

    internal static class NumericHelpers
    {
        /// <summary>
        /// Used only to validate input. The keys are uppercase, so lowercase hex digits are
        /// rejected.
        /// </summary>
        private static readonly IDictionary<char, int> hexDigits = new Dictionary<char, int> { { '0', 0 }, { '1', 1 }, { '2', 2 }, { '3', 3 }, { '4', 4 }, { '5', 5 }, { '6', 6 }, { '7', 7 }, { '8', 8 }, { '9', 9 }, { 'A', 10 }, { 'B', 11 }, { 'C', 12 }, { 'D', 13 }, { 'E', 14 }, { 'F', 15 } };
        private static readonly string hexChars = "0123456789ABCDEF";

        public static bool TryHexToDec(string hexNumber, out string decNumber)
        {
            if (hexNumber == null || hexNumber.Any(digit => !hexDigits.ContainsKey(digit))) { decNumber = null; return false; }

            // Decimal digits, ones first, starting at zero; an empty input yields "0".
            var destDigits = new List<int> { 0 };

            foreach (var srcDigit in hexNumber)
            {
                var srcValue = System.Convert.ToInt32(srcDigit.ToString(), 16);

                // Multiplies the decimal value by 16 and adds the hex digit in one pass. Example:
                // "FF" holds 15 after the first digit, then 15 * 16 + 15 = 255.
                for (var i = 0; i < destDigits.Count; i++)
                {
                    var tmp = (destDigits[i] * 16) + srcValue;
                    destDigits[i] = tmp % 10;
                    srcValue = tmp / 10;
                }

                // Leftover carry becomes new high digits.
                while (srcValue > 0) { destDigits.Add(srcValue % 10); srcValue /= 10; }
            }

            var digits = destDigits.Select(d => (char)('0' + d)).Reverse().ToArray();
            decNumber = new string(digits);
            return true;
        }

        /// <summary>
        /// High nibble first, so 0x3C appends "3C".
        /// </summary>
        public static void AppendHex(this StringBuilder builder, byte value) { builder.Append(hexChars[value >> 4]).Append(hexChars[value & 0x0F]); }
    }
}
