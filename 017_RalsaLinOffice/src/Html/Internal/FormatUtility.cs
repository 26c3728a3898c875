/*
 * Shared text helpers for the CSS and HTML readers and for plain-text extraction. The attribute
 * readers take a CharReader at a name and fill a caller's StringBuilder. They leave the reader on
 * the character that stopped them, so the caller decides what comes next. The whitespace helpers
 * collapse text according to a CSS white-space value, and GetNodeText walks a node tree with them
 * to build plain text.
 */
using System;
using System.Text;
using System.IO;
using System.Globalization;
using RalsaLin.Office.Html.Style;

namespace RalsaLin.Office.Html.Internal
{
	internal static class FormatUtility
	{
		public const string CssImportant = "!important";

		/// <summary>
		/// Skips leading whitespace and then reads the name. It stops without consuming at a quote,
		/// '/', '&lt;', '=', '&gt;', ']' or '{', or at the first character after whitespace that
		/// follows the name. In ' href = x' the name is 'href' and the reader is left on '='.
		/// </summary>
		static void ReadAttributeName(CharReader reader, StringBuilder text)
		{
			bool trim = false;
			ResetText(text);
			do {
				switch (reader.Current) {
					case '\r':
					case '\n':
					case '\t':
					case ' ':
						if (text.Length > 0)
							trim = true;
						break;
					case '\"':
					case '\'':
					case '/':
					case '<':
					case '=':
					case '>':
					case ']':
					case '{':
						return;
					default:
						if (trim)
							return;
						text.Append((char)reader.Current);
						break;
				}
			} while (reader.ReadNext());
		}

		/// <summary>
		/// Reads an unquoted value into text, which ReadAttribute has already cleared and moved
		/// past leading whitespace. On '&gt;' a trailing '/' is dropped, so 'a=b/&gt;' gives 'b'.
		/// </summary>
		static void ReadAttributeValue(CharReader reader, StringBuilder text)
		{
			bool trim = false;
			do {
				switch (reader.Current) {
					case '\r':
					case '\n':
					case '\t':
					case ' ':
						if (text.Length > 0)
							trim = true;
						break;
					case '>':
						if (text.Length > 0 && text[text.Length - 1] == '/')
							text.Length--;
						return;
					case '<':
					case ']':
					case '{':
						return;
					default:
						if (trim)
							return;
						text.Append((char)reader.Current);
						break;
				}
			} while (reader.ReadNext());
		}

		public static bool StartsWith(StringBuilder text, string value, StringComparison comparisonType)
		{
			if (text.Length < value.Length)
				return false;
			return text.ToString(0, value.Length).Equals(value, comparisonType);
		}

		/// <summary>
		/// Compares only the builder's tail, without building its full string. ReadPropertyValue
		/// uses it to detect 'url' before '('.
		/// </summary>
		public static bool EndsWith(StringBuilder text, string value, StringComparison comparisonType)
		{
			if (text.Length < value.Length)
				return false;
			return text.ToString(text.Length - value.Length, value.Length).Equals(value, comparisonType);
		}

		/// <summary>
		/// Matches word only where whitespace or the ends of text bound it: 'a bold b' contains
		/// 'bold', but 'bolder' does not. Each later match is searched from one past the previous
		/// start.
		/// </summary>
		public static bool ContainsWord(string text, string word, StringComparison comparisonType)
		{
			int index = text.IndexOf(word, comparisonType);
			// Every match is checked, with whitespace or a text edge before and after it.
			while (index >= 0) {
				if ((index == 0 || IsWhitespace(text[index - 1])) && (text.Length == (index + word.Length) || IsWhitespace(text[index + word.Length])))
					return true;
				index = index < text.Length ? text.IndexOf(word, index + 1, comparisonType) : -1;
			}
			return false;
		}

		/// <summary>
		/// word must start text and be followed by the end, whitespace or '-'. So 'pre' starts
		/// 'pre-wrap' as a word, but not 'prelude'.
		/// </summary>
		public static bool StartsWithWord(string text, string word, StringComparison comparisonType)
		{
			return (text.IndexOf(word, comparisonType) == 0 && (text.Length == word.Length || IsWhitespace(text[word.Length]) || text[word.Length] == '-'));
		}

		public static Exception GetFormatException(int position, char expected)
		{
			return new FormatException(string.Format(CultureInfo.InvariantCulture, "Invalid char at position {0}. Expected '{1}'.", position, expected));
		}

		/// <summary>
		/// Only tab, LF, CR and space count; form feed does not. The end-of-input value -1, cast to
		/// char, is not matched, which stops SkipWhitespace there.
		/// </summary>
		public static bool IsWhitespace(char value)
		{
			switch (value) {
				case '\t':
				case '\n':
				case '\r':
				case ' ':
					return true;
			}
			return false;
		}

