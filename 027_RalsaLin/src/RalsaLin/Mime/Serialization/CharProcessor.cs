// Used by the MIME header, entity and date serializers and the quoted-printable encoding; its
// character classes are those of RFC 5322 and RFC 2045.
using System.IO;
using System.Text;
using RalsaLin.Mime.Serialization.TransferEncodings;

namespace RalsaLin.Mime.Serialization
{
    /// <summary>The character classes of MIME headers and the token reading that the serializers share.</summary>
    internal static class CharProcessor
    {
        public const byte Cr = 13;
        public const byte Lf = 10;
        public const byte Space = 32;
        public const byte QuestionMark = (byte)'?';
        public const byte Dquote = (byte)'"';
        public const byte Backslash = (byte)'\\';
        public const byte HeaderSeparator = (byte)':';
        public const byte EncodedWordStart = (byte)'=';
        public const byte EncodedWordEnd = (byte)'=';

        public static readonly byte[] CrLf = { Cr, Lf };

        public static readonly byte[] HexTableUpper = Encoding.ASCII.GetBytes("0123456789ABCDEF");

        private const string Specials = "()<>[]:;@\\,.\"";
        private const string TSpecials = "()<>@,;:\\\"/[]?=";

        public static bool IsLwsp(int c) => c == ' ' || c == '\t';

        public static bool IsDigit(int c) => c >= '0' && c <= '9';

        public static bool IsAlpha(int c) => (c >= 'a' && c <= 'z') || (c >= 'A' && c <= 'Z');

        public static bool IsHex(int c) => IsDigit(c) || (c >= 'a' && c <= 'f') || (c >= 'A' && c <= 'F');

        public static bool IsCtl(int c) => (c >= 0 && c < 32) || c == 127;

        /// <summary>Whether the character can stand in an atom (printable, not a space or a special).</summary>
        public static bool IsAtom(int c) => c > 32 && c < 127 && Specials.IndexOf((char)c) < 0;

        /// <summary>Whether the character can stand in a header field name (printable, not a colon).</summary>
        public static bool IsHeaderName(int c) => c > 32 && c < 127 && c != ':';

        private static bool IsToken(int c) => c > 32 && c < 127 && TSpecials.IndexOf((char)c) < 0;

        public static void ThrowEndOfStream() => throw new EndOfStreamException("The MIME data ended unexpectedly.");

        /// <summary>The characters that quoted-printable writes as they are in the mode (as a mask of allowed classes).</summary>
        public static int GetQuotedPrintableMask(QuotedPrintableMode mode) => (int)mode;

        /// <summary>Whether quoted-printable of the mode (its mask) can write the byte as it is.</summary>
        public static bool IsQuotedPrintableSafe(int mask, int c)
        {
            if (c < 33 || c > 126 || c == '=')
                return c == ' ' && mask == (int)QuotedPrintableMode.Default || c == '\t' && mask == (int)QuotedPrintableMode.Default;
            switch ((QuotedPrintableMode)mask)
            {
                case QuotedPrintableMode.EncodedText:
                    return c != '?' && c != '_';
                case QuotedPrintableMode.EncodedPhrase:
                    return IsAlpha(c) || IsDigit(c) || "!*+-/".IndexOf((char)c) >= 0;
                default:
                    return true;
            }
        }

        public static void SkipWhitespace(this Reader input, bool throwAtEnd)
        {
            while (IsLwsp(input.Current))
                if (!input.ReadNext())
                {
                    if (throwAtEnd)
                        ThrowEndOfStream();
                    return;
                }
        }

        /// <summary>Steps over a CR LF at the reader; false when there is none.</summary>
        public static bool SkipLineBreak(Reader input)
        {
            if (input.Current != Cr)
                return false;
            if (!input.ReadNext() || input.Current != Lf)
                return false;
            input.ReadNext();
            return true;
        }

        /// <summary>Steps over blanks, folds (a line break followed by a blank) and comments in parentheses.</summary>
        public static void SkipWhitespaceAndComment(Reader input, bool throwAtEnd) => Skip(input, throwAtEnd, false);

        /// <summary>Steps over blanks, comments and line breaks.</summary>
        public static void SkipLineBreakWhitespaceAndComment(Reader input, bool throwAtEnd) => Skip(input, throwAtEnd, true);

