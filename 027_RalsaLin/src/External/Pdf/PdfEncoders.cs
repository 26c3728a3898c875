// The encodings and the string and colour forms that the drawing context writes into page content.
using System.Globalization;
using System.Text;

namespace External.Pdf
{
    /// <summary>How a text string is put into a PDF string.</summary>
    internal enum PdfStringEncoding
    {
        RawEncoding,
        PDFDocEncoding,
        WinAnsiEncoding,
        Unicode,
    }

    internal static class PdfEncoders
    {
        /// <summary>One byte per character, its low eight bits (ISO 8859-1 for 0-255).</summary>
        public static readonly Encoding RawEncoding = new RawByteEncoding();

        /// <summary>Two bytes per UTF-16 unit, high byte first.</summary>
        public static readonly Encoding RawUnicodeEncoding = new UnicodeEncoding(true, false);

        /// <summary>Windows code page 1252; Latin-1 where the code page is not installed.</summary>
        public static readonly Encoding WinAnsiEncoding = GetWinAnsiEncoding();

        private static Encoding GetWinAnsiEncoding()
        {
            try
            {
                return Encoding.GetEncoding(1252);
            }
            catch (System.Exception)
            {
                return RawEncoding;
            }
        }

        /// <summary>
        /// The text as a PDF string: a literal in PDFDocEncoding (raw bytes) when every character
        /// fits one byte, else (or with Unicode) a hexadecimal string in UTF-16BE with its byte
        /// order mark.
        /// </summary>
        public static string ToStringLiteral(string text, PdfStringEncoding encoding)
        {
            text = text ?? string.Empty;
            bool fitsOneByte = true;
            foreach (char c in text)
                if (c > 0xFF)
                {
                    fitsOneByte = false;
                    break;
                }
            switch (encoding)
            {
                case PdfStringEncoding.Unicode:
                    return ToHexStringLiteral(text);
                case PdfStringEncoding.WinAnsiEncoding:
                    return ToStringLiteral(WinAnsiEncoding.GetBytes(text));
                default:
                    return fitsOneByte ? ToStringLiteral(RawEncoding.GetBytes(text)) : ToHexStringLiteral(text);
            }
        }

        private static string ToHexStringLiteral(string text)
        {
            var builder = new StringBuilder("<FEFF");
            foreach (byte b in RawUnicodeEncoding.GetBytes(text))
                builder.Append(b.ToString("X2", CultureInfo.InvariantCulture));
            return builder.Append('>').ToString();
        }

        /// <summary>The bytes as a literal string, with parentheses, the backslash and control bytes escaped.</summary>
        public static string ToStringLiteral(byte[] bytes) => FormatStringLiteralIntoString(bytes, false, false);

        /// <summary>
        /// The bytes as a string: a literal in parentheses, or with hex a hexadecimal string; with
        /// unicode a UTF-16BE byte order mark comes first.
        /// </summary>
        public static string FormatStringLiteralIntoString(byte[] bytes, bool unicode, bool hex)
        {
            var builder = new StringBuilder(bytes.Length + 2);
            if (hex)
            {
                builder.Append('<');
                if (unicode)
                    builder.Append("FEFF");
                foreach (byte b in bytes)
                    builder.Append(b.ToString("X2", CultureInfo.InvariantCulture));
                return builder.Append('>').ToString();
            }
            builder.Append('(');
            if (unicode)
                builder.Append((char)0xFE).Append((char)0xFF);
            foreach (byte b in bytes)
            {
                switch (b)
                {
                    case (byte)'(':
                    case (byte)')':
                    case (byte)'\\':
                        builder.Append('\\').Append((char)b);
                        break;
                    case (byte)'\n':
                        builder.Append("\\n");
                        break;
                    case (byte)'\r':
                        builder.Append("\\r");
                        break;
                    case (byte)'\t':
                        builder.Append("\\t");
                        break;
                    case (byte)'\b':
                        builder.Append("\\b");
                        break;
                    case (byte)'\f':
                        builder.Append("\\f");
                        break;
                    default:
                        builder.Append((char)b);
                        break;
                }
            }
            return builder.Append(')').ToString();
        }

        /// <summary>The colour's components, each from 0 to 1, separated by spaces (for rg, RG, g, k...).</summary>
        public static void Append(StringBuilder builder, RalsaLin.Drawing.Color color)
        {
            int count = color.Space.ComponentCount;
            for (int i = 0; i < count; i++)
            {
                if (i > 0)
                    builder.Append(' ');
                builder.Append(color[i].ToString("0.###", NumberFormatInfo.InvariantInfo));
            }
        }

        private sealed class RawByteEncoding : Encoding
        {
            public override int GetByteCount(char[] chars, int index, int count) => count;

            public override int GetBytes(char[] chars, int charIndex, int charCount, byte[] bytes, int byteIndex)
            {
                for (int i = 0; i < charCount; i++)
                    bytes[byteIndex + i] = (byte)chars[charIndex + i];
                return charCount;
            }

            public override int GetCharCount(byte[] bytes, int index, int count) => count;

            public override int GetChars(byte[] bytes, int byteIndex, int byteCount, char[] chars, int charIndex)
            {
                for (int i = 0; i < byteCount; i++)
                    chars[charIndex + i] = (char)bytes[byteIndex + i];
                return byteCount;
            }

            public override int GetMaxByteCount(int charCount) => charCount;

            public override int GetMaxCharCount(int byteCount) => byteCount;
        }
    }

    /// <summary>The margins that a page keeps outside its trim box, in points.</summary>
    internal sealed class TrimMargins
    {
        public double Left { get; set; }

        public double Top { get; set; }

        public double Right { get; set; }

        public double Bottom { get; set; }

        public bool AreSet => Left != 0 || Top != 0 || Right != 0 || Bottom != 0;
    }

    internal static class ColorSpaceOperatorExtensions
    {
        /// <summary>The operator that sets the stroking colour in the space's device family (G, RG or K).</summary>
        public static string ToStrokeDeviceColorOperator(this RalsaLin.Drawing.ColorSpace space) => ToFillDeviceColorOperator(space).ToUpperInvariant();

        /// <summary>The operator that sets the filling colour in the space's device family (g, rg or k).</summary>
        public static string ToFillDeviceColorOperator(this RalsaLin.Drawing.ColorSpace space)
        {
            switch (space.ComponentCount)
            {
                case 1: return "g";
                case 4: return "k";
                default: return "rg";
            }
        }
    }
}
