/*
 * Byte constants for the US-ASCII characters that MIME parsing and writing compare against, so
 * code can test raw bytes without decoding them to text.
 */
namespace RalsaLin.Mime.Serialization
{
    internal static class Chars
    {
        /// <summary>
        /// Tab, Space, Cr and Lf are the bytes that separate words and end or fold header lines.
        /// </summary>
        public const byte Tab = 0x09;
        public const byte Lf = 0x0A;
        public const byte Cr = 0x0D;
        public const byte Space = 0x20;
        public const byte Quote = 0x22;
        public const byte LeftParenthesis = 0x28;
        public const byte RightParenthesis = 0x29;
        public const byte Plus = 0x2B;
        public const byte Comma = 0x2C;
        public const byte Minus = 0x2D;
        public const byte Dot = 0x2E;

        public const byte Colon = 0x3A;
        public const byte Semicolon = 0x3B;
        public const byte LeftAngle = 0x3C;
        public const byte Equal = 0x3D;
        public const byte RightAngle = 0x3E;
        public const byte Question = 0x3F;
        public const byte At = 0x40;

        public const byte LeftBracket = 0x5B;
        public const byte Backslash = 0x5C;
        public const byte RightBracket = 0x5D;
        public const byte Underscore = 0x5F;
    }
}
