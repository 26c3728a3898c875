/*
 * Small MIME helpers for random boundary strings, random bytes, encoding names and joining
 * strings.
 */
using System;
using System.Text;

namespace RalsaLin.Mime
{
    internal static class Util
    {
        public static string GetEncodingName(Encoding encoding)
        {
            return encoding.BodyName;
        }

        public static string GenerateBoundary(int length)
        {
            // Only the characters + , - . / 0-9 : A-Z a-z are kept from the random bytes. Each
            // round draws twice the length in bytes, and rounds repeat until the string is full;
            // for the default of 15 characters, each round draws 30 bytes.
            if (length < 1 || length > 70)
                throw new ArgumentOutOfRangeException("length", "Boundary length must be between 1 and 70 characters.");

            var bytes = new byte[length * 2];
            var sb = new StringBuilder();

            while (true)
            {
                GenerateRandom(bytes, false);

                for (var i = 0; i < bytes.Length; i++)
                {
                    var c = (char)bytes[i];

                    if ((c > '*' && c < ';') || (c > '@' && c < '[') || (c > '`' && c < '{'))
                        sb.Append(c);

                    if (sb.Length == length)
                        return sb.ToString();
                }
            }
        }

        public static byte[] ToAscii(string value) => RalsaLin.Util.ToAscii(value);

        public static string GenerateBoundary()
        {
            return GenerateBoundary(15);
        }

        /// <summary>
        /// Creates a new generator on each call; when allowZeroBytes is false, every byte is
        /// nonzero.
        /// </summary>
        public static void GenerateRandom(byte[] buffer, bool allowZeroBytes)
        {
            var random = System.Security.Cryptography.RandomNumberGenerator.Create();

            if (allowZeroBytes)
                random.GetBytes(buffer);
            else
                random.GetNonZeroBytes(buffer);
        }

        public static string Aggregate(params string[] array)
        {
            var sb = new StringBuilder();

            foreach (var item in array)
                sb.Append(item);

            return sb.ToString();
        }
    }
}