        private static void Skip(Reader input, bool throwAtEnd, bool lineBreaks)
        {
            while (true)
            {
                int c = input.Current;
                bool moved;
                if (IsLwsp(c) || (lineBreaks && (c == Cr || c == Lf)))
                    moved = input.ReadNext();
                else if (c == Cr)
                {
                    if (!SkipLineBreak(input) || !(IsLwsp(input.Current) || lineBreaks))
                        return;
                    continue;
                }
                else if (c == '(')
                {
                    int depth = 0;
                    do
                    {
                        if (input.Current == '\\')
                            input.ReadNext();
                        else if (input.Current == '(')
                            depth++;
                        else if (input.Current == ')')
                            depth--;
                        if (!input.ReadNext())
                        {
                            if (depth > 0 || throwAtEnd)
                                ThrowEndOfStream();
                            return;
                        }
                    }
                    while (depth > 0);
                    continue;
                }
                else
                    return;
                if (!moved)
                {
                    if (throwAtEnd)
                        ThrowEndOfStream();
                    return;
                }
            }
        }

        private static bool Belongs(TokenType type, int c)
        {
            switch (type)
            {
                case TokenType.Alpha: return IsAlpha(c);
                case TokenType.Whitespace: return IsLwsp(c);
                case TokenType.Atom:
                case TokenType.Word:
                case TokenType.ImapAtom: return IsAtom(c);
                case TokenType.HeaderName: return IsHeaderName(c);
                case TokenType.HeaderParameter:
                case TokenType.DigestToken: return IsToken(c);
                case TokenType.EncodedWordParameter: return c > 32 && c < 127 && c != '?';
                case TokenType.Boundary:
                case TokenType.UnquotedHeaderParameter: return c >= 32 && c != ';' && c != Cr && c != Lf && !(type == TokenType.UnquotedHeaderParameter && IsLwsp(c));
                case TokenType.DotAtom:
                case TokenType.InternationalDotAtom: return IsAtom(c) || c == '.' || (type == TokenType.InternationalDotAtom && c > 127);
                case TokenType.SpacedDotAtom:
                case TokenType.InternationalSpacedDotAtom: return IsAtom(c) || c == '.' || IsLwsp(c) || (type == TokenType.InternationalSpacedDotAtom && c > 127);
                case TokenType.Phrase:
                case TokenType.InternationalPhrase: return IsAtom(c) || c == '.' || IsLwsp(c) || c > 127;
                default: return false;
            }
        }

        /// <summary>
        /// Appends the characters of the token at the reader to the output; an empty token fails
        /// when throwIfEmpty, and the end of the data fails when throwAtEnd. Returns whether
        /// anything was read.
        /// </summary>
        public static bool ReadToken(this Reader input, StringBuilder output, TokenType type, bool throwIfEmpty, bool throwAtEnd)
        {
            int count = 0;
            while (input.Current >= 0 && Belongs(type, input.Current))
            {
                output.Append((char)input.Current);
                count++;
                if (!input.ReadNext())
                {
                    if (throwAtEnd && count == 0)
                        ThrowEndOfStream();
                    break;
                }
            }
            if (count == 0 && throwIfEmpty)
            {
                if (input.Current < 0)
                    ThrowEndOfStream();
                throw new InvalidDataException("A MIME token was expected.");
            }
            return count > 0;
        }

        /// <summary>Reads a quoted string at the reader into the buffer, without its quotes and escapes.</summary>
        public static void Unquote(Reader input, StringBuilder buffer, bool throwAtEnd, bool keepQuotes)
        {
            if (keepQuotes)
                buffer.Append('"');
            while (input.ReadNext())
            {
                int c = input.Current;
                if (c == '"')
                {
                    if (keepQuotes)
                        buffer.Append('"');
                    input.ReadNext();
                    return;
                }
                if (c == '\\' && !input.ReadNext())
                    break;
                buffer.Append((char)input.Current);
            }
            ThrowEndOfStream();
        }

        /// <summary>Reads a decimal number at the reader; a missing number fails when required (then 0).</summary>
        public static bool ParseInteger(Reader input, bool required, out int value)
        {
            value = 0;
            int digits = 0;
            bool negative = false;
            if (input.Current == '-' || input.Current == '+')
            {
                negative = input.Current == '-';
                input.ReadNext();
            }
            while (IsDigit(input.Current))
            {
                value = value * 10 + (input.Current - '0');
                digits++;
                if (!input.ReadNext())
                    break;
            }
            if (negative)
                value = -value;
            if (digits == 0 && required)
                throw new InvalidDataException("A number was expected in the MIME data.");
            return digits > 0;
        }

        /// <summary>The value as it can stand in a header of the token type: quoted (with escapes) when it holds other characters, or when forced.</summary>
        public static string Quote(string value, TokenType type, bool force)
        {
            value = value ?? string.Empty;
            bool needed = force || value.Length == 0;
            foreach (char c in value)
                if (!Belongs(type, c))
                {
                    needed = true;
                    break;
                }
            if (!needed)
                return value;
            var builder = new StringBuilder(value.Length + 2).Append('"');
            foreach (char c in value)
            {
                if (c == '"' || c == '\\')
                    builder.Append('\\');
                builder.Append(c);
            }
            return builder.Append('"').ToString();
        }
    }
}
