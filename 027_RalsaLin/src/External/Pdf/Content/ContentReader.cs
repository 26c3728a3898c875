// Reads the bytes of a content stream into its operators, each with the operands before it
// (ISO 32000-1, 7.2 and 8.2). Comments are dropped; an inline image (BI ... ID data EI) gives one BI
// operator whose operand is the image dictionary, its data being skipped.
using System;
using System.Globalization;
using System.Text;
using External.Pdf.Content.Objects;

namespace External.Pdf.Content
{
    internal static class ContentReader
    {
        public static CSequence ReadContent(byte[] content)
        {
            var lexer = new Lexer(content ?? Array.Empty<byte>());
            var result = new CSequence();
            var operands = new CSequence();
            CObject item;
            while ((item = lexer.ReadObject()) != null)
            {
                if (item.ObjectType != ContentObjectType.Operator)
                {
                    operands.Add(item);
                    continue;
                }
                var op = (COperator)item;
                if (op.Name == "BI")
                    lexer.ReadInlineImage(op);
                else
                    foreach (var operand in operands)
                        op.Operands.Add(operand);
                operands = new CSequence();
                result.Add(op);
            }
            return result;
        }

        private sealed class Lexer
        {
            private readonly byte[] data;
            private int position;

            public Lexer(byte[] data) => this.data = data;

            private static bool IsWhiteSpace(int c) => c == 0 || c == 9 || c == 10 || c == 12 || c == 13 || c == 32;

            private static bool IsDelimiter(int c) => c == '(' || c == ')' || c == '<' || c == '>' || c == '[' || c == ']' || c == '{' || c == '}' || c == '/' || c == '%';

            private int Peek(int offset = 0) => position + offset < data.Length ? data[position + offset] : -1;

            private void SkipWhiteSpaceAndComments()
            {
                while (position < data.Length)
                {
                    int c = data[position];
                    if (IsWhiteSpace(c))
                        position++;
                    else if (c == '%')
                        while (position < data.Length && data[position] != 10 && data[position] != 13)
                            position++;
                    else
                        break;
                }
            }

            /// <summary>The next operand or operator; null at the end (or at a stray closing delimiter).</summary>
            public CObject ReadObject()
            {
                SkipWhiteSpaceAndComments();
                int c = Peek();
                switch (c)
                {
                    case -1:
                        return null;
                    case '/':
                        return new CName(ReadName());
                    case '(':
                        return new CString(ReadLiteralString());
                    case '[':
                        {
                            position++;
                            var array = new CSequence();
                            while (true)
                            {
                                SkipWhiteSpaceAndComments();
                                if (Peek() == ']' || Peek() == -1)
                                {
                                    position++;
                                    return array;
                                }
                                var item = ReadObject();
                                if (item == null)
                                    return array;
                                array.Add(item);
                            }
                        }
                    case '<':
                        if (Peek(1) == '<')
                        {
                            position += 2;
                            return ReadDictionaryBody(">>");
                        }
                        return new CString(ReadHexString());
                    case ']':
                    case '>':
                    case ')':
                    case '{':
                    case '}':
                        // A stray delimiter is skipped.
                        position++;
                        return ReadObject();
                }
                if (c == '+' || c == '-' || c == '.' || (c >= '0' && c <= '9'))
                    return ReadNumber();
                string keyword = ReadRegular();
                switch (keyword)
                {
                    case "true": return new CBoolean(true);
                    case "false": return new CBoolean(false);
                    case "null": return ReadObject();
                }
                return new COperator(keyword);
            }

            private CDictionary ReadDictionaryBody(string end)
            {
                var dictionary = new CDictionary();
                while (true)
                {
                    SkipWhiteSpaceAndComments();
                    if (Peek() == -1)
                        return dictionary;
                    if (end == ">>" && Peek() == '>' && Peek(1) == '>')
                    {
                        position += 2;
                        return dictionary;
                    }
                    if (Peek() != '/')
                    {
                        // The ID keyword ends an inline image dictionary.
                        if (end == "ID" && ReadRegular() == "ID")
                            return dictionary;
                        position++;
                        continue;
                    }
                    string key = ReadName();
                    var value = ReadObject();
                    if (value != null)
                        dictionary.Add(key, value);
                }
            }

