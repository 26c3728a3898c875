/*
 * Small helpers for MIME building: random multipart boundaries, random bytes and string joining.
 */
using System;
using System.Linq;
using System.Text;
using System.IO;
using RalsaLin.Office.Mime.Serialization;
using System.Security.Cryptography;
using RalsaLin.Office.Mime.HeaderStructures;

namespace RalsaLin.Office.Mime
{
    static class Util
    {
        public static String GetEncodingName(Encoding encoding)
        {
            return encoding.BodyName;
        }

        public static String GenerateBoundary(int length)
        {
            // Lengths outside 1 to 70 are rejected. Random non-zero bytes are filtered down to '+'
            // through ':', 'A' to 'Z' and 'a' to 'z'. Each round draws twice the length, and kept
            // characters carry over between rounds until the builder is full.
            if (length < 1 || length > 70)
                throw new ArgumentOutOfRangeException("length", "Boundary length must be between 1 and 70 characters.");

            var bytes = new byte[length * 2];
            var sb = new StringBuilder();

            while (true)
            {
                GenerateRandom(bytes, false);

                for (int i = 0; i < bytes.Length; i++)
                {
                    char c = (char) bytes[i];
                    if ((c > '*' && c < ';') ||
                        (c > '@' && c < '[') ||
                        (c > '`' && c < '{'))
                        sb.Append(c);

                    if (sb.Length == length)
                        return sb.ToString();
                }
            }
        }

        public static String GenerateBoundary()
        {
            return GenerateBoundary(15);
        }

        public static void GenerateRandom(byte[] buffer, bool allowZeroBytes)
        {
            var r = System.Security.Cryptography.RandomNumberGenerator.Create();

            // A new generator is created on each call. GetNonZeroBytes is used when zero bytes are
            // not allowed.
            if (allowZeroBytes)
                r.GetBytes(buffer);
            else
                r.GetNonZeroBytes(buffer);
        }

        public static String Aggregate(params String[] array)
        {
            var sb = new StringBuilder();

            foreach (var str in array)
                sb.Append(str);

            return sb.ToString();
        }
    }
}
