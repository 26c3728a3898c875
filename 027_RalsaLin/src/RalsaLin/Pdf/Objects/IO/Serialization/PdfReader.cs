/*
 * Turns PDF object syntax from a byte stream reader into PdfBasicObject values: null, booleans,
 * numbers, names, literal and hexadecimal strings, arrays and dictionaries. Each reader peeks one
 * byte, chooses a case, then consumes bytes, and nested arrays and dictionaries recurse through
 * the same methods. Subclasses supply how "obj gen R" references and stream bodies become objects,
 * through GetIndirectObject and ReadStream. Every byte that doesn't fit goes to
 * ReplaceNextCharacter, which raises an invalid-data event through the settings and either puts
 * the handler's replacement byte in front of the stream so the reader retries, or throws. Name and
 * string bytes collect in builders taken from the settings, and the settings flags choose
 * leniency, comment handling and whether results point into those builders or get their own
 * copies.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Text;
using RalsaLin.Diagnostics;
using RalsaLin.IO;

namespace RalsaLin.Pdf.Objects.IO.Serialization {
    /// <summary>
    /// The reader owns its current IByteStreamReader: SetReader disposes the previous one and
    /// Dispose releases the last one. Derived types choose what references and streams resolve to.
    /// </summary>
    abstract class PdfReader : IDisposable {
        /// <summary>What the byte readers return at the end of the data.</summary>
        protected const int EOF = -1;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly PdfReaderSettings settings;
        /// <summary>
        /// Not readonly because SetReader swaps it and Dispose sets it to null, and IsDisposed
        /// tests exactly that null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IByteStreamReader streamReader;

        /// <summary>
        /// Taken from the settings in the constructor. ReadName appends raw name bytes here and
        /// CreateName closes each name as a segment of it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly Binary.ByteArrayRefBuilder nameBuffer;
        /// <summary>
        /// Taken from the settings in the constructor. The literal and hexadecimal string readers
        /// append decoded bytes here, CreateString closes each segment, and CheckHexadecimalString
        /// removes its probe segment again.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly Binary.ByteArrayRefBuilder stringBuffer;

        /// <summary>
        /// Called when an array or dictionary entry holds "obj gen R". ReadObjectReferenceOrNumber
        /// stores PdfBasicObject.Null when this returns null. ReadDictionaryEntry passes the result
        /// on unchanged, so ReadDictionaryContent drops the whole entry when it is null.
        /// </summary>
        protected abstract PdfIndirectObject GetIndirectObject(PdfIndirectObjectIdentifier id);
        /// <summary>
        /// Called only from ReadObject with indirectValue set, when the byte after the dictionary,
        /// once whitespace and comments are skipped, is 's'. It gets the finished dictionary, with
        /// the reader still at that 's'.
        /// </summary>
        protected abstract PdfStream ReadStream(PdfDictionary dictionary);

        /// <summary>
        /// Shared scratch space for keyword and comment text. Each use ends with ToStringAndReset,
        /// so text from one token doesn't carry into the next.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected readonly StringBuilder textBuilder = new StringBuilder();

        /// <summary>
        /// Private protected, so only derived classes in this assembly can build a reader. Both
        /// byte builders come from the settings rather than being created here.
        /// </summary>
        private protected PdfReader(IByteStreamReader streamReader, PdfReaderSettings settings) {
            this.streamReader = streamReader;
            this.settings = settings;

            nameBuffer = settings.nameBuffer;
            stringBuffer = settings.stringBuffer;
        }

        public PdfReaderSettings Settings => settings;
        /// <summary>
        /// ReadName checks CanSeek on it before stepping back one byte in lenient "#" handling.
        /// </summary>
        protected Stream BaseStream => streamReader.Stream;
        protected bool IsDisposed => streamReader == null;

        /// <summary>
        /// Runs after an array's ']' or a dictionary's '&gt;&gt;' has been consumed and before the
        /// container is returned. The base version only calls ResetVersion on it.
        /// </summary>
        protected virtual void OnContainerObjectRead(PdfBasicContainer obj) {
            obj.ResetVersion();
        }

        /// <summary>
        /// PeekKeyword and CheckHexadecimalString save this and restore it with SetReaderPosition
        /// after reading ahead.
        /// </summary>
        internal long Position => streamReader.Position;
        protected int LineNumber => streamReader.LineNumber;
        protected int LinePosition => streamReader.LinePosition;

        /// <summary>
        /// The previous reader is disposed before the switch, so the caller hands over ownership of
        /// value, and it will be disposed by the next SetReader or by Dispose.
        /// </summary>
        protected void SetReader(IByteStreamReader value) {
            streamReader?.Dispose();
            streamReader = value;
        }

        protected void SetReaderPosition(long value) {
            streamReader.Position = value;
        }

        /// <summary>
        /// Any negative peek goes through PeekEOF, so a subclass can make the end of data look like
        /// a chosen byte. ReadByte doesn't do this and still returns the raw value.
        /// </summary>
        internal int PeekByte() {
            int peekedByte = streamReader.Peek();
            if (peekedByte < 0) return PeekEOF();
            return peekedByte;
        }

        /// <summary>
        /// Gets character sequence that should be returned when end of file was reached.
        /// If -1 is returned, <see cref="PeekByte"/> returns -1.
        /// </summary>
        protected virtual int PeekEOF() => -1;

        protected int ReadByte() {
            return streamReader.Read();
        }

        /// <summary>
        /// Loops until the expected byte is next, and each mismatch is offered to the handler for
        /// replacement. The byte is consumed only after that, so on return the stream is just past
        /// expectedCharacter.
        /// </summary>
        protected void ReadCharacter(char expectedCharacter, string errorMessage, int page) {
            while (PeekByte() != expectedCharacter) {
                ReplaceNextCharacter(errorMessage, PeekByte(), expectedCharacter.ToString(), page);
            }
            ReadByte();
        }

        /// <summary>
        /// Accepts only byte 0x20. A tab or line break here is a mismatch that goes to
        /// ReplaceNextCharacter.
        /// </summary>
        protected void ReadSpace(string errorMessage, int page) {
            ReadCharacter(' ', errorMessage, page);
        }

        /// <summary>
        /// The first ReadByte drops the '%'. Bytes are then thrown away up to and including the
        /// line end, where CR LF counts as one line end and end of data also stops the loop.
        /// </summary>
        void SkipComment() {
            ReadByte();

            while (true) {
                int nextByte = ReadByte();
                if (nextByte == -1) break;
                if (nextByte == '\n') break;
                if (nextByte == '\r') {
                    if (PeekByte() == '\n') ReadByte();
                    break;
                }
            }
        }

        /// <summary>
        /// Skips only 0x20 bytes. Tabs, line breaks and comments stay, unlike in
        /// SkipWhiteSpacesAndComments.
        /// </summary>
        protected void SkipSpaces() {
            while (PeekByte() == ' ') ReadByte();
        }

        /// <summary>
        /// Consumes at most one line end, CR, LF or CR LF. Any other byte is left in place, so
        /// calling this where no line ends changes nothing.
        /// </summary>
        protected void SkipEndOfLine() {
            int peekedByte = PeekByte();
            switch (peekedByte) {
                case '\r':
                    ReadByte();
                    if (PeekByte() == '\n') ReadByte();
                    return;
                case '\n':
                    ReadByte();
                    return;
            }
        }

        /// <summary>
        /// Returns an empty string, consuming nothing, when the next byte isn't '%'. The text
        /// excludes the '%' and the line end, and each byte is cast straight to char, so 0x80 to
        /// 0xFF become U+0080 to U+00FF. Example: "%abc\r\n" returns "abc" and leaves the reader
        /// after the LF.
        /// </summary>
        protected virtual string ReadComment() {
            if (PeekByte() != '%') return string.Empty;

            ReadByte();
            int nextByte;

            while (true) {
                switch (nextByte = ReadByte()) {
                    case -1:
                    case '\n':
                        return textBuilder.ToStringAndReset();
                    case '\r':
                        if (PeekByte() == '\n') ReadByte();
                        return textBuilder.ToStringAndReset();
                }
                textBuilder.Append((char)nextByte);
            }
        }

        /// <summary>
        /// Whitespace here is NUL, TAB, LF, FF, CR and space. Comments either go to SkipComment or,
        /// when settings.skipComments is false, to the virtual ReadComment, whose result is dropped
        /// here, so only an override sees the text. It stops without consuming at the first other
        /// byte, including end of data.
        /// </summary>
        internal void SkipWhiteSpacesAndComments() {
            while (true) {
                switch (PeekByte()) {
                    case '\0':
                    case '\t':
                    case '\n':
                    case '\f':
                    case '\r':
                    case ' ':
                        ReadByte();
                        break;
                    case '%':
                        if (settings.skipComments) SkipComment();
                        else ReadComment();
                        break;
                    default:
                        return;
                }
            }
        }

        /// <summary>
        /// Each byte that differs from the keyword is sent to ReplaceNextCharacter, and the
        /// replacement is then consumed in its place. A regular byte right after the keyword is
        /// also reported, with the delimiter set as the expected bytes. That replacement is not
        /// consumed and stays as the next byte. Example: "nullx" reports 'x' after "null" has been
        /// read.
        /// </summary>
        protected void ReadKeyword(string keyword, int page) {
            for (int i = 0; i < keyword.Length; i++) {
                int peekedByte = PeekByte();
                if (peekedByte != keyword[i])
                    peekedByte = ReplaceNextCharacter(Messages.InvalidPdfKeywordCharacter(PdfCharInfo.GetPdfChar(peekedByte), i, keyword), peekedByte, keyword[i].ToString(), page);
                ReadByte();
            }
            int nextByte = PeekByte();
            if (PdfCharInfo.IsRegular(nextByte))
                nextByte = ReplaceNextCharacter(Messages.InvalidPdfKeywordEnd(PdfCharInfo.GetPdfChar(nextByte), keyword), nextByte, "\0\t\n\u000C\r ()<>[]{}/%", page);
        }

        /// <summary>
        /// Tests for the keyword without consuming: the start position is always restored, whether
        /// or not it matched. Besides matching every byte, the keyword must not run on into a
        /// regular byte, so "true]" gives true and "trueX" gives false.
        /// </summary>
        protected bool PeekKeyword(string keyword) {
            long oldPosition = this.Position;
            bool keywordReaded = true;
            int i;
            for (i = 0; i < keyword.Length; i++) {
                if (PeekByte() != keyword[i]) {
                    keywordReaded = false;
                    break;
                }
                ReadByte();
            }
            if (PdfCharInfo.IsRegular(PeekByte()))
                keywordReaded = false;
            SetReaderPosition(oldPosition);
            return keywordReaded;
        }

        /// <summary>
        /// Collects the run of regular bytes as text, which is empty when the next byte is already
        /// a delimiter or whitespace.
        /// </summary>
        protected string ReadKeyword() {
            while (PdfCharInfo.IsRegular(PeekByte()))
                textBuilder.Append((char)ReadByte());
            return textBuilder.ToStringAndReset();
        }

        PdfBasicObject ReadNull() {
            ReadKeyword("null", 29);
            return PdfBasicObject.Null;
        }

        /// <summary>
        /// Callers only come here after peeking 't' or 'f', so one of the two keyword cases always
        /// applies there. A misspelling such as "tru " goes through ReadKeyword's replacement path
        /// rather than returning null.
        /// </summary>
        PdfBoolean ReadBoolean() {
            switch (PeekByte()) {
                case 'f':
                    ReadKeyword("false", 22);
                    return PdfBoolean.False;
                case 't':
                    ReadKeyword("true", 22);
                    return PdfBoolean.True;
            }
            return null;
        }

        /// <summary>
        /// Only the first sign decides the sign of the result. In lenient mode any further '+' or
        /// '-' bytes are skipped and ignored, so "-+-5" gives -5 and "+-5" gives 5. Leading zeros
        /// are consumed here and count as digits without using any of the nine int digits, so
        /// "0000000001234567890" still starts in int. hasSign and hasPoint let callers tell a plain
        /// unsigned integer, which may be an object number, from other numbers.
        /// </summary>
        protected PdfNumber ReadNumber(out bool hasSign, out bool hasPoint) {
            hasSign = false;
            bool negative = false;
            switch (PeekByte()) {
                case '+':
                    hasSign = true;
                    break;
                case '-':
                    hasSign = true;
                    negative = true;
                    break;
            }
            if (hasSign) ReadByte();

            if (settings.isNotStrict) {
                int peekedByte = PeekByte();
                while (peekedByte == '-' || peekedByte == '+') {
                    ReadByte();
                    peekedByte = PeekByte();
                }
            }

            bool hasDigits = false;
            while (PeekByte() == '0') {
                hasDigits = true;
                ReadByte();
            }

            return ReadInt32OrInt64OrDouble(hasSign, negative, hasDigits, out hasPoint);
        }

        /// <summary>
        /// Collects up to nine significant digits in an int, which can't overflow because
        /// 999,999,999 fits, then hands over to ReadInt64OrDouble on the tenth. Example:
        /// "1234567890" holds 123456789 after nine digits, and the final '0' is passed on as
        /// 1234567890L. A delimiter ends the number, and a '.' moves on to the fractional reader
        /// with the integer part so far.
        /// </summary>
        PdfNumber ReadInt32OrInt64OrDouble(bool hasSign, bool negative, bool hasDigits, out bool hasPoint) {
            int result = 0;
            int resultSize = 0;
            while (true) {
                switch (PeekByte()) {
                    case -1:
                    case 0x00:      // '\0'
                    case 0x09:      // '\t'
                    case 0x0A:      // '\n'
                    case 0x0C:      // '\f'
                    case 0x0D:      // '\r'
                    case 0x20:      // ' '
                    case 0x25:      // '%'
                    case '(':
                    case ')':
                    case '/':
                    case '<':
                    case '>':
                    case '[':
                    case ']':
                    case '{':
                    case '}':
                        // A sign with nothing after it, as in "- ", is reported and the handler's
                        // replacement is read as if it were the next number byte.
                        if (!hasDigits) {
                            ReplaceNextCharacter("Number must have at least one digit.", PeekByte(), "0123456789.", 22);
                            continue;
                        }
                        hasPoint = false;
                        return PdfInteger.Create(negative ? -result : result);
                    case '.':
                        hasPoint = true;
                        return ReadFractionalDouble(negative, hasDigits, result);
                    case '0':
                    case '1':
                    case '2':
                    case '3':
                    case '4':
                    case '5':
                    case '6':
                    case '7':
                    case '8':
                    case '9':
                        hasDigits = true;
                        if (resultSize == 9) return ReadInt64OrDouble(negative, result * 10L + (ReadByte() - '0'), out hasPoint);
                        resultSize++;
                        result = result * 10 + (ReadByte() - '0');
                        continue;
                    default:
                        // Before any digit, only digits or '.' are offered as expected bytes.
                        // After one, the delimiters are offered as well, since ending the number
                        // would also be valid.
                        ReplaceNextCharacter("Invalid character was detected while reading a number.", PeekByte(), (hasDigits ? "\0\t\n\u000C\r ()<>[]{}/%" : string.Empty) + "0123456789.", 22);
                        continue;
                }
            }
        }

        /// <summary>
        /// Starts with ten digits already held. Up to 18 digits stay in a long, which can't
        /// overflow because 999,999,999,999,999,999 is below long.MaxValue. A nineteenth digit
        /// moves the value to ReadDouble.
        /// </summary>
        PdfNumber ReadInt64OrDouble(bool negative, long value, out bool hasPoint) {
            int resultSize = 10;
            while (true) {
                switch (PeekByte()) {
                    case -1:
                    case 0x00:      // '\0'
                    case 0x09:      // '\t'
                    case 0x0A:      // '\n'
                    case 0x0C:      // '\f'
                    case 0x0D:      // '\r'
                    case 0x20:      // ' '
                    case 0x25:      // '%'
                    case '(':
                    case ')':
                    case '/':
                    case '<':
                    case '>':
                    case '[':
                    case ']':
                    case '{':
                    case '}':
                        hasPoint = false;
                        return PdfInteger.Create(negative ? -value : value);
                    case '.':
                        hasPoint = true;
                        return ReadFractionalDouble(negative, hasDigits: true, value);
                    case '0':
                    case '1':
                    case '2':
                    case '3':
                    case '4':
                    case '5':
                    case '6':
                    case '7':
                    case '8':
                    case '9':
                        if (resultSize == 18) return ReadDouble(negative, value * 10d + (ReadByte() - '0'), out hasPoint);
                        resultSize++;
                        value = value * 10L + (ReadByte() - '0');
                        continue;
                    default:
                        ReplaceNextCharacter("Invalid character was detected while reading a number.", PeekByte(), "\0\t\n\u000C\r ()<>[]{}/%0123456789.", 22);
                        continue;
                }
            }
        }

        /// <summary>
        /// Takes integer parts too long for a long and keeps adding digits in double arithmetic.
        /// The result is built by PdfNumber.Create, not PdfInteger, and hasPoint is still reported
        /// false.
        /// </summary>
        PdfNumber ReadDouble(bool negative, double value, out bool hasPoint) {
            while (true) {
                switch (PeekByte()) {
                    case -1:
                    case 0x00:      // '\0'
                    case 0x09:      // '\t'
                    case 0x0A:      // '\n'
                    case 0x0C:      // '\f'
                    case 0x0D:      // '\r'
                    case 0x20:      // ' '
                    case 0x25:      // '%'
                    case '(':
                    case ')':
                    case '/':
                    case '<':
                    case '>':
                    case '[':
                    case ']':
                    case '{':
                    case '}':
                        hasPoint = false;
                        return PdfNumber.Create(negative ? -value : value);
                    case '.':
                        hasPoint = true;
                        return ReadFractionalDouble(negative, hasDigits: true, value);
                    case '0':
                    case '1':
                    case '2':
                    case '3':
                    case '4':
                    case '5':
                    case '6':
                    case '7':
                    case '8':
                    case '9':
                        value = value * 10d + (ReadByte() - '0');
                        continue;
                    default:
                        ReplaceNextCharacter("Invalid character was detected while reading a number.", PeekByte(), "\0\t\n\u000C\r ()<>[]{}/%0123456789.", 22);
                        continue;
                }
            }
        }

        /// <summary>
        /// The first ReadByte consumes the '.'. Each fractional digit adds digit times multipler,
        /// and multipler then shrinks tenfold: "3.25" gives 3 + 0.2 + 0.05. The integer part's
        /// hasDigits counts, so "5." ends as 5, while a bare "." with no digit on either side is
        /// reported. In lenient mode a '-' inside the fraction ends the value, and every later
        /// digit is consumed but ignored, so "0.5-3" gives 0.5.
        /// </summary>
        PdfNumber ReadFractionalDouble(bool negative, bool hasDigits, double value) {
            ReadByte();
            bool hasSigns = false;
            double multipler = 0.1;
            while (true) {
                switch (PeekByte()) {
                    case -1:
                    case 0x00:      // '\0'
                    case 0x09:      // '\t'
                    case 0x0A:      // '\n'
                    case 0x0C:      // '\f'
                    case 0x0D:      // '\r'
                    case 0x20:      // ' '
                    case 0x25:      // '%'
                    case '(':
                    case ')':
                    case '/':
                    case '<':
                    case '>':
                    case '[':
                    case ']':
                    case '{':
                    case '}':
                        if (!hasDigits) {
                            ReplaceNextCharacter("Number must have at least one digit.", PeekByte(), "0123456789", 22);
                            continue;
                        }
                        return PdfNumber.Create(negative ? -value : value);
                    case '-':
                        if (settings.isNotStrict) {
                            hasSigns = true;
                            ReadByte();
                            continue;
                        }
                        // In strict mode a '-' after the point is an error like any other
                        // unexpected byte, and a second '.' also falls to the default case.
                        ReplaceNextCharacter("Invalid character was detected while reading a number.", PeekByte(), "\0\t\n\u000C\r ()<>[]{}/%0123456789", 22);
                        continue;
                    case '0':
                    case '1':
                    case '2':
                    case '3':
                    case '4':
                    case '5':
                    case '6':
                    case '7':
                    case '8':
                    case '9':
                        if (hasSigns) {
                            ReadByte();
                            continue;
                        }
                        hasDigits = true;
                        value += multipler * (ReadByte() - '0');
                        multipler *= 0.1;
                        continue;
                    default:
                        ReplaceNextCharacter("Invalid character was detected while reading a number.", PeekByte(), "\0\t\n\u000C\r ()<>[]{}/%0123456789", 22);
                        continue;
                }
            }
        }

        /// <summary>
        /// Object and generation numbers must end at whitespace or '%'. So in "12 0R" the 'R' right
        /// after '0' is reported, while "12 0 R" is accepted.
        /// </summary>
        protected int ReadObjectIdentifierNumber() {
            return ReadInt32("\0\t\n\u000C\r %", "Invalid character was detected while reading an object identifier number (either object number or generation number).", 29);
        }

        /// <summary>
        /// Leading zeros are consumed first and count as a number, so "0042 " returns 42 and "0 "
        /// returns 0. The loop ends only at a byte in delimiters after at least one digit. A
        /// delimiter with no digit before it asks for a digit, and any other byte asks for a digit
        /// or delimiter, each retried after replacement. The delimiter itself is not consumed.
        /// </summary>
        internal int ReadInt32(string delimiters, string errorMessage, int page) {
            bool numberExists = false;
            while (PeekByte() == '0') {
                numberExists = true;
                ReadByte();
            }

            int result = 0;
            while (true) {
                int nextByte = PeekByte();

                if ((uint)(nextByte - '0') <= 9u) {
                    numberExists = true;
                    result = result * 10 + (ReadByte() - '0');
                    continue;
                }

                if (delimiters.IndexOf(PdfCharInfo.GetPdfChar(PeekByte())) >= 0) {
                    if (numberExists) return result;
                    ReplaceNextCharacter(errorMessage, PeekByte(), "0123456789", page);
                } else {
                    ReplaceNextCharacter(errorMessage, PeekByte(), delimiters + "0123456789", page);
                }
            }
        }

        /// <summary>
        /// Same steps as ReadInt32, but collects the value in a long.
        /// </summary>
        internal long ReadInt64(string delimiters, string errorMessage, int page) {
            bool numberExists = false;
            while (PeekByte() == '0') {
                numberExists = true;
                ReadByte();
            }

            long result = 0;
            while (true) {
                int nextByte = PeekByte();

                if ((uint)(nextByte - '0') <= 9u) {
                    numberExists = true;
                    result = result * 10 + (ReadByte() - '0');
                    continue;
                }

                if (delimiters.IndexOf(PdfCharInfo.GetPdfChar(PeekByte())) >= 0) {
                    if (numberExists) return result;
                    ReplaceNextCharacter(errorMessage, PeekByte(), "0123456789", page);
                } else {
                    ReplaceNextCharacter(errorMessage, PeekByte(), delimiters + "0123456789", page);
                }
            }
        }

        /// <summary>
        /// Consumes the leading '/', after a replacement if it is missing, and then copies bytes
        /// into nameBuffer until a delimiter or end of data, which is not consumed. "#hh" becomes
        /// one byte high &lt;&lt; 4 | low, so "/A#20B" gives A, 0x20, B. Any other byte, including
        /// non-ASCII, is stored as it is.
        /// </summary>
        PdfName ReadName() {
            if (PeekByte() != '/')
                ReplaceNextCharacter("Name must start with '/' character.", PeekByte(), "/", 25);
            ReadByte();

            int low, high;
            while (true) {
                switch (PeekByte()) {
                    case -1:
                    case 0x00:      // '\0'
                    case 0x09:      // '\t'
                    case 0x0A:      // '\n'
                    case 0x0C:      // '\f'
                    case 0x0D:      // '\r'
                    case 0x20:      // ' '
                    case 0x25:      // '%'
                    case '(':
                    case '/':
                    case '[':
                    case ']':
                    case '<':
                    case '>':
                        return CreateName();
                    case ')':
                    case '{':
                    case '}':
                        return CreateName();
                    case '#':
                        ReadByte();
                        // Lenient escape on a seekable stream: a bad "#" sequence is kept
                        // literally. The '#' is stored and the stream steps back one byte, so the
                        // byte after it is read again as an ordinary name byte, and "/A#zz"
                        // becomes "A#zz". The second byte was only peeked, so one step back is
                        // enough. If the first byte was end of data, nothing was consumed and
                        // there is no step back.
                        if (settings.isNotStrict && BaseStream.CanSeek) {
                            int firstByte = ReadByte();
                            int secondByte = PeekByte();
                            if (PdfCharInfo.TryFromSingleHex(firstByte, out high) && PdfCharInfo.TryFromSingleHex(secondByte, out low)) {
                                nameBuffer.Add((byte)(high << 4 | low));
                                ReadByte();
                                continue;
                            } nameBuffer.Add((byte)'#');
                            if (firstByte >= 0) streamReader.Position -= 1;
                            continue;
                        }
                        // Strict or non-seekable path: both hex digits are required, and each bad
                        // one is replaced through the handler until a hex digit is next.
                        while (!PdfCharInfo.TryFromSingleHex(PeekByte(), out high))
                            ReplaceNextCharacter("First character after '#' in hexadecimal notation of name should be hexadecimal digit.", PeekByte(), "0123456789ABCDEFabcdef", 25);
                        ReadByte();
                        while (!PdfCharInfo.TryFromSingleHex(PeekByte(), out low))
                            ReplaceNextCharacter("Second character after '#' in hexadecimal notation of name should be hexadecimal digit.", PeekByte(), "0123456789ABCDEFabcdef", 25);
                        ReadByte();
                        nameBuffer.Add((byte)(high << 4 | low));
                        continue;
                    default:
                        nameBuffer.Add((byte)ReadByte());
                        continue;
                }
            }
        }

        /// <summary>
        /// EndSegment closes the bytes gathered since the last name. With useNameBuffer the PdfName
        /// is built from that buffer segment. Otherwise the bytes are copied into a new array and
        /// the builder's NextOffset is set back to its Offset before returning.
        /// </summary>
        PdfName CreateName() {
            var segment = nameBuffer.EndSegment();

            if (settings.useNameBuffer) return PdfName.Create(segment);

            nameBuffer.NextOffset = nameBuffer.Offset;
            return PdfName.Create(segment.ToByteArraySegment().ToArray());
        }

        /// <summary>
        /// Counts unescaped parentheses so that balanced inner pairs stay in the text: "(a(b)c)"
        /// gives a(b)c. Only a ')' at depth zero ends the string, and it is consumed but not
        /// stored. Unescaped CR and CR LF are both stored as a single LF. End of data is reported
        /// with ')' expected, and the replacement is handled like any other byte on the next pass.
        /// </summary>
        PdfString ReadLiteralString() {
            if (PeekByte() != '(')
                ReplaceNextCharacter("Literal string must start with '(' character.", PeekByte(), "(", 23);
            ReadByte();

            var uselessParentheses = 0;
            while (true) {
                switch (PeekByte()) {
                    case -1:
                        ReplaceNextCharacter("End-of-file was reached before literal string was read entirely.", PeekByte(), ")", 23);
                        continue;
                    case ')':
                        if (uselessParentheses == 0) {
                            ReadByte();
                            return CreateString(PdfStringForm.Literal);
                        }
                        uselessParentheses--;
                        stringBuffer.Add((byte)ReadByte());
                        continue;
                    case '(':
                        uselessParentheses++;
                        stringBuffer.Add((byte)ReadByte());
                        continue;
                    case '\r':
                        ReadByte();
                        if (PeekByte() == '\n') ReadByte();
                        stringBuffer.Add((byte)'\n');
                        continue;
                    // Escapes: \n \r \t \b \f map to control bytes, and \( \) \\ store the byte
                    // itself. A backslash before CR, LF or CR LF joins lines and adds nothing.
                    case '\\':
                        ReadByte();
                        int c = 0;
                        switch (PeekByte()) {
                            case 'n':
                                stringBuffer.Add((byte)'\n');
                                ReadByte();
                                continue;
                            case 'r':
                                stringBuffer.Add((byte)'\r');
                                ReadByte();
                                continue;
                            case 't':
                                stringBuffer.Add((byte)'\t');
                                ReadByte();
                                continue;
                            case 'b':
                                stringBuffer.Add((byte)'\b');
                                ReadByte();
                                continue;
                            case 'f':
                                stringBuffer.Add((byte)'\f');
                                ReadByte();
                                continue;
                            case '(':
                            case ')':
                            case '\\':
                                stringBuffer.Add((byte)ReadByte());
                                continue;
                            case '\r':
                                ReadByte();
                                if (PeekByte() == '\n') ReadByte();
                                continue;
                            case '\n':
                                ReadByte();
                                continue;
                            // Up to three octal digits are folded into c by TryFromOctal, and only
                            // the low byte of c is stored. After any other byte the backslash is
                            // dropped, and the byte is left for the outer loop to store as an
                            // ordinary byte, so "\q" gives "q".
                            default:
                                if (PdfCharInfo.TryFromOctal(PeekByte(), ref c)) {
                                    ReadByte();
                                    if (PdfCharInfo.TryFromOctal(PeekByte(), ref c)) {
                                        ReadByte();
                                        if (PdfCharInfo.TryFromOctal(PeekByte(), ref c)) ReadByte();
                                    }
                                    stringBuffer.Add((byte)c);
                                    continue;
                                }
                                continue;
                        }
                    default:
                        stringBuffer.Add((byte)ReadByte());
                        continue;
                }
            }
        }

        /// <summary>
        /// Identity here. CreateString calls it on every finished literal and hexadecimal string
        /// segment before the PdfString is built, so an override can change the bytes.
        /// CheckHexadecimalString doesn't call it.
        /// </summary>
        protected virtual Binary.ByteArrayRefSegment DecryptString(Binary.ByteArrayRefSegment value) => value;
        /// <summary>
        /// Passes straight to stringBuffer.ReplaceLast, which gets the current last segment and the
        /// bytes that replace it.
        /// </summary>
        internal Binary.ByteArrayRefSegment ReplaceLastBufferedString(Binary.ByteArrayRefSegment last, byte[] bytes, int index, int count) {
            return stringBuffer.ReplaceLast(last, bytes, index, count);
        }

        /// <summary>
        /// Same shape as CreateName: the segment is closed and passed through DecryptString, then
        /// either kept as a segment of the buffer when useStringBuffer is set, or copied into a new
        /// array after NextOffset is set back to Offset.
        /// </summary>
        PdfString CreateString(PdfStringForm form) {
            var segment = stringBuffer.EndSegment();
            segment = DecryptString(segment);

            if (settings.useStringBuffer) return PdfString.Create(form, segment);

            stringBuffer.NextOffset = stringBuffer.Offset;
            return PdfString.Create(form, segment.ToByteArraySegment().ToArray());
        }

        /// <summary>
        /// Read-only probe. It seeks to expectedPosition, reads the hexadecimal string found there
        /// into the buffer, and compares its raw, undecrypted bytes with expectedValue.Value. The
        /// buffered segment is then removed and the original position restored, so the reader's
        /// state after the call matches the state before. Without a '&lt;' at expectedPosition it
        /// returns false.
        /// </summary>
        internal bool CheckHexadecimalString(long expectedPosition, long expectedEndPosition, PdfString expectedValue) {
            bool result = false;

            long originalPosition = this.Position;
            this.SetReaderPosition(expectedPosition);

            if (this.PeekByte() == '<') {
                this.ReadByte();
                this.ReadHexadecimalStringContentIntoBuffer();
                bool isStringEnd = false;

                // The string must end exactly at expectedEndPosition, or reach it after trailing
                // whitespace and comments. Stopping past the expected end counts as a mismatch.
                if (this.Position == expectedEndPosition) isStringEnd = true;
                else if (this.Position < expectedEndPosition) {
                    this.SkipWhiteSpacesAndComments();
                    isStringEnd = expectedEndPosition <= this.Position;
                }

                var bufferedString = this.stringBuffer.EndSegmentNoTrim();

                if (isStringEnd) result = expectedValue.Value.Equals(bufferedString.ToByteArraySegment());
                else result = false;

                this.stringBuffer.RemoveLast(bufferedString);
            } else {
                result = false;
            }

            this.SetReaderPosition(originalPosition);
            return result;
        }

        /// <summary>
        /// The opening '&lt;' must already be consumed, as ReadArray, ReadDictionaryEntry and
        /// ReadObject do before calling this.
        /// </summary>
        PdfString ReadHexadecimalStringContent() {
            ReadHexadecimalStringContentIntoBuffer();
            return CreateString(PdfStringForm.Hexadecimal);
        }

        /// <summary>
        /// Whitespace is skipped anywhere, even between the two digits of a pair. Each pair is
        /// stored as high &lt;&lt; 4 | low, and an odd final digit is padded with zero, so
        /// "&lt;ABC&gt;" gives 0xAB, 0xC0. End of data is reported with '&gt;' expected, and each
        /// non-hex byte is replaced until a hex digit is next. higherByte stays -1 while no half
        /// pair is pending.
        /// </summary>
        void ReadHexadecimalStringContentIntoBuffer() {
            int higherByte = -1, lowerByte;
            while (true) {
                switch (PeekByte()) {
                    case -1:
                        ReplaceNextCharacter("End-of-file was reached before hexadecimal string was read entirely.", PeekByte(), ">", 24);
                        continue;
                    case 0x00:      // '\0'
                    case 0x09:      // '\t'
                    case 0x0A:      // '\n'
                    case 0x0C:      // '\f'
                    case 0x0D:      // '\r'
                    case 0x20:      // ' '
                        ReadByte();
                        continue;
                    case '>':
                        ReadByte();
                        if (higherByte >= 0) stringBuffer.Add((byte)(higherByte << 4));
                        return;
                }
                if (higherByte < 0) {
                    while (!PdfCharInfo.TryFromSingleHex(PeekByte(), out higherByte)) {
                        ReplaceNextCharacter("Invalid character was detected while reading a hexadecimal string.", PeekByte(), "0123456789ABCDEFabcdef", 24);
                    }
                    ReadByte();
                    continue;
                }
                while (!PdfCharInfo.TryFromSingleHex(PeekByte(), out lowerByte)) {
                    ReplaceNextCharacter("Invalid character was detected while reading a hexadecimal string.", PeekByte(), "0123456789ABCDEFabcdef", 24);
                }
                ReadByte();
                stringBuffer.Add((byte)(higherByte << 4 | lowerByte));
                higherByte = -1;
            }
        }

        /// <summary>
        /// Skips whitespace and comments before each element and chooses a reader by the first
        /// byte. Unsigned integers with no point may begin "obj gen R", so they go to
        /// ReadObjectReferenceOrNumber, while signed or fractional numbers are added at once. The
        /// only keywords accepted are null, true and false, and end of data is reported with ']'
        /// expected.
        /// </summary>
        PdfArray ReadArray() {
            if (PeekByte() != '[')
                ReplaceNextCharacter("Array must start with '[' character.", PeekByte(), "[", 26);
            ReadByte();

            var resultArray = PdfArray.Create();
            while (true) {
                SkipWhiteSpacesAndComments();

                switch (PeekByte()) {
                    case -1:
                        ReplaceNextCharacter("End-of-file was reached before array was read entirely.", PeekByte(), "]", 26);
                        continue;
                    case '-':
                    case '+':
                    case '.':
                    case '0':
                    case '1':
                    case '2':
                    case '3':
                    case '4':
                    case '5':
                    case '6':
                    case '7':
                    case '8':
                    case '9':
                        bool hasSign, hasPoint;
                        var number = ReadNumber(out hasSign, out hasPoint);
                        if (hasSign || hasPoint) resultArray.Add(number);
                        else ReadObjectReferenceOrNumber(resultArray, number);
                        continue;
                    case '/':
                        resultArray.Add(ReadName());
                        continue;
                    case '(':
                        resultArray.Add(ReadLiteralString());
                        continue;
                    // The first '<' is consumed here. A second '<' starts a nested dictionary,
                    // anything else starts a hexadecimal string.
                    case '<':
                        ReadByte();
                        if (PeekByte() == '<') {
                            ReadByte();
                            resultArray.Add(ReadDictionaryContent());
                            continue;
                        }
                        resultArray.Add(ReadHexadecimalStringContent());
                        continue;
                    case '[':
                        resultArray.Add(ReadArray());
                        continue;
                    case ']':
                        ReadByte();
                        OnContainerObjectRead(resultArray);
                        return resultArray;
                    case 'n':
                        resultArray.Add(ReadNull());
                        continue;
                    case 't':
                    case 'f':
                        resultArray.Add(ReadBoolean());
                        continue;
                    default:
                        ReplaceNextCharacter("Invalid character was detected while reading an array (array cannot contain keywords, just objects).", PeekByte(), "]\0\t\n\u000C\r %nft-+.0123456789/(<[", 26);
                        continue;
                }
            }
        }

        /// <summary>
        /// Looks ahead through a run of numbers with one number held back. A following signed or
        /// fractional number flushes both as plain numbers. A following integer plus 'R' turns the
        /// pair into a reference. Otherwise the held number is added and the new one is held.
        /// Example: "[1 2 3 0 R]" gives [1, 2, reference(3, 0)]. Any non-number byte adds the held
        /// number and returns without consuming, so ReadArray sees it next.
        /// </summary>
        void ReadObjectReferenceOrNumber(PdfArray array, PdfNumber objectNumber) {
            while (true) {
                SkipWhiteSpacesAndComments();

                switch (PeekByte()) {
                    case '+':
                    case '-':
                    case '.':
                    case '0':
                    case '1':
                    case '2':
                    case '3':
                    case '4':
                    case '5':
                    case '6':
                    case '7':
                    case '8':
                    case '9':
                        var number = ReadNumber(out bool hasSign, out bool hasPoint);
                        if (hasSign || hasPoint) {
                            array.Add(objectNumber);
                            array.Add(number);
                            return;
                        }
                        SkipWhiteSpacesAndComments();
                        if (PeekByte() == 'R') {
                            ReadKeyword("R", 29);
                            // Both numbers are cast to PdfInteger to build the identifier. A null
                            // from GetIndirectObject is stored as PdfBasicObject.Null, which keeps
                            // the array length.
                            array.Add(GetIndirectObject(new PdfIndirectObjectIdentifier(((PdfInteger)objectNumber).Value, ((PdfInteger)number).Value)) ?? PdfBasicObject.Null);
                            return;
                        }
                        array.Add(objectNumber);
                        objectNumber = number;
                        continue;
                    default:
                        array.Add(objectNumber);
                        return;
                }
            }
        }

        /// <summary>
        /// The caller must have consumed "&lt;&lt;" already. Entries whose value comes back null
        /// are dropped, for instance when GetIndirectObject returns null for a reference. In
        /// lenient mode the indexer is used, so a repeated key keeps its last value, while strict
        /// mode goes through Add. Closing needs two '&gt;' bytes, and a lone '&gt;' is reported,
        /// its replacement consumed as the second one.
        /// </summary>
        protected PdfDictionary ReadDictionaryContent() {
            var resultDictionary = PdfDictionary.Create();
            while (true) {
                SkipWhiteSpacesAndComments();
                PdfDictionaryEntry entry;

                switch (PeekByte()) {
                    case '/':
                        entry = ReadDictionaryEntry(resultDictionary);
                        if (entry.Value == null) continue;
                        if (settings.isNotStrict) resultDictionary[entry.Key] = entry.Value;
                        else resultDictionary.Add(entry);
                        continue;
                    case '>':
                        ReadByte();
                        if (PeekByte() != '>') ReplaceNextCharacter("Missing second '>' character to end the reading of dictionary.", PeekByte(), ">", 26);
                        ReadByte();
                        OnContainerObjectRead(resultDictionary);
                        return resultDictionary;
                    case -1:
                        ReplaceNextCharacter("End-of-file was reached before dictionary was read entirely.", PeekByte(), ">", 26);
                        continue;
                    default:
                        // Only a name, '>', whitespace or '%' can appear between entries, since
                        // whitespace and comments were skipped just above.
                        ReplaceNextCharacter("Invalid character was detected while reading a dictionary.", PeekByte(), ">\0\t\n\u000C\r %/", 26);
                        continue;
                }
            }
        }

        /// <summary>
        /// Reads the key name, then one value chosen by its first byte. An unsigned integer
        /// followed, after whitespace and comments, by a digit is taken as "obj gen R": the
        /// generation comes from ReadObjectIdentifierNumber and 'R' is required through
        /// ReadKeyword's replacement path. Example: "/Length 12 0 R" gives reference(12, 0), and
        /// "/Length 12 /Next" gives 12. Unlike in arrays, a second number here is never kept as a
        /// plain value.
        /// </summary>
        protected virtual PdfDictionaryEntry ReadDictionaryEntry(PdfDictionary dictionary) {
            var currentName = ReadName();
            
            while (true) {
                SkipWhiteSpacesAndComments();

                switch (PeekByte()) {
                    case '-':
                    case '+':
                    case '.':
                    case '0':
                    case '1':
                    case '2':
                    case '3':
                    case '4':
                    case '5':
                    case '6':
                    case '7':
                    case '8':
                    case '9':
                        bool hasSign, hasPoint;
                        var number = ReadNumber(out hasSign, out hasPoint);
                        if (hasSign || hasPoint) {
                            return new PdfDictionaryEntry(currentName, number);
                        }
                        SkipWhiteSpacesAndComments();
                        int peekedByte = PeekByte();
                        if ((uint)(peekedByte - '0') <= 9u) {
                            var secondNumber = ReadObjectIdentifierNumber();
                            SkipWhiteSpacesAndComments();
                            ReadKeyword("R", 29);
                            return new PdfDictionaryEntry(currentName, GetIndirectObject(new PdfIndirectObjectIdentifier(((PdfInteger)number).Value, secondNumber)));
                        }
                        return new PdfDictionaryEntry(currentName, number);
                    case '/':
                        return new PdfDictionaryEntry(currentName, ReadName());
                    case '(':
                        return new PdfDictionaryEntry(currentName, ReadLiteralString());
                    case '<':
                        ReadByte();
                        if (PeekByte() == '<') {
                            ReadByte();
                            return new PdfDictionaryEntry(currentName, ReadDictionaryContent());
                        }
                        // A hexadecimal value goes through the virtual
                        // ReadHexadecimalStringDictionaryEntry, which also receives the dictionary
                        // being built and the key.
                        return ReadHexadecimalStringDictionaryEntry(dictionary, currentName);
                    case '[':
                        return new PdfDictionaryEntry(currentName, ReadArray());
                    case 'n':
                        return new PdfDictionaryEntry(currentName, ReadNull());
                    case 't':
                    case 'f':
                        return new PdfDictionaryEntry(currentName, ReadBoolean());
                    case -1:
                        ReplaceNextCharacter("End-of-file was reached before dictionary entry was read entirely.", PeekByte(), "nft-+.0123456789/(<[\0\t\n\u000C\r %", 26);
                        continue;
                    default:
                        ReplaceNextCharacter("Invalid character was detected while reading a dictionary entry (dictionary entry cannot contain keywords, just objects).", PeekByte(), "nft-+.0123456789/(<[\0\t\n\u000C\r %", 26);
                        continue;
                }
            }
        }

        /// <summary>
        /// The base version ignores the dictionary and returns a plain hexadecimal string entry.
        /// The '&lt;' is already consumed.
        /// </summary>
        protected virtual PdfDictionaryEntry ReadHexadecimalStringDictionaryEntry(PdfDictionary dictionary, PdfName key) => new PdfDictionaryEntry(key, ReadHexadecimalStringContent());

        /// <summary>
        /// Reads one object after skipping whitespace and comments. Numbers here are returned on
        /// their own, with no check for a following "gen R". With indirectValue, whitespace and
        /// comments after a dictionary are consumed too, and a peeked 's' passes the dictionary to
        /// ReadStream. Only that first byte is checked. The leading skip runs once, before the
        /// loop, so a replacement byte is read without a second skip.
        /// </summary>
        protected PdfBasicObject ReadObject(bool indirectValue) {
            SkipWhiteSpacesAndComments();

            while (true) {
                switch (PeekByte()) {
                    case 'n':
                        return ReadNull();
                    case 't':
                    case 'f':
                        return ReadBoolean();
                    case '-':
                    case '+':
                    case '.':
                    case '0':
                    case '1':
                    case '2':
                    case '3':
                    case '4':
                    case '5':
                    case '6':
                    case '7':
                    case '8':
                    case '9':
                        bool hasSign, hasPoint;
                        return ReadNumber(out hasSign, out hasPoint);
                    case '/':
                        return ReadName();
                    case '(':
                        return ReadLiteralString();
                    case '<':
                        ReadByte();
                        if (PeekByte() == '<') {
                            ReadByte();
                            var content = ReadDictionaryContent();
                            if (indirectValue) {
                                SkipWhiteSpacesAndComments();
                                if (PeekByte() == 's') return ReadStream(content);
                            }
                            return content;
                        }
                        return ReadHexadecimalStringContent();
                    case '[':
                        return ReadArray();
                    default:
                        ReplaceNextCharacter("Invalid character was detected while reading an object (token cannot be a keyword).", PeekByte(), "nft-+.0123456789/(<[\0\t\n\u000C\r %", 21);
                        continue;
                }
            }
        }

        /// <summary>
        /// Builds event arguments with Position plus one and LineNumber plus one, keeping -1 when
        /// the line or column is unknown, and passes them to OnInvalidData. If a handler sets
        /// Handled, ReplaceNext puts ReplacementCharacter in front of the stream so the next peek
        /// sees it, and the same value is returned for callers such as ReadKeyword. Otherwise the
        /// exception built by the arguments is thrown, so callers never continue with the bad byte.
        /// </summary>
        internal int ReplaceNextCharacter(string message, int invalidChar, string expectedChars, int page) {
            var e = new InvalidPdfDataEventArgs(
                message, streamReader.Stream, streamReader.Position + 1u,
                streamReader.LineNumber >= 0 ? streamReader.LineNumber + 1 : -1,
                streamReader.LinePosition >= 0 ? streamReader.LinePosition + 2 : -1,
                invalidChar, expectedChars, page);
            OnInvalidData(e);
            if (e.Handled) {
                streamReader.ReplaceNext(e.ReplacementCharacter);
                return e.ReplacementCharacter;
            }
            throw e.CreateException();
        }

        /// <summary>
        /// Unlike ReplaceNextCharacter, no handler is consulted: the exception is always thrown.
        /// The invalid byte is 0 and the expected set is empty.
        /// </summary>
        internal void ReportInvalidToken(string message, int page) {
            var e = new InvalidPdfDataEventArgs(
                message, streamReader.Stream, streamReader.Position + 1u,
                streamReader.LineNumber >= 0 ? streamReader.LineNumber + 1 : -1,
                streamReader.LinePosition >= 0 ? streamReader.LinePosition + 2 : -1,
                0x00, string.Empty, page);
            throw e.CreateException();
        }

        /// <summary>
        /// Forwards each invalid-data event to the settings together with this reader. An override
        /// can act before that call or replace it.
        /// </summary>
        protected virtual void OnInvalidData(InvalidPdfDataEventArgs e) {
            settings.OnInvalidData(this, e);
        }

        /// <summary>
        /// Only the disposing path releases anything. The IsDisposed check makes a second call do
        /// nothing, and afterwards streamReader is null, so members that read through it can no
        /// longer be used.
        /// </summary>
        protected virtual void Dispose(bool disposing) {
            if (disposing) {
                if (!this.IsDisposed) {
                    streamReader.Dispose();
                    streamReader = null;
                }
            }
        }
        public void Dispose() {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
    }
}