		/// <summary>
		/// Leaves the reader on the first non-whitespace character or at end of input. With
		/// throwIfEnd, reaching the end throws EndOfStreamException.
		/// </summary>
		public static void SkipWhitespace(CharReader reader, bool throwIfEnd)
		{
			while (IsWhitespace((char)reader.Current)) {
				if (!reader.ReadNext())
					break;
			}
			// ERROR: Unexpected eof
			if (throwIfEnd && reader.Current < 0)
				throw new EndOfStreamException();
		}

		/// <summary>
		/// Clears the builder in place and returns it; a null builder yields a new one instead.
		/// </summary>
		public static StringBuilder ResetText(StringBuilder text)
		{
			if (text == null)
				return new StringBuilder();
			text.Length = 0;
			return text;
		}

		/// <summary>
		/// Rebuilds the builder's content with text placed in front of what it held.
		/// </summary>
		public static void AppendBefore(StringBuilder builder, string text)
		{
			string old = builder.ToString();
			ResetText(builder);
			builder.Append(text);
			builder.Append(old);
		}

		/// <summary>
		/// Starts on the opening quote and copies characters up to the same quote character or end
		/// of input. Backslashes are copied as plain characters. skipEnd decides whether the reader
		/// moves past the closing quote or stays on it.
		/// </summary>
		public static void ReadQuoted(CharReader reader, StringBuilder text, bool skipEnd = true)
		{
			char tag = (char)reader.Current;
			while (reader.ReadNext() && reader.Current != tag) {
				text.Append((char)reader.Current);
			}
			if (skipEnd)
				reader.ReadNext();
		}

		// attribute [=value] [/] >|]
		public static bool ReadAttribute(CharReader reader, StringBuilder text, out string name, out string value)
		{
			// Returns false only for an empty name. Without '=', the value is null, meaning a
			// presence-only attribute. Otherwise the value is read quoted or unquoted and
			// HTML-decoded. Input that ends right after '=' throws EndOfStreamException.
			ReadAttributeName(reader, text);

			name = text.ToString();
			value = null;

			// ERROR: invalid attribute
			if (name.Length == 0)
				return false;

			// only attribute
			if (reader.Current != '=')
				return true;
			reader.ReadNext();

			// ERROR: Unexpected eof
			SkipWhitespace(reader, true);

			// Read attribute value...
			ResetText(text);
			switch (reader.Current) {
				case '\"':
				case '\'':
					ReadQuoted(reader, text);
					break;
				default:
					ReadAttributeValue(reader, text);
					break;
			}
			value = HtmlUtility.HtmlDecode(text.ToString());
			return true;
		}

		/// <summary>
		/// Collapses each whitespace run to one space. Whitespace is dropped while output is empty
		/// or already ends in whitespace: '  a  b ' into an empty builder gives 'a b '.
		/// </summary>
		private static void WriteText(string value, StringBuilder output, Predicate<char> isWhitespace)
		{
			foreach (char i in value) {
				if (isWhitespace(i)) {
					if (output.Length > 0 && !isWhitespace(output[output.Length - 1]))
						output.Append(' ');
				} else
					output.Append(i);
			}
		}

		public static void FormatWhitespace(string text, StringBuilder output, HtmlElementStyle style)
		{
			FormatWhitespace(text, output, style?["white-space"]);
		}

		/// <summary>
		/// pre and pre-wrap copy the text as it is. pre-line keeps CR and LF but collapses tab,
		/// form feed and space. Any other value, null included, collapses all of them.
		/// </summary>
		public static void FormatWhitespace(string text, StringBuilder output, string whitespace)
		{
			if (string.IsNullOrEmpty(text))
				return;

			// If no value, it is the default whitespace!!!
			switch (whitespace) {
				case "pre":
				case "pre-wrap":
					output.Append(text);
					break;
				case "pre-line":
					WriteText(text, output, c => c == '\t' || c == '\f' || c == ' ');
					break;
				default:
					WriteText(text, output, c => c == '\t' || c == '\n' || c == '\f' || c == '\r' || c == ' ');
					break;
			}
		}

		/// <summary>
		/// Appends a node's text depth-first. With resolveStyle, each text node uses its parent
		/// element's white-space style; otherwise it uses the default collapsing. Node types other
		/// than text, element and document add nothing.
		/// </summary>
		public static void GetNodeText(HtmlNode node, StringBuilder output, bool resolveStyle)
		{
			switch (node.NodeType) {
				case HtmlNodeType.Text:
					FormatWhitespace(((HtmlText)node).Text, output, resolveStyle ? (node.Parent as HtmlElement)?.GetStyle() : null);
					break;
				case HtmlNodeType.Element:
					HtmlElement element = (HtmlElement)node;
					// Void elements add nothing, except a line break for "br"
					if (element.IsVoid) {
						if (element.TagName == "br") {
							output.AppendLine();
							break;
						}
						break;
					}
					foreach (HtmlNode i in element.Nodes) {
						GetNodeText(i, output, resolveStyle);
					}
					break;
				case HtmlNodeType.Document:
					GetNodeText(((HtmlDocument)node).Html, output, resolveStyle);
					break;
			}
		}
	}
}
