// Used by HeaderSerializer, HeaderStructureSerializer and Id.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace RalsaLin.Mime.Serialization
{
    /// <summary>
    /// Reads message ids and addr-specs (RFC 5322, 3.4.1 and 3.6.4) and writes address headers.
    /// </summary>
    internal static class AddressSerializer
    {
        /// <summary>
        /// Reads one msg-id at the reader, "&lt;left@right&gt;" or a bare token, and returns it
        /// without its angle brackets; the reader is left after it.
        /// </summary>
        public static string DeserializeId(Reader input, bool throwAtEnd)
        {
            CharProcessor.SkipWhitespaceAndComment(input, throwAtEnd);
            var value = new StringBuilder();
            if (input.Current == '<')
            {
                while (input.ReadNext() && input.Current != '>')
                    value.Append((char)input.Current);
                if (input.Current == '>')
                    input.ReadNext();
                else if (throwAtEnd)
                    CharProcessor.ThrowEndOfStream();
            }
            else
            {
                while (input.Current >= 0 && input.Current != ',' && !CharProcessor.IsLwsp(input.Current) && input.Current != '\r' && input.Current != '\n')
                {
                    value.Append((char)input.Current);
                    input.ReadNext();
                }
            }
            if (value.Length == 0)
                throw new FormatException("An id was expected.");
            return value.ToString().Trim();
        }

        /// <summary>
        /// Checks an addr-spec, "local-part@domain", with or without its angle brackets, and
        /// returns it without them.
        /// </summary>
        public static string DeserializeAddrSpec(string value, bool hasBrackets)
        {
            if (hasBrackets)
                value = value.Substring(1, value.Length - 2).Trim();
            int at = value.LastIndexOf('@');
            if (at <= 0 || at == value.Length - 1)
                throw new FormatException("Invalid addr-spec '" + value + "'.");
            foreach (char c in value)
            {
                if (c <= ' ' || c == '<' || c == '>' || c == ',')
                    throw new FormatException("Invalid addr-spec '" + value + "'.");
            }
            return value;
        }

        /// <summary>
        /// Writes the body of an address header: each address keeps its addr-spec as it is, and its
        /// display name is encoded as a phrase; the list is folded where a line would grow too long.
        /// </summary>
        public static void Serialize(Header header, Stream output, int lineOffset)
        {
            bool first = true;
            foreach (string item in SplitAddresses(header.Body))
            {
                string displayName = null;
                string address = item;
                int open = item.LastIndexOf('<');
                if (open >= 0 && item.EndsWith(">", StringComparison.Ordinal))
                {
                    displayName = item.Substring(0, open).Trim();
                    address = item.Substring(open);
                }

                if (!first)
                {
                    output.WriteByte((byte)',');
                    lineOffset++;
                }
                if (!first && lineOffset + item.Length + 1 > HeaderSerializer.MaxLineLength)
                {
                    output.Write(CharProcessor.CrLf, 0, 2);
                    lineOffset = 0;
                }
                output.WriteByte(CharProcessor.Space);
                lineOffset++;

                if (!string.IsNullOrEmpty(displayName))
                {
                    if (displayName.Length > 1 && displayName[0] == '"' && displayName[displayName.Length - 1] == '"')
                        displayName = displayName.Substring(1, displayName.Length - 2);
                    HeaderSerializer.Encode(displayName, output, header.BodyCharset, true, ref lineOffset);
                    output.WriteByte(CharProcessor.Space);
                    lineOffset++;
                }
                byte[] buffer = RalsaLin.Util.ToAscii(address);
                output.Write(buffer, 0, buffer.Length);
                lineOffset += buffer.Length;
                first = false;
            }
        }

        /// <summary>
        /// Splits at the commas that stand outside quotes, comments and angle brackets.
        /// </summary>
        private static IEnumerable<string> SplitAddresses(string value)
        {
            var item = new StringBuilder();
            bool quoted = false;
            int depth = 0;
            for (int i = 0; i < value.Length; i++)
            {
                char c = value[i];
                if (c == '\\' && quoted && i + 1 < value.Length)
                {
                    item.Append(c).Append(value[++i]);
                    continue;
                }
                if (c == '"')
                    quoted = !quoted;
                else if (!quoted && (c == '<' || c == '('))
                    depth++;
                else if (!quoted && (c == '>' || c == ')') && depth > 0)
                    depth--;
                else if (!quoted && depth == 0 && c == ',')
                {
                    if (item.ToString().Trim().Length > 0)
                        yield return item.ToString().Trim();
                    item.Clear();
                    continue;
                }
                item.Append(c);
            }
            if (item.ToString().Trim().Length > 0)
                yield return item.ToString().Trim();
        }
    }
}