            public void ReadInlineImage(COperator bi)
            {
                bi.Operands.Add(ReadDictionaryBody("ID"));
                // One white-space byte follows ID, then the data, which ends at EI between white
                // space (or at the end).
                position++;
                while (position < data.Length)
                {
                    if (data[position] == 'E' && Peek(1) == 'I' && (position == 0 || IsWhiteSpace(data[position - 1]))
                        && (Peek(2) == -1 || IsWhiteSpace(Peek(2))))
                    {
                        position += 2;
                        return;
                    }
                    position++;
                }
            }

            private string ReadRegular()
            {
                int start = position;
                while (position < data.Length && !IsWhiteSpace(data[position]) && !IsDelimiter(data[position]))
                    position++;
                if (position == start)
                    position++;
                return Encoding.ASCII.GetString(data, start, position - start);
            }

            private CObject ReadNumber()
            {
                string text = ReadRegular();
                if (text.IndexOf('.') < 0 && int.TryParse(text, NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, out int integer))
                    return new CInteger(integer);
                double.TryParse(text, NumberStyles.AllowLeadingSign | NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, out double real);
                return new CReal(real);
            }

            /// <summary>A name with its slash, #xx escapes decoded.</summary>
            private string ReadName()
            {
                var builder = new StringBuilder("/");
                position++;
                while (position < data.Length && !IsWhiteSpace(data[position]) && !IsDelimiter(data[position]))
                {
                    int c = data[position++];
                    if (c == '#' && position + 1 < data.Length && IsHex(data[position]) && IsHex(data[position + 1]))
                    {
                        c = HexValue(data[position]) * 16 + HexValue(data[position + 1]);
                        position += 2;
                    }
                    builder.Append((char)c);
                }
                return builder.ToString();
            }

            private static bool IsHex(int c) => (c >= '0' && c <= '9') || (c >= 'a' && c <= 'f') || (c >= 'A' && c <= 'F');

            private static int HexValue(int c) => c <= '9' ? c - '0' : (c | 0x20) - 'a' + 10;

            private string ReadLiteralString()
            {
                var builder = new StringBuilder();
                position++;
                int depth = 1;
                while (position < data.Length)
                {
                    int c = data[position++];
                    if (c == '(')
                        depth++;
                    else if (c == ')' && --depth == 0)
                        break;
                    else if (c == '\\' && position < data.Length)
                    {
                        c = data[position++];
                        switch (c)
                        {
                            case 'n': c = '\n'; break;
                            case 'r': c = '\r'; break;
                            case 't': c = '\t'; break;
                            case 'b': c = '\b'; break;
                            case 'f': c = '\f'; break;
                            case 13:
                                if (Peek() == 10)
                                    position++;
                                continue;
                            case 10:
                                continue;
                            default:
                                if (c >= '0' && c <= '7')
                                {
                                    int value = c - '0';
                                    for (int i = 0; i < 2 && Peek() >= '0' && Peek() <= '7'; i++)
                                        value = value * 8 + (data[position++] - '0');
                                    c = value & 0xFF;
                                }
                                break;
                        }
                    }
                    builder.Append((char)c);
                }
                return builder.ToString();
            }

            private string ReadHexString()
            {
                var builder = new StringBuilder();
                position++;
                int high = -1;
                while (position < data.Length)
                {
                    int c = data[position++];
                    if (c == '>')
                        break;
                    if (!IsHex(c))
                        continue;
                    if (high < 0)
                        high = HexValue(c);
                    else
                    {
                        builder.Append((char)(high * 16 + HexValue(c)));
                        high = -1;
                    }
                }
                if (high >= 0)
                    builder.Append((char)(high * 16));
                return builder.ToString();
            }
        }
    }
}
