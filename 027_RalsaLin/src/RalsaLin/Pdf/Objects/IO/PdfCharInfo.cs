// Written from its callers (the PDF reader and writer, the content and CMap readers, the filters):
// the bytes of PDF syntax and its character classes (ISO 32000-1, 7.2).
namespace RalsaLin.Pdf.Objects.IO
{
    internal static class PdfCharInfo
    {
        public const byte Null = 0x00;
        public const byte Backspace = 0x08;
        public const byte HorizontalTab = 0x09;
        /// <summary>The end of line that the writers put (a line feed).</summary>
        public static readonly byte[] Lf = { 0x0A };
        public const byte FormFeed = 0x0C;
        public const byte Space = 0x20;
        public const byte ExclamationMark = (byte)'!';
        public const byte NumberSign = (byte)'#';
        public const byte Percent = (byte)'%';
        public const byte LeftParenthesis = (byte)'(';
        public const byte RightParenthesis = (byte)')';
        public const byte Solidus = (byte)'/';
        public const byte Digit0 = (byte)'0';
        public const byte Digit7 = (byte)'7';
        public const byte LeftAngularBracket = (byte)'<';
        public const byte RightAngularBracket = (byte)'>';
        public const byte LeftSquareBracket = (byte)'[';
        public const byte Backslash = (byte)'\\';
        public const byte RightSquareBracket = (byte)']';
        public const byte LowercaseLetterB = (byte)'b';
        public const byte LowercaseLetterF = (byte)'f';
        public const byte LowercaseLetterN = (byte)'n';
        public const byte LowercaseLetterR = (byte)'r';
        public const byte LowercaseLetterT = (byte)'t';
        public const byte LeftCurlyBracket = (byte)'{';
        public const byte RightCurlyBracket = (byte)'}';
        public const byte Tilde = (byte)'~';

        public const string Digits = "0123456789";

        /// <summary>The byte as a character (-1, the end of the data, as the null character).</summary>
        public static char GetPdfChar(int value) => value < 0 ? '\0' : (char)value;

        /// <summary>Whether the byte is white-space: NUL, TAB, LF, FF, CR or SPACE.</summary>
        public static bool IsWhiteSpace(int value) => value == 0 || value == 9 || value == 10 || value == 12 || value == 13 || value == 32;

        public static bool IsDelimiter(int value) => value == '(' || value == ')' || value == '<' || value == '>' || value == '[' || value == ']' || value == '{' || value == '}' || value == '/' || value == '%';

        /// <summary>Whether the byte is a regular character (neither white-space nor a delimiter, nor the end).</summary>
        public static bool IsRegular(int value) => value >= 0 && !IsWhiteSpace(value) && !IsDelimiter(value);

        public static bool IsNotRegular(int value) => !IsRegular(value);

        /// <summary>Whether a number can start with the byte: a digit, a sign or a decimal point.</summary>
        public static bool IsNumberStart(int value) => (value >= '0' && value <= '9') || value == '+' || value == '-' || value == '.';

        public static byte ToSingleHex(int value, bool uppercase)
            => (byte)(value < 10 ? '0' + value : (uppercase ? 'A' : 'a') + value - 10);

        public static bool TryFromSingleHex(int value, out int result)
        {
            if (value >= '0' && value <= '9') result = value - '0';
            else if (value >= 'a' && value <= 'f') result = value - 'a' + 10;
            else if (value >= 'A' && value <= 'F') result = value - 'A' + 10;
            else
            {
                result = 0;
                return false;
            }
            return true;
        }

        /// <summary>Adds the octal digit to the value (value * 8 + digit) when the byte is one.</summary>
        public static bool TryFromOctal(int value, ref int result)
        {
            if (value < '0' || value > '7')
                return false;
            result = result * 8 + value - '0';
            return true;
        }
    }
}
