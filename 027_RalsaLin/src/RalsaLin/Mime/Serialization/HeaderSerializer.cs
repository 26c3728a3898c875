/*
 * Reads, decodes, encodes and writes header lines. Deserialize takes a name and the raw,
 * still-folded value from a Reader. ParseBody later turns that raw value into text by unfolding
 * it, decoding encoded-words and merging continued, percent-encoded parameters. Serialize writes
 * the name and then either the raw value or the body, sending address and structured headers to
 * other serializers and other text through Encode. Encode splits text into words, merges them into
 * lines within the width limit, and passes each line to one of three writers, with CRLF between
 * lines.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.IO;

namespace RalsaLin.Mime.Serialization
{
  
    internal static class HeaderSerializer
    {
        /// <summary>
        /// Default fold width in columns, used by WriteLine, Serialize and as Encode's default.
        /// </summary>
        public const int MaxLineLength = 78;
 
        /// <summary>
        /// Consumes a whitespace run and at most one line break at the reader. For structured
        /// values the whole run, break included, collapses to one space. Otherwise whitespace on
        /// both sides is copied and only the break is dropped, so " \r\n\tx" yields " \t" before x.
        /// A CR that SkipLineBreak does not accept is kept as '\r'.
        /// </summary>
        public static void Unfold(Reader input, StringBuilder output, bool isStructuredHeaderValue = false)
        {
            if (isStructuredHeaderValue)
            {
                CharProcessor.SkipWhitespace(input, false);
                if (input.Current == CharProcessor.Cr)
                {
                    if (!CharProcessor.SkipLineBreak(input))
                    {
                        output.Append('\r');
                    }

                    CharProcessor.SkipWhitespace(input, false);
                }

                output.Append(' ');
            }
            else
            {
                CharProcessor.ReadToken(input, output, TokenType.Whitespace, false, false);

                if (input.Current == CharProcessor.Cr)
                {
                    if (!CharProcessor.SkipLineBreak(input))
                    {
                        output.Append('\r');
                    }

                    CharProcessor.ReadToken(input, output, TokenType.Whitespace, false, false);
                }
            }
        }

        /// <summary>
        /// Decodes one encoded-word such as "=?utf-8?Q?caf=C3=A9?=" and appends the text. The
        /// leading '=' is optional because ParseBody calls this after consuming the '=' and finding
        /// '?'. The transfer decoder stops at "?=". A wrong delimiter or an encoding letter other
        /// than Q or B throws FormatException.
        /// </summary>
        private static void Decode(Reader input, StringBuilder output, HeaderId headerId)
        {
            StringBuilder encoding = new StringBuilder();
            Encoding charset = null;
            TransferEncoding transferEncoding = null;

            // Read charset
            if (input.Current == CharProcessor.EncodedWordStart)
            {
                input.ReadNext();
            }

            if (input.Current != CharProcessor.QuestionMark)
            {
                throw new FormatException("Invalid token delimiter for encoded-word.");
            }

            if (input.ReadNext() == false)
            {
                CharProcessor.ThrowEndOfStream();
            }

            CharProcessor.ReadToken(input, encoding, TokenType.EncodedWordParameter, true, true);
            charset = EncodingProvider.GetEncoding(encoding.ToString(), true);

            if (input.Current != CharProcessor.QuestionMark)
            {
                throw new FormatException("Invalid token delimiter for encoded-word.");
            }

            if (input.ReadNext() == false)
            {
                CharProcessor.ThrowEndOfStream();
            }

            // Read Transfer encodings

            switch (input.Current)
            {
                case (int)'q':
                case (int)'Q':
                    transferEncoding = new RalsaLin.Mime.Serialization.TransferEncodings.QuotedPrintable(RalsaLin.Mime.Serialization.TransferEncodings.QuotedPrintableMode.EncodedText, false);
                    break;
                case (int)'B':
                case (int)'b':
                    transferEncoding = new RalsaLin.Mime.Serialization.TransferEncodings.Base64(false);
                    break;
                default:
                    throw new FormatException("Unknown encoded-word encoding type.");
            }

            if (input.ReadNext() == false)
            {
                CharProcessor.ThrowEndOfStream();
            }

            if (input.Current != CharProcessor.QuestionMark)
            {
                throw new FormatException("Invalid token delimiter for encoded-word.");
            }

            if (input.ReadNext() == false)
            {
                CharProcessor.ThrowEndOfStream();
            }

            using (MemoryStream decoded = new MemoryStream())
            {
                transferEncoding.Decode(input, decoded, "?=");
                string word = charset.GetString(decoded.ToArray());

                // Quote if needed
                if (Headers.IsAddressHeader(headerId))
                {
                    // In address headers the decoded text goes through Quote as an international
                    // phrase, unless the output already ends with a '"'.
                    if (output.Length == 0 || output[output.Length - 1] != '"')
                    {
                        word = CharProcessor.Quote(word, TokenType.InternationalPhrase, false);
                    }
                }

                output.Append(word);
            }
        }

        /// <summary>
        /// Signature shared by the plain, quoted and encoded writers. Each writes one merged word
        /// with its separating whitespace and returns the columns it used.
        /// </summary>
        private delegate int WriteLineDelegate(string value,
            bool phrase,
            Word previous,
            Word next,
            Stream stream);

        /// <summary>
        /// Splits value at linear whitespace into words. Offset moves past every whitespace char,
        /// so it is the index of the word's first char: in "a  b", the word "b" gets Offset 3.
        /// ProcessChar returns how many chars it consumed.
        /// </summary>
        private static WordCollection GetWords(
            string value, 
            Encoding userCharset, 
            bool phrase,
            int maxLineLength)
        {
            int wordIndex = 0;
            Word currentWord = new Word(userCharset);
            WordCollection words = new WordCollection();
            while (wordIndex < value.Length)
            {
                if (CharProcessor.IsLwsp(value[wordIndex]))
                {
                    if (currentWord.CharCount > 0)
                    {
                        words.Add(currentWord);
                        currentWord = new Word(userCharset);
                    }

                    wordIndex++;
                    currentWord.Offset = wordIndex;
                }
                else
                {
                    wordIndex = wordIndex + currentWord.ProcessChar(value, wordIndex, phrase);

                    // A word that alone reaches maxLineLength is turned into an encoded word, so
                    // the encoded path can cut it across lines.
                    if (currentWord.WordType != WordType.Encoded &&
                        currentWord.LineLength >= maxLineLength)
                    {
                        // Upgrade too long word
                        currentWord.Upgrade(WordType.Encoded, WordCharsetType.Ascii);
                    }
                }
            }

            if (currentWord.CharCount > 0)
            {
                words.Add(currentWord);
            }

            return words;
        }

        /// <summary>
        /// Merges neighbouring words in place, so that afterwards each remaining word is one output
        /// line. b joins a while lineOffset + a's LineLength + the whitespace between them + b's
        /// bytes stays within the limit. For example, offset 10, a of 50, one space and b of 17
        /// gives 78 and merges; b of 18 starts a new line. lineOffset is not advanced after a merge
        /// because a's LineLength grows instead.
        /// </summary>
        private static void MergeAndFold(WordCollection words, 
            int lineOffset, 
            int maxLineLength)
        {
            int i = 0;
            if (words.Count == 0)
            {
                return;
            }

            // Every word that starts a line is upgraded to the collection's MaxWordType and
            // MaxWordCarsetType.
            words[0].Upgrade(words.MaxWordType, words.MaxWordCarsetType);
            while (i + 1 < words.Count)
            {
                Word a = words[i];
                Word b = words[i + 1];

                // If can append
                if (lineOffset + a.LineLength + Word.GetSpaceCharCount(a, b) + b.ByteCount <= maxLineLength)
                {
                    // Merge words
                    a.Merge(b);
                    words.RemoveAt(i + 1);
                }
                else
                {
                    i++;

                    // The next line begins with the whitespace that separated a and b, which the
                    // writer emits after the CRLF, so those columns are already used.
                    lineOffset = Word.GetSpaceCharCount(a, b);
                    b.Upgrade(words.MaxWordType, words.MaxWordCarsetType);
                }
            }
        }

        /// <summary>
        /// Drops the word split and re-reads value from the first word's Offset. Leading whitespace
        /// is skipped, and inner whitespace is encoded along with the text. One word grows char by
        /// char and is cut with Split each time lineOffset + LineLength reaches the limit. Needs at
        /// least one word, since it reads words[0].
        /// </summary>
        private static void MergeAndFoldEncoded(
            string value, 
            Encoding userCharset,
            WordCollection words,
            int lineOffset,
            int maxLineLength)
        {
            int position = words[0].Offset;
            Word newWord = new Word(userCharset);
            newWord.Upgrade(words.MaxWordType, words.MaxWordCarsetType);

            words.Clear();

            while (position < value.Length)
            {
                position = position + newWord.ProcessChar(value, position, false);

                if (lineOffset + newWord.LineLength >= maxLineLength)
                {
                   words.Add(newWord);
                   newWord = newWord.Split();
                   // Every later line starts with the single space that WriteEncodedLine writes
                   // before it.
                   lineOffset = 1;
                }
            }

            if (newWord.CharCount > 0)
            {
                words.Add(newWord);
            }
        }

        /// <summary>
        /// Copies the whitespace that preceded the word, then the word's chars, straight from
        /// value. That leading whitespace is what starts the line after Encode's CRLF.
        /// </summary>
        private static int WritePlainLine(
            string value, 
            bool phrase,
            Word previous,
            Word current,
            Stream output)
        {
            int spaceCountStart = 0;
            if (previous != null)
            {
                spaceCountStart = Word.GetSpaceCharCount(previous, current);
            }

            // Write leading spaces and the word
            output.Write(RalsaLin.Util.ToAscii(value, current.Offset - spaceCountStart, current.CharCount + spaceCountStart), 0, current.CharCount + spaceCountStart);

            return spaceCountStart + current.LineLength;
        }

        /// <summary>
        /// Writes the preceding whitespace, then the word in double quotes with a backslash before
        /// each char in EscapedCharIndexes. For example, a"b with escaped index 1 becomes "a\"b".
        /// The returned count comes from LineLength, not from the bytes written.
        /// </summary>
        private static int WriteQuotedLine(
            string value, 
            bool phrase,
            Word previous,
            Word current,
            Stream output)
        {
            int spaceCountStart = 0;
            if (previous != null)
            {
                spaceCountStart = Word.GetSpaceCharCount(previous, current);
                byte[] buffer = RalsaLin.Util.ToAscii(value, current.Offset - spaceCountStart, spaceCountStart);
                output.Write(buffer, 0, buffer.Length);
            }

            int position = current.Offset;

            output.WriteByte(CharProcessor.Dquote);
            foreach (int index in current.EscapedCharIndexes)
            {
                byte[] buffer = RalsaLin.Util.ToAscii(value, position, index - position);
                output.Write(buffer, 0, buffer.Length);
                output.WriteByte(CharProcessor.Backslash);

                // Position moves to the escaped char itself, so the next chunk starts with it,
                // just after the backslash.
                position = index;
            }

            byte[] remaining = RalsaLin.Util.ToAscii(value, position, current.ByteCount - (position - current.Offset));
            output.Write(remaining, 0, remaining.Length);
            output.WriteByte(CharProcessor.Dquote);

            return spaceCountStart + current.LineLength;
        }

        /// <summary>
        /// Writes the word as one encoded-word, preceded by a space when it is not the first line,
        /// and returns its columns. For a five-char charset name on a first line, the framing
        /// counts 3 + 5 + 2 + 2 = 12, plus whatever the encoder returns.
        /// </summary>
        private static int WriteEncodedLine(
            string value,
            bool phrase,
            Word previous,
            Word current,
            Stream output)
        {
            int offset = 0;
            if (previous != null)
            {
                // Write space char
                output.WriteByte(CharProcessor.Space);
                offset = 2;
            }

            output.WriteByte(CharProcessor.EncodedWordStart);
            output.WriteByte(CharProcessor.QuestionMark);

            byte[] encoding = RalsaLin.Util.ToAscii(Util.GetEncodingName(current.Charset));
            output.Write(encoding, 0, encoding.Length);
            output.WriteByte(CharProcessor.QuestionMark);

            offset = offset + 3 + encoding.Length;

            TransferEncoding encoder;
            if (current.TransferEncodingType == TransferEncodingType.Base64)
            {
                output.WriteByte((byte)'B');
                encoder = new RalsaLin.Mime.Serialization.TransferEncodings.Base64(false);
            }
            else
            {
                output.WriteByte((byte)'Q');
                // Phrases use the EncodedPhrase quoted-printable mode, and other text uses
                // EncodedText.
                encoder = new RalsaLin.Mime.Serialization.TransferEncodings.QuotedPrintable(phrase ? RalsaLin.Mime.Serialization.TransferEncodings.QuotedPrintableMode.EncodedPhrase : RalsaLin.Mime.Serialization.TransferEncodings.QuotedPrintableMode.EncodedText, false);
            }

            output.WriteByte(CharProcessor.QuestionMark);
            offset = offset + 2;

            // Only this word's chars are converted to bytes in its charset and fed to the encoder.
            using (Reader reader = new ListReader(current.Charset.GetBytes(value.ToCharArray(), current.Offset, current.CharCount)))
            {
                offset = offset + encoder.Encode(reader, output);
            }

            output.WriteByte(CharProcessor.QuestionMark);
            output.WriteByte(CharProcessor.EncodedWordEnd);
            offset = offset + 2;

            return offset;
        }

        /// <summary>
        /// Reads one header: the name, optional whitespace or comments, ':', then the raw value up
        /// to a line break not followed by linear whitespace. The reader is left on the first char
        /// of the next line. The value keeps its leading whitespace, and each fold is stored as
        /// CRLF.
        /// </summary>
        public static Header Deserialize(Reader input)
        {
            StringBuilder messageIdentifier = new StringBuilder();
            CharProcessor.ReadToken(input, messageIdentifier, TokenType.HeaderName, true, true);
            CharProcessor.SkipWhitespaceAndComment(input, true);

            if (input.Current != CharProcessor.HeaderSeparator)
            {
                throw new FormatException("Invalid header separator char.");
            }

            if (input.ReadNext() == false)
            {
                CharProcessor.ThrowEndOfStream();
            }


            string name = messageIdentifier.ToString();
            HeaderId id = Headers.GetId(name);
            List<byte> lineBuffer = new List<byte>(256);

            do
            {
                // A CR or LF ends the header only when SkipLineBreak accepts it and the next char
                // is not whitespace. A folded break is stored as CRLF, and a CR that SkipLineBreak
                // does not accept is kept.
                if (input.Current == CharProcessor.Cr ||
                    input.Current == CharProcessor.Lf)
                {
                    if (!CharProcessor.SkipLineBreak(input))
                    {
                        lineBuffer.Add((byte)CharProcessor.Cr);
                    }
                    else
                    {
                        if (!CharProcessor.IsLwsp(input.Current))
                        {
                            break;
                        }
                        else
                        {
                            lineBuffer.AddRange(CharProcessor.CrLf);
                        }
                    }
                }

                lineBuffer.Add((byte)input.Current);
            } while (input.ReadNext());


            // The collected bytes are decoded as UTF-8, so multi-byte UTF-8 sequences in the value
            // are rebuilt into chars.
            return new Header(id, name, Encoding.UTF8.GetString(lineBuffer.ToArray()));
        }

        /// <summary>
        /// A null or empty name throws ArgumentException. Any char failing IsHeaderName throws
        /// FormatException.
        /// </summary>
        public static void CheckName(string name)
        {
            if (string.IsNullOrEmpty(name))
            {
                throw new ArgumentException("Header name cannot be null or empty.", "name");
            }

            foreach (char c in name)
            {
                if (!CharProcessor.IsHeaderName(c))
                {
                    throw new FormatException($"Invalid char in header name '{name}'.");
                }
            }
        }

        /// <summary>
        /// Splits a charset'language'value text. "utf-8'en'%41" sets text to "%41" and returns the
        /// utf-8 encoding. With no apostrophe the text is unchanged; with one, the part before it
        /// is the charset. A missing or unknown charset gives UTF-8, because the lookup exception
        /// is swallowed.
        /// </summary>
        public static Encoding ReadParameterCustomCharset(ref string text)
        {
            string encoding = null;
            int index = text.IndexOf('\'');

            if (index >= 0)
            {
                encoding = text.Substring(0, index);
                text = text.Substring(index + 1);
            }

            // Skip language part. We don't use it anyway.
            index = text.IndexOf('\'');
            if (index >= 0)
            {
                text = text.Substring(index + 1);
            }
 

            if (!string.IsNullOrEmpty(encoding))
            {
                try
                {
                    return EncodingProvider.GetEncoding(encoding, true);
                }
                catch
                {
                }
            }

            return Encoding.UTF8;
        }

        /// <summary>
        /// Percent-decodes text. Consecutive %XX bytes are collected and decoded together when a
        /// literal char or the end arrives, so a sequence such as %C3%A9 is decoded as one unit. A
        /// '%' followed by fewer than two chars makes the whole result empty, and a non-hex pair
        /// throws from Convert.ToByte.
        /// </summary>
        public static string DecodeCustomParameterCharsetValue(string text, Encoding encoding)
        {
            StringBuilder buffer = new StringBuilder();
            List<byte> bytes = new List<byte>();

            for (int i = 0; i < text.Length; i++)
            {
                if (text[i] == '%')
                {
                    if (text.Length <= i + 2)
                    {
                        return string.Empty;
                    }

                    bytes.Add(Convert.ToByte($"{text[i + 1]}{text[i + 2]}", 16));
                    i += 2;
                }
                else
                {
                    if (bytes.Count > 0)
                    {
                        buffer.Append(encoding.GetString(bytes.ToArray()));
                        bytes.Clear();
                    }

                    buffer.Append(text[i]);
                }
            }

            if (bytes.Count > 0)
            {
                buffer.Append(encoding.GetString(bytes.ToArray()));
            }

            return buffer.ToString();
        }

        /// <summary>
        /// Prepares one token of a parameter value. The charset is read only while customCharset is
        /// null, so later segments reuse the first segment's charset. With continuation on, quote
        /// parity is carried across calls: starting outside quotes, "\"ab" has one quote, so
        /// isInsideQuotes becomes true and ab is returned with outer quotes and semicolons trimmed.
        /// </summary>
        private static string ParseParameterText(
            string value, 
            bool useCustomCharset, 
            bool useContinuation, 
            ref Encoding customCharset,
            ref bool isInsideQuotes)
        {
            if (useCustomCharset && value.Length > 0)
            {
                if (customCharset == null)
                {
                    customCharset = ReadParameterCustomCharset(ref value);
                }

                value = DecodeCustomParameterCharsetValue(value, customCharset);
            }

            if (useContinuation)
            {
                int quotes = value.Count(chr => chr == '"');
                if (isInsideQuotes)
                {
                    quotes++;
                }

                isInsideQuotes = (quotes % 2) == 1;
                value = value.Trim('"', ';');
            }

            return value;
        }

        /// <summary>
        /// Decodes RawBody in a single pass. charBuffer holds the current token and headerString
        /// the result. paraBuffer collects the segments of a continued parameter (name*0, name*1)
        /// until the name changes or the input ends. previousCharIndex marks the end of the last
        /// encoded-word, and any other char resets it.
        /// </summary>
        public static string ParseBody(Header header)
        {
            int previousCharIndex = -1;
            StringBuilder headerString = new StringBuilder();
            StringBuilder charBuffer = new StringBuilder();
            StringBuilder paraBuffer = new StringBuilder();
            bool isCustomEncoded = false;
            bool useContinuation = false;
            bool hasParameter = false;
            bool isInsideQuotes = false;
            Encoding customCharset = null;
            string lastParameterName = null;
            bool isLastQuoted = false;
            bool isQuotedValue = false;

            using (StringReader reader = new StringReader(header.RawBody))
            {
                CharProcessor.SkipWhitespace(reader, false);
                while (true)
                {
                    switch (reader.Current)
                    {
                        // In continuation mode a quote is dropped and ends quoted-value mode.
                        // Otherwise it stays in the token.
                        case '"':
                            if (useContinuation)
                            {
                                isQuotedValue = false;
                            }
                            else
                            {
                                charBuffer.Append((char)reader.Current);
                                previousCharIndex = -1;
                            }

                            reader.ReadNext();
                            continue;
                        case '=':
                            {
                                // Inside a quoted continued value, '=' is a literal char.
                                if (isQuotedValue)
                                {
                                    charBuffer.Append((char)reader.Current);
                                    reader.ReadNext();
                                    previousCharIndex = -1;
                                    continue;
                                }

                                if (reader.ReadNext())
                                {
                                    // Anything appended since the previous encoded-word, which can
                                    // only be whitespace, is cut first, so two encoded-words
                                    // separated by a space join with no gap.
                                    if (reader.Current == CharProcessor.QuestionMark)
                                    {
                                        if (previousCharIndex >= 0)
                                        {
                                            headerString.Remove(previousCharIndex, headerString.Length - previousCharIndex);
                                        }

                                        Decode(reader, charBuffer, header.Id);
                                        
                                        headerString.Append(charBuffer.ToString());

                                        previousCharIndex = headerString.Length;
                                        charBuffer = new StringBuilder();
                                        continue;
                                    }
                                }

                                string parameterString = charBuffer.ToString();

                                // A trailing '*' is taken only when no parameter is open; for
                                // example, "name*0*" becomes "name*0".
                                isCustomEncoded = parameterString.EndsWith("*") && !hasParameter;
                                if (parameterString.Length > 0 & isCustomEncoded)
                                {
                                    parameterString = parameterString.Substring(0, parameterString.Length - 1);
                                }

                                int customEncodingIndex = parameterString.IndexOf("*");
                                bool isCustomEncodedParameter = (customEncodingIndex > -1 && !hasParameter);

                                
                                // A remaining '*' starts a segment number, which is cut so that
                                // all segments share one name. "name*0" becomes "name", and
                                // continuation mode begins.
                                if (parameterString.Length > 0 && customEncodingIndex > -1 && !hasParameter)
                                {
                                    parameterString = parameterString.Substring(0, customEncodingIndex);
                                }

                                if (useContinuation)
                                {
                                    // A different continued name flushes the previous value, ends
                                    // it with ';' and unfolds the following whitespace. It also
                                    // resets the charset, so the new parameter reads its own.
                                    if ((lastParameterName != parameterString) && !string.IsNullOrEmpty(lastParameterName))
                                    {
                                        headerString.Append(paraBuffer.ToString());
                                        paraBuffer = new StringBuilder();

                                        if (headerString[headerString.Length - 1] != ';')
                                        {
                                            headerString.Append(";");
                                        }

                                        Unfold(reader, headerString, header.IsFormated);
                                        customCharset = null;

                                        if (isCustomEncodedParameter)
                                        {
                                            charBuffer = new StringBuilder();
                                            charBuffer.Append(parameterString);
                                        }

                                        charBuffer.Append('=');
                                        previousCharIndex = -1;
                                    }
                                    else if (lastParameterName == parameterString)
                                    {
                                        // Another segment of the same parameter: its name is
                                        // dropped, so only its value joins paraBuffer.
                                        charBuffer = new StringBuilder();
                                    }
                                    
                                    previousCharIndex = -1;
                                }
                                else
                                {
                                    if (isCustomEncodedParameter || isCustomEncoded)
                                    {
                                        charBuffer = new StringBuilder();
                                        charBuffer.Append(parameterString);
                                    }

                                    charBuffer.Append('=');
                                    previousCharIndex = -1;
                                }

                                useContinuation = isCustomEncodedParameter;
                                lastParameterName = parameterString;
                                hasParameter = true;

                                // A quoted continued value turns on quoted-value mode and skips
                                // the opening quote, so spaces and '=' inside it are kept.
                                if (useContinuation && reader.Current == '\"')
                                {
                                    isQuotedValue = true;
                                    reader.ReadNext();
                                }

                                if (charBuffer.Length > 0)
                                {
                                    headerString.Append(charBuffer.ToString());
                                    charBuffer = new StringBuilder();
                                }

                                continue;
                            }
                        case '\t':
                        case '\r':
                        case ' ':
                            // Whitespace ends the current token, except inside a quoted continued
                            // value.
                            if (isQuotedValue)
                            {
                                charBuffer.Append((char)reader.Current);
                                reader.ReadNext();
                                previousCharIndex = -1;
                                continue;
                            }

                            string parameterText = ParseParameterText(charBuffer.ToString(), isCustomEncoded, useContinuation, ref customCharset, ref isInsideQuotes);
                            // In continuation mode the token joins paraBuffer. LF is not a case
                            // here and falls to default, so a lone "\n" token left after a CR is
                            // skipped, as is a single space. A CR or a ';' ending outside quotes
                            // closes the parameter. Other whitespace inside it is copied, and only
                            // one char is consumed.
                            if (useContinuation)
                            {
                                isLastQuoted = true;

                                if ((parameterText != "\n") && (parameterText != " "))
                                {
                                    paraBuffer.Append(parameterText);
                                }
                                if (reader.Current == CharProcessor.Cr && !isInsideQuotes || charBuffer.Length > 0 && charBuffer[charBuffer.Length - 1] == ';' && !isInsideQuotes)
                                {
                                    if (parameterText.Length == 1 && paraBuffer.Length == 0)
                                    {
                                        headerString.Append(parameterText);
                                        Unfold(reader, headerString, header.IsFormated);
                                    }

                                    hasParameter = false;
                                }
                                else if ((reader.Current != CharProcessor.Cr) && hasParameter)
                                {
                                    paraBuffer.Append((char)reader.Current);
                                }
                                charBuffer = new StringBuilder();
                                reader.ReadNext();
                                continue;
                            }
                            // Outside continuation the token is written, and Unfold consumes the
                            // whitespace run, including a fold, in the form IsFormated selects.
                            if (parameterText.Length > 0)
                            {
                                headerString.Append(parameterText);
                            }
                            Unfold(reader, headerString, header.IsFormated);
                            charBuffer = new StringBuilder();
                            hasParameter = false;
                            continue;
                        default:
                            charBuffer.Append((char)reader.Current);
                            reader.ReadNext();
                            previousCharIndex = -1;
                            continue;
                        // End of input. The continued value is written in quotes once a continued
                        // segment was seen. If a trailing token starts another parameter, it gets
                        // a ';', and the closing quote goes before it instead of at the end.
                        case -1:
                            {
                                bool needLastQuoted = isLastQuoted;
                                if (paraBuffer.Length > 0)
                                {
                                    if (isLastQuoted)
                                    {
                                        headerString.Append("\"");
                                    }

                                    headerString.Append(paraBuffer.ToString());
                                    if (charBuffer.Length > 0 && !hasParameter)
                                    {
                                        if (headerString[headerString.Length - 1] != ';')
                                        {
                                            if (isLastQuoted)
                                            {
                                                headerString.Append("\"");
                                            }

                                            headerString.Append(";");
                                            needLastQuoted = false;
                                        }

                                        Unfold(reader, headerString, header.IsFormated);
                                    }
                                }
                                else if (isLastQuoted)
                                {
                                    headerString.Append("\"");
                                }

                                headerString.Append(ParseParameterText(charBuffer.ToString(), isCustomEncoded, useContinuation, ref customCharset, ref isInsideQuotes));
                                
                                if (needLastQuoted)
                                {
                                    headerString.Append("\"");
                                }

                                return headerString.ToString();
                            }
                    }
                }
            }
        }

        /// <summary>
        /// Breaks with a bare CRLF when the line would pass MaxLineLength. At offset 70, a 10-byte
        /// line gives 80, so it goes on a new line and the offset becomes 10. No whitespace is
        /// added after the break.
        /// </summary>
        public static void WriteLine(string line, Stream output, ref int lineOffset)
        {
            byte[] buffer = RalsaLin.Util.ToAscii(line);
            if (lineOffset + buffer.Length > MaxLineLength)
            {
                output.Write(CharProcessor.CrLf, 0, 2);
                lineOffset = 0;
            }

            // Write header
            output.Write(buffer, 0, buffer.Length);
            lineOffset = lineOffset + buffer.Length;
        }

        /// <summary>
        /// Folds value starting at lineOffset and leaves lineOffset at the column after the last
        /// line. Plain and quoted words are merged whole; any other type is re-cut as
        /// encoded-words. Each merged word becomes one line, and the writer supplies the leading
        /// whitespace after each CRLF.
        /// </summary>
        public static void Encode(
            string value,
            Stream output,
            Encoding userCharset,
            bool phrase,
            ref int lineOffset,
            int maxLineLength = MaxLineLength)
        {
            HeaderSerializer.WriteLineDelegate writeLine = null;
            WordCollection words = GetWords(value, userCharset, phrase, maxLineLength);
            switch (words.MaxWordType)
            {
                case WordType.Plain:
                    MergeAndFold(words, lineOffset, maxLineLength);
                    writeLine = WritePlainLine;
                    break;
                case WordType.Quoted:
                    MergeAndFold(words, lineOffset, maxLineLength);
                    writeLine = WriteQuotedLine;
                    break;
                default:
                    MergeAndFoldEncoded(value, userCharset, words, lineOffset, maxLineLength);
                    writeLine = WriteEncodedLine;
                    break;
            }

            Word previous = null;
            foreach (Word current in words)
            {
                // If not first line
                if (previous != null)
                {
                    output.Write(CharProcessor.CrLf, 0, 2);
                    lineOffset = 0;
                }

                lineOffset = lineOffset + writeLine(value, phrase, previous, current, output);
                previous = current;
            }
        }

        /// <summary>
        /// Writes "Name:", the value and a closing CRLF. lineOffset counts the name and colon, for
        /// example 8 for "Subject:", and becomes 9 after the default branch's space. A raw body is
        /// written as is, with no added space, and takes priority over Body.
        /// </summary>
        public static void Serialize(Header header, Stream output)
        {
            byte[] buffer = RalsaLin.Util.ToAscii(header.Name);
            int lineOffset = buffer.Length + 1;
            output.Write(buffer, 0, buffer.Length);
            output.WriteByte(CharProcessor.HeaderSeparator);

            if (header.RawBody != null)
            {
                buffer = RalsaLin.Util.ToAscii(header.RawBody);
                output.Write(buffer, 0, buffer.Length);
            }
            else if (header.Body != null)
            {
                switch (header.Id)
                {
                    case HeaderId.From:
                    case HeaderId.Sender:
                    case HeaderId.To:
                    case HeaderId.Cc:
                    case HeaderId.Bcc:
                    case HeaderId.ResentFrom:
                    case HeaderId.ResentSender:
                    case HeaderId.ResentTo:
                    case HeaderId.ResentCc:
                    case HeaderId.ResentBcc:
                    case HeaderId.ReplyTo:
                        AddressSerializer.Serialize(header, output, lineOffset);
                        break;
                    case HeaderId.Version:
                    case HeaderId.MessageId:
                    case HeaderId.ResentMessageId:
                    case HeaderId.InReplyTo:
                    case HeaderId.References:
                    case HeaderId.Keywords:
                    case HeaderId.ReturnPath:
                    case HeaderId.Received:
                    case HeaderId.ContentType:
                    case HeaderId.ContentDisposition:
                    case HeaderId.ContentTransferEncoding:
                    case HeaderId.ContentId:
                        // These ids are written from the parsed Structure, not from the Body text.
                        HeaderStructureSerializer.Serialize(header.Structure, output, lineOffset);
                        break;
                    // Dates are written after a space, unchanged and without folding.
                    case HeaderId.Date:
                    case HeaderId.ResentDate:
                        output.WriteByte(CharProcessor.Space);
                        buffer = RalsaLin.Util.ToAscii(header.Body);
                        output.Write(buffer, 0, buffer.Length);
                        break;
                    default:
                        // Write space
                        output.WriteByte(CharProcessor.Space);
                        lineOffset++;

                        // Write value
                        Encode(header.Body, output, header.BodyCharset, false, ref lineOffset, MaxLineLength);
                        break;
                }
            }

            // End of the line
            output.Write(CharProcessor.CrLf, 0, 2);
        }
    }
}
