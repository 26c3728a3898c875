/*
 * Holds scanning and text helpers shared by the HTML and CSS readers and by node text extraction.
 * The CharReader helpers read attribute names, values, quoted strings and whitespace, and stop on
 * the character that ended the token so the caller decides whether to consume it. The
 * StringBuilder helpers test prefixes and suffixes, clear and prepend. FormatWhitespace and
 * GetNodeText collapse whitespace in text node content according to a CSS white-space value while
 * walking a node tree into one output builder.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace RalsaLin.Html.Internal
{
    using Html.Style;

    internal static class FormatUtility
    {
        /// <summary>
        /// Its length is used by ReadPropety to cut the suffix off a value, and CssFormatWriter
        /// writes it back after a space.
        /// </summary>
        public const string CssImportant = "!important";

        /// <summary>
        /// Skips leading whitespace, then buffers the name until whitespace or one of the listed
        /// stop characters; after whitespace it returns on the next other character without
        /// consuming it. Example: for 'type = x' it buffers 'type' and stops on '='; for 'checked
        /// disabled' it stops on the 'd'.
        /// </summary>
        [SuppressMessage("Microsoft.Reliability", "CA2001:AvoidCallingProblematicMethods")]
        private static void ReadAttributeName(CharReader reader, StringBuilder text)
        {
            bool done = false;
            FormatUtility.ResetText(text);

            do
            {
                switch (reader.Current)
                {
                    // space, tab, new line
                    case ' ':
                    case '\t':
                    case '\n':
                    case '\r':
                        if (text.Length > 0)
                            done = true;
                        break;

                    // quotation
                    case '\"':
                    case '\'':
                    // solidus
                    case '/':
                    // less than sign
                    case '<':
                    // equals sign
                    case '=':
                    // greater than sign
                    case '>':
                    // right square bracket
                    // for data binding
                    case ']':
                    // left curly bracket
                    case '{':
                        return;

                    default:
                        if (done)
                            return;
                        text.Append((char)reader.Current);
                        break;
                }
            } while (reader.ReadNext());
        }

        // created individually to be faster than splitting String
        private static void ReadAttributeValue(CharReader reader, StringBuilder text)
        {
            // Reads an unquoted value into text, which ReadAttribute has already cleared, stopping
            // without consuming at whitespace, '<', '>', ']' or '{'. A '/' just before '>' is
            // dropped, so 'x/>' gives 'x'.
            bool done = false;
            do
            {
                switch (reader.Current)
                {
                    // space, tab, new line
                    case ' ':
                    case '\t':
                    case '\n':
                    case '\r':
                        if (text.Length > 0)
                            done = true;
                        break;

                    case '<':
                        return;

                    case '>':
                        if (text.Length > 0 && text[text.Length - 1] == '/')
                            text.Length--;
                        return; // return BUT don't skip last character

                    // for JS code:
                    // j=(html.length>per_page)
                    // <script>... <foo>
                    case ']':
                    case '{':
                        return;

                    default:
                        if (done)
                            return;
                        text.Append((char)reader.Current);
                        break;
                }
            } while (reader.ReadNext());
        }

        /// <summary>
        /// Compares only the prefix slice of the builder; a builder shorter than value gives false.
        /// </summary>
        public static bool StartsWith(StringBuilder text, string value, StringComparison comparisonType)
        {
            if (text.Length < value.Length)
                return false;

            return text.ToString(0, value.Length).Equals(value, comparisonType);
        }

        /// <summary>
        /// Example: a builder holding 'url' ends with 'url', the test ReadPropertyValue makes at
        /// '('.
        /// </summary>
        public static bool EndsWith(StringBuilder text, string value, StringComparison comparisonType)
        {
            if (text.Length < value.Length)
                return false;

            return text.ToString(text.Length - value.Length, value.Length).Equals(value, comparisonType);
        }

        public static bool ContainsWord(string text, string word, StringComparison comparisonType)
        {
            var index = text.IndexOf(word, comparisonType);
            // Every occurrence is tested, with whitespace or a text edge required before and after it.
            // Example: "ab cd" contains the word "cd" at index 3, with the end of text after it.
            while (index >= 0)
            {
                if ((index == 0 || IsWhitespace(text[index - 1])) &&
                    (text.Length == index + word.Length || IsWhitespace(text[index + word.Length])))
                    return true;
                // The next search starts one character after the previous match, so overlapping
                // matches are checked too.
                index = index < text.Length ? text.IndexOf(word, index + 1, comparisonType) : -1;
            }
            return false;
        }

        /// <summary>
        /// A match must be at index 0 and be followed by the end, whitespace or '-'. Example:
        /// 'en-US' starts with the word 'en', while 'english' does not.
        /// </summary>
        public static bool StartsWithWord(string text, string word, StringComparison comparisonType)
        {
            return text.IndexOf(word, comparisonType) == 0 && (text.Length == word.Length ||
                IsWhitespace(text[word.Length]) || text[word.Length] == '-');
        }

        public static Exception GetFormatException(int position, char expected)
        {
            return new FormatException(string.Format(CultureInfo.InvariantCulture,
                "Invalid char at position {0}. Expected '{1}'.", position, expected));
        }

        /// <summary>
        /// Only these four characters count here; form feed is not included, though the
        /// FormatWhitespace predicates include it.
        /// </summary>
        public static bool IsWhitespace(char value)
        {
            switch (value)
            {
                case '\t': // horizontal tabulation
                case '\n': // new line
                case '\r': // carriage return
                case ' ':  // normal space
                    return true;
                default: return false;
            }
        }

        /// <summary>
        /// Extension method that stops on the first other character or when ReadNext fails. A
        /// negative Current is taken as end of input, and with throwIfEnd it raises
        /// EndOfStreamException, as ReadAttribute uses after '=' and ReadInstructionRule after an
        /// at-keyword.
        /// </summary>
        public static void SkipWhitespace(this CharReader reader, bool throwIfEnd)
        {
            while (IsWhitespace((char)reader.Current))
            {
                if (!reader.ReadNext())
                    break;
            }

            if (throwIfEnd && reader.Current < 0)
                throw new EndOfStreamException();
        }

        /// <summary>
        /// Returns the same builder after truncating it, or a new one when given null, so callers
        /// that pass a field may ignore the result.
        /// </summary>
        public static StringBuilder ResetText(StringBuilder text)
        {
            // This is used instead of clear due old framework target compatibility
            if (text == null)
                return new StringBuilder();

            // http://stackoverflow.com/a/1022316/1115956
            text.Length = 0;
            return text;
        }

        /// <summary>
        /// Prepends by copying the old contents out and appending them after text. Example: builder
        /// 'b' with text 'a' becomes 'ab'.
        /// </summary>
        public static void AppendBefore(StringBuilder builder, string text)
        {
            var previous = builder.ToString();
            FormatUtility.ResetText(builder);
            builder.Append(text);
            builder.Append(previous);
        }

        /// <summary>
        /// Entered on the opening quote; appends everything up to the same quote character or end
        /// of input, so the other kind of quote is kept as content. With skipEnd false the reader
        /// stays on the closing quote for callers whose own loop advances past it.
        /// </summary>
        public static void ReadQuoted(CharReader reader, StringBuilder text, bool skipEnd = true)
        {
            // Read the quote
            var quote = (char)reader.Current; // can be '\"' or '\''
            while (reader.ReadNext() && reader.Current != quote)
                text.Append((char)reader.Current);

            // Skip the last quotation.
            if (skipEnd)
                reader.ReadNext();
        }

        /// <summary>
        /// Reads 'name', 'name=value' or 'name = quoted value'. Returns false for an empty name;
        /// without '=' the value stays null, otherwise it is read quoted or unquoted and then
        /// HTML-decoded. Example: a = 'b' gives name 'a' and value 'b'.
        /// </summary>
        public static bool ReadAttribute(this CharReader reader, StringBuilder text,
            out string name, out string value)
        {
            ReadAttributeName(reader, text);
            name = text.ToString();
            value = null;

            if (name.Length == 0)
                return false;

            // Check for the value
            if (reader.Current == '=')
            {
                reader.ReadNext();
                // Throws when input ends right after '='.
                FormatUtility.SkipWhitespace(reader, true);

                FormatUtility.ResetText(text);
                switch (reader.Current)
                {
                    case '\'':
                    case '"':
                        ReadQuoted(reader, text);
                        break;

                    default:
                        ReadAttributeValue(reader, text);
                        break;
                }

                value = HtmlUtility.HtmlDecode(text.ToString());
            }
            return true;
        }

        /// <summary>
        /// Appends value to output, turning each run of characters matching isWhitespace into one
        /// space. A space is added only after a non-whitespace character already in output, so
        /// leading whitespace is dropped while output is empty and a run continuing across calls on
        /// the same output stays single. Example with the default predicate: 'a', two spaces, a
        /// newline, a space, 'b' becomes 'a b'.
        /// </summary>
        private static void WriteText(string value, StringBuilder output, Predicate<char> isWhitespace)
        {
            foreach(var c in value)
            {
                if (isWhitespace(c))
                {
                    if (output.Length > 0 && !isWhitespace(output[output.Length - 1]))
                        output.Append(' ');
                }
                else output.Append(c);
            }
        }

        public static void FormatWhitespace(string text, StringBuilder output, HtmlElementStyle style)
        {
            // A null style gives a null white-space value, which takes the default collapsing
            // branch.
            FormatWhitespace(text, output, style?["white-space"]);
        }

        public static void FormatWhitespace(string text, StringBuilder output, string whitespace)
        {
            // Null or empty text leaves output untouched.
            if (string.IsNullOrEmpty(text))
                return;

            switch (whitespace)
            {
                // 'pre' and 'pre-wrap' keep the text exactly.
                case "pre":
                case "pre-wrap":
                    output.Append(text);
                    break;

                // 'pre-line' keeps line breaks but collapses spaces, tabs and form feeds. Example:
                // 'a  b', a newline, then 'c' becomes 'a b', the newline, 'c'.
                case "pre-line":
                    FormatUtility.WriteText(text, output, delegate (char c)
                    {
                        // horizontal tabulation, form feed, normal space
                        return c == '\t' || c == '\f' || c == ' ';
                    });
                    break;

                // Every other value, null included, collapses line breaks as well.
                default:
                    FormatUtility.WriteText(text, output, delegate (char c)
                    {
                        // horizontal tabulation, new line, form feed, carriage return, normal space
                        return c == '\t' || c == '\n' || c == '\f' || c == '\r' || c == ' ';
                    });
                    break;
            }
        }

        // http://www.w3.org/TR/css3-text/#white-space-rules
        public static void GetNodeText(HtmlNode node, StringBuilder output, bool resolveStyle)
        {
            // Walks the node tree depth-first, appending text in document order; with resolveStyle
            // each text node uses its parent element's white-space style. Non-void elements
            // recurse into their children, a void 'br' adds a line break, other void elements add
            // nothing, a document continues from its Html element, and other node types add
            // nothing.
            switch (node.NodeType)
            {
                case HtmlNodeType.Text:
                    var style = resolveStyle ? (node.Parent as HtmlElement)?.GetStyle() : null;

                    FormatWhitespace(((HtmlText)node).Text, output, style);
                    break;

                case HtmlNodeType.Element:
                    var element = (HtmlElement)node;
                    if (!element.IsVoid)
                    {
                        foreach (var child in element.Nodes)
                            FormatUtility.GetNodeText(child, output, resolveStyle);
                    }
                    else if (element.TagName == "br")
                    {
                        output.AppendLine();
                        break;
                    }
                    break;

                case HtmlNodeType.Document:
                    FormatUtility.GetNodeText(((HtmlDocument)node).Html, output, resolveStyle);
                    break;
            }
        }
    }
}
