using System.Text;

namespace External.Pdf
{
    internal static class Utils
    {
        /// <summary>Two hexadecimal digits per byte, upper-case unless told otherwise.</summary>
        public static string ConvertByteArrayToHexString(byte[] bytes, bool upperCase = true)
        {
            var builder = new StringBuilder(bytes.Length * 2);
            string format = upperCase ? "X2" : "x2";
            foreach (byte b in bytes)
                builder.Append(b.ToString(format, System.Globalization.CultureInfo.InvariantCulture));
            return builder.ToString();
        }
    }
}
