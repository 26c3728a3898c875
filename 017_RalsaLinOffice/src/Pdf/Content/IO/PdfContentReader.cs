/*
 * Parses PDF content streams into operands and operators and hands each completed operation to a
 * content context. The constructor opens the first decoded stream from the enumerator. When a
 * stream runs out, PeekEOF switches to the next one and flags a break, so Read calls the context's
 * BreakStream after the current token. Read gathers operands into a bounded list until an operator
 * keyword appears, then dispatches it; inline images (BI) are parsed here into a stream operand.
 * The context reaches the reader through line-info and dispose events, which are unsubscribed when
 * the reader is disposed.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Office.Pdf.Content.IO
{
    using Binary;
    using Objects;
    using Objects.IO;
    using Office.IO;
    using Objects.IO.Serialization;

    internal sealed class PdfContentReader : PdfReader
    {
        /// <summary>
        /// Current is the stream being read; it is advanced once in the constructor and again in
        /// MoveToNextStream for each later stream.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IEnumerator<PdfStream> contentEnumerator;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfBasicContentContext context;

        /// <summary>
        /// Holds the packed bytes of an operator only while ReadOperator runs; Read resets it to 0
        /// right after, and PeekEOF uses a nonzero value to tell that pending operands belong to an
        /// operator still being read.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int operatorCode;

        /// <summary>
        /// Set by PeekEOF when it switches to the next stream; Read consumes and clears it after
        /// the token in progress.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool breakStream;

        /// <summary>
        /// Reused for every operation and emptied after each dispatch, so each operation sees only
        /// the operands read since the previous operator.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly OperandList operands = new OperandList();

        /// <summary>
        /// If the enumerator yields nothing, the base reader gets Stream.Null, and Read ends at the
        /// first peek. The fields are assigned after the base call, so the base reader is built
        /// before the context is known.
        /// </summary>
        internal PdfContentReader(IEnumerator<PdfStream> contentEnumerator, IPdfBasicContentContext context, PdfContentReaderSettings settings)
            : base(
                    CreateStreamReader(contentEnumerator.MoveNext()
                            ? contentEnumerator.Current.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded)
                            : Stream.Null),
                    settings)
        {
            (
                this.contentEnumerator,
                this.context
                ) =
            (
                contentEnumerator,
                context
                );
            this.context.LineInfoRequested += this.OnLineInfoRequested;
            this.context.DisposeRequested += this.OnDisposeRequested;
        }

        private static IByteStreamReader CreateStreamReader(Stream stream) => new NonSeekableByteStreamReader(stream, false);

        #region Event handlers
        /// <summary>
        /// The reported position, line and column are taken at the moment of the request, along
        /// with whichever stream is current.
        /// </summary>
        private void OnLineInfoRequested(object sender, PdfStreamLineInfoRequestedEventArgs e) => e.LineInfo = new PdfStreamLineInfo(this.contentEnumerator.Current, this.BaseStream, this.Position, this.LineNumber, this.LinePosition);

        private void OnDisposeRequested(object sender, EventArgs e) => this.Dispose();

        #endregion

        /// <summary>
        /// Loops until PeekByte returns -1, which happens only after PeekEOF finds no further
        /// stream.
        /// </summary>
        public void Read()
        {
            while (true)
            {
                this.SkipWhiteSpacesAndComments();

                var nextChar = this.PeekByte();
                if (nextChar == -1)
                    break;
                // A delimiter, whitespace-free special character or number start opens an operand;
                // anything else opens an operator keyword. For "/F1 12 Tf", /F1 and 12 become
                // operands and 'T' starts the operator.
                if (PdfCharInfo.IsNotRegular(nextChar) || PdfCharInfo.IsNumberStart(nextChar)) // Operand
                    this.operands.Add(this.ReadObject(false));
                else
                {
                    // Operator
                    var @operator = this.ReadOperator();
                    this.operatorCode = 0;
                    this.ReadOperation(@operator);
                }

                // Checked after each token, because PeekEOF returns a space at a stream boundary
                // and that ends the token that was being read.
                if (!this.breakStream)
                    continue;

                this.context.BreakStream();
                this.breakStream = false;
            }
            // Runs once after the last stream is exhausted.
            this.Settings.TrimBuffers();
        }

        /// <summary>
        /// Packs up to three operator bytes into an int, first byte lowest, stopping at the first
        /// non-regular character. For "Tf" this is 0x54 | (0x66 &lt;&lt; 8) = 0x6654. Keywords of
        /// four or more characters, such as "true" or "false", are copied into textBuilder instead,
        /// and -1 is returned.
        /// </summary>
        private PdfContentOperator ReadOperator()
        {
            this.operatorCode = this.PeekByte();
            this.ReadByte();
            var nextChar = this.PeekByte();
            if (PdfCharInfo.IsNotRegular(nextChar))
                return (PdfContentOperator)this.operatorCode;
            this.operatorCode |= nextChar << 8;
            this.ReadByte();
            nextChar = this.PeekByte();
            if (PdfCharInfo.IsNotRegular(nextChar))
                return (PdfContentOperator)this.operatorCode;
            this.operatorCode |= nextChar << 16;
            this.ReadByte();
            nextChar = this.PeekByte();
            if (PdfCharInfo.IsNotRegular(nextChar))
                return (PdfContentOperator)this.operatorCode;
            // The three bytes already packed are unpacked into textBuilder in reading order before
            // the remaining characters are appended.
            this.textBuilder
                .Append((char)(this.operatorCode & 0xFF))
                .Append((char)((this.operatorCode >> 8) & 0xFF))
                .Append((char)(this.operatorCode >> 16))
                .Append((char)nextChar);
            while (true)
            {
                this.ReadByte();
                nextChar = this.PeekByte();
                if (PdfCharInfo.IsNotRegular(nextChar))
                    break;
                this.textBuilder.Append((char)nextChar);
            }

            return (PdfContentOperator)(-1);
        }

        private void ReadOperation(PdfContentOperator @operator)
        {
            switch (@operator)
            {
                // Inline image data is binary and cannot be tokenized, so it is read now, right
                // after BI, and added as the last operand before the operation runs.
                case PdfContentOperator.BI: // Inline image
                    this.operands.Add(this.ReadInlineImage());
                    break;
            }

            // When the helper does not handle the operator, a positive code is rebuilt from its
            // packed bytes, and -1 takes the keyword already held in textBuilder.
            if (!PdfContentOperationInfoHelper.ExecuteReadOperation(this.context, @operator, this.operands))
            {
                if (@operator > 0)
                    this.ReadUnknownOperation((int)@operator);
                else
                {
                    this.ReadUnknownOperation();
                }
            }

            // Only the count is reset; the operand array is reused.
            this.operands.Clear();
        }

        private PdfStream ReadInlineImage() => this.ReadInlineImageData(this.ReadInlineImageDictionary());

        /// <summary>
        /// Reads /Key value pairs until "ID" followed by one whitespace byte, which marks the start
        /// of the image data.
        /// </summary>
        private PdfDictionary ReadInlineImageDictionary()
        {
            var dictionary = PdfDictionary.Create();
            while (true)
            {
                this.SkipWhiteSpacesAndComments();

                var currentChar = this.PeekByte();
                switch (currentChar)
                {
                    // End of input is passed to ReplaceNextCharacter with 'I' as the expected
                    // character, and the loop then peeks again.
                    case -1:
                        this.ReplaceNextCharacter(
                                "End-of-file was reached before inline image dictionary was read entirely.",
                                this.PeekByte(),
                                "I",
                                PdfSyntaxError.PdfContentInlineImageReadFailed);
                        continue;
                    case 'I':
                        this.ReadByte();
                        if (this.PeekByte() != 'D')
                            this.ReplaceNextCharacter(
                                    "Missing 'D' character to end the reading of inline image dictionary (ID operator).",
                                    this.PeekByte(),
                                    "D",
                                    PdfSyntaxError.PdfContentInlineImageReadFailed);
                        this.ReadByte();
                        if (!PdfCharInfo.IsWhiteSpace(this.PeekByte()))
                            this.ReplaceNextCharacter(
                                    "Missing whitespace character to end the reading of inline image dictionary (ID operator).",
                                    this.PeekByte(),
                                    "\0\x9\xA\xC\xD ",
                                    PdfSyntaxError.PdfContentInlineImageReadFailed);
                        // Only one whitespace byte after ID is consumed. In non-strict mode a CR
                        // LF pair is consumed as a whole, so the LF is not taken as the first data
                        // byte.
                        if (this.ReadByte() == 0xD && this.Settings.isNotStrict && this.PeekByte() == 0xA)
                            this.ReadByte();
                        NormalizeInlineImageDictionary(dictionary);
                        this.OnContainerObjectRead(dictionary);
                        return dictionary;
                    case '/':
                        var entry = this.ReadDictionaryEntry(dictionary);
                        // Abbreviated keys are expanded unless the full key is already present;
                        // for example /W 10 is stored as /Width 10, but if /Width already exists
                        // the /W entry is added unchanged.
                        if (inlineImageEntries.TryGetValue(entry.Key, out var fullKey) && !dictionary.ContainsKey(fullKey))
                            entry = new PdfDictionaryEntry(fullKey, entry.Value);
                        dictionary.Add(entry);
                        continue;
                }
                this.ReplaceNextCharacter(
                        "Invalid character was detected while reading an inline image dictionary.",
                        this.PeekByte(),
                        "I\0\x9\xA\xC\xD %/",
                        PdfSyntaxError.PdfContentInlineImageReadFailed);
            }
        }

        /// <summary>
        /// Marks the dictionary as an image XObject and expands abbreviated color space names,
        /// either directly or inside an array. For example, /CS /RGB becomes /DeviceRGB, and [/I
        /// /RGB ...] becomes [/Indexed /DeviceRGB ...].
        /// </summary>
        private static void NormalizeInlineImageDictionary(PdfDictionary dictionary)
        {
            dictionary.SetTypeValue(PdfObjectType.XObject, true, PdfObjectType.XObject);
            dictionary.SetSubtypeValue(PdfObjectType.Image, true, false, PdfObjectType.Image);
            if (dictionary[PdfImage.ColorSpaceEntryInfo] is PdfBasicObject cs)
                switch (cs.ObjectType)
                {
                    case PdfBasicObjectType.Name:
                        if (inlineImageColorSpaces.TryGetValue((PdfName)cs, out var colorSpaceName))
                            dictionary[PdfImage.ColorSpaceEntryInfo] = colorSpaceName;
                        break;
                    case PdfBasicObjectType.Array:
                        ((PdfArray)cs).ReplaceAllDirect(
                                val =>
                                    val.ObjectType == PdfBasicObjectType.Name &&
                                    inlineImageColorSpaces.TryGetValue((PdfName)val, out var name)
                                            ? (PdfBasicObject)name
                                            : val,
                                true);
                        break;
                }
        }

        /// <summary>
        /// Copies raw bytes into memory until it finds "EI", then one or more whitespace bytes,
        /// then 'Q', or until "EI" is the last thing in the input. The 'Q' is left unread, so it is
        /// parsed next as an operator. An "EI" that is not followed by whitespace and 'Q' stays in
        /// the data.
        /// </summary>
        private PdfStream ReadInlineImageData(PdfDictionary dictionary)
        {
            var stream = PdfStream.Create(dictionary);
            using (var dataStream = new MemoryStream(4096))
            {
                while (true)
                {
                    if (this.PeekByte() == -1)
                        this.ReplaceNextCharacter(
                                "End-of-file was reached before inline image dictionary was read entirely.",
                                this.PeekByte(),
                                "E",
                                PdfSyntaxError.PdfContentInlineImageReadFailed);
                    if (this.PeekByte() == 'E')
                    {
                        this.ReadByte();
                        if (this.PeekByte() == -1)
                            this.ReplaceNextCharacter(
                                    "End-of-file was reached before inline image dictionary was read entirely.",
                                    this.PeekByte(),
                                    "E",
                                    PdfSyntaxError.PdfContentInlineImageReadFailed);
                        if (this.PeekByte() == 'I')
                        {
                            this.ReadByte();
                            if (this.PeekByte() == -1)
                                break;
                            dataStream.WriteByte((byte)'E');
                            dataStream.WriteByte((byte)'I');
                            var ws = 0;
                            while (PdfCharInfo.IsWhiteSpace(this.PeekByte()))
                            {
                                dataStream.WriteByte((byte)this.ReadByte());
                                ++ws;
                            }
                            if (ws <= 0 || this.PeekByte() != 'Q')
                                continue;
                            // Removes the "EI" and its trailing whitespace. MemoryStream moves
                            // Position back to the new length, so the following steps read the
                            // last data byte. For "...xyz\nEI Q" this cuts "EI ", and the next
                            // step also drops the "\n".
                            dataStream.SetLength(dataStream.Length - (2 + ws));
                            if (dataStream.Position <= 0L)
                                break;
                            // Steps back one byte to inspect it; ReadByte then restores Position
                            // to the end.
                            dataStream.Position--;
                            var lastByte = dataStream.ReadByte();
                            if (!PdfCharInfo.IsWhiteSpace(lastByte))
                                break;
                            dataStream.SetLength(dataStream.Length - 1L);
                            // The extra CR in front of a trailing LF is removed only in non-strict
                            // mode, which mirrors how CR LF after ID is handled.
                            if (!this.Settings.isNotStrict || lastByte != '\xA' || dataStream.Position <= 0L)
                                break;
                            dataStream.Position--;
                            if (dataStream.ReadByte() != '\xD')
                                break;
                            dataStream.SetLength(dataStream.Length - 1L);
                            break;
                        }
                        // A lone 'E' is data; the byte after it is consumed and stored together
                        // with it.
                        dataStream.WriteByte((byte)'E');
                        dataStream.WriteByte((byte)this.ReadByte());
                    }
                    else
                        dataStream.WriteByte((byte)this.ReadByte());
                }
                // The bytes are kept exactly as read, with the dictionary's Filter and DecodeParms
                // attached, so decoding happens when the stream is opened.
                stream.data = new PdfStreamData(stream.Filter, stream.DecodeParms)
                {
                        source = PdfStreamMemoryDataSource.FromArray(dataStream.ToArray())
                };
            }
            this.OnContainerObjectRead(stream);
            return stream;
        }

        /// <summary>
        /// Empties textBuilder. null, false and true are recognized as operand keywords; any other
        /// keyword is reported to the context as an unknown operation.
        /// </summary>
        private void ReadUnknownOperation()
        {
            var keyword = this.textBuilder.ToStringAndReset();
            switch (keyword)
            {
                case "null":
                    this.operands.Add(PdfBasicObject.Null);
                    break;
                case "false":
                    this.operands.Add(PdfBoolean.False);
                    break;
                case "true":
                    this.operands.Add(PdfBoolean.True);
                    break;
                default:
                    this.UnknownOperation(keyword);
                    break;
            }
        }

        /// <summary>
        /// Reverses the packing of ReadOperator, low byte first, and stops when no bytes remain.
        /// For example, 0x6654 gives 'T' and then 'f'.
        /// </summary>
        private void ReadUnknownOperation(int code)
        {
            for (; code > 0; code >>= 8)
            {
                this.textBuilder.Append((char)(code & 0xFF));
            }
            this.UnknownOperation(this.textBuilder.ToStringAndReset());
        }

        /// <summary>
        /// A clone is passed because the operand list is cleared and refilled right after this
        /// call.
        /// </summary>
        private void UnknownOperation(string keyword) => this.context.UnknownOperation(keyword, this.operands.Clone());

        /// <summary>
        /// A leading space is added to the new stream so that its first token cannot join the last
        /// token of the previous stream.
        /// </summary>
        private bool MoveToNextStream()
        {
            if (!this.contentEnumerator.MoveNext())
                return false;
            this.SetReader(
                    CreateStreamReader(
                            new BytePrependedReadOnlyStream((byte)' ', this.contentEnumerator.Current.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded), false)));
            return true;
        }

        /// <summary>
        /// Returning a space after a switch makes the current token end at the stream boundary.
        /// Leftover operands are reported as a missing operator only at the end of the last stream,
        /// and only when no operator is being read.
        /// </summary>
        protected override int PeekEOF()
        {
            if (this.MoveToNextStream())
            {
                this.breakStream = true;
                return ' ';
            }
            if (this.operands.Count > 0 && this.operatorCode == 0)
                PdfContentOperationInfoHelper.ExecuteReadInvalidOperation(
                        this.context,
                        (PdfContentOperator)(-1),
                        this.operands,
                        new PdfInvalidContentOperationInfo(PdfInvalidContentOperationCode.MissingOperator, "There are operands without the operator at the end of the PDF content stream.", -1),
                        PdfInvalidContentOperationAction.ReportInvalid);
            return base.PeekEOF();
        }

        /// <summary>
        /// Each comment is forwarded to the context as it is read and is still returned to the base
        /// reader.
        /// </summary>
        protected override string ReadComment()
        {
            var comment = base.ReadComment();
            this.context.Comment(comment);
            return comment;
        }

        /// <summary>
        /// The IsDisposed guard ensures the handlers are removed and the context is disposed only
        /// once. The handlers are detached before the context is disposed, so the context can no
        /// longer reach this reader once disposal starts.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (!this.IsDisposed)
            {
                this.context.LineInfoRequested -= this.OnLineInfoRequested;
                this.context.DisposeRequested -= this.OnDisposeRequested;
                this.context.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Content streams are parsed without indirect objects or stream objects, so both are
        /// refused.
        /// </summary>
        protected override PdfIndirectObject GetIndirectObject(PdfIndirectObjectIdentifier id) => throw new NotSupportedException();

        protected override PdfStream ReadStream(PdfDictionary dictionary) => throw new NotSupportedException();
        
        /// <summary>
        /// A fixed array of 33 slots, with a separate count of used slots.
        /// </summary>
        private sealed class OperandList : PdfBasicContentOperandList
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private int count;

            private const int Capacity = 33;

            public OperandList() : base(new PdfBasicObject[Capacity])
            {
            }

            private protected override bool IsReadOnly => false;

            public override int Count => this.count;

            /// <summary>
            /// When the list is full, it shifts left to drop the oldest operand. For example, the
            /// 34th Add moves items 1 to 32 down to 0 to 31 and stores the new value at 32, and the
            /// count stays at 33.
            /// </summary>
            public void Add(PdfBasicObject value)
            {
                if (this.count >= Capacity)
                {
                    // Keep the operands closest to the operator and drop the oldest one.
                    for (var i = 1; i < this.count; i++)
                        this.items[i - 1] = this.items[i];
                    this.items[this.count - 1] = value;
                    return;
                }
                this.items[this.count] = value;
                ++this.count;
            }

            public void Clear() => this.count = 0;
        }

        /// <summary>
        /// Maps abbreviated inline image keys to their full dictionary keys; L is mapped to Length.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly IDictionary<PdfName, PdfName> inlineImageEntries = new Dictionary<PdfName, PdfName>
        {
                {PdfName.Intern("BPC"), PdfImage.BitsPerComponentEntryInfo.Key},
                {PdfName.Intern("CS"), PdfImage.ColorSpaceEntryInfo.Key},
                {PdfName.Intern("D"), PdfImage.DecodeEntryInfo.Key},
                {PdfName.Intern("DP"), PdfStream.DecodeParmsEntryInfo.Key},
                {PdfName.Intern("F"), PdfStream.FilterEntryInfo.Key},
                {PdfName.Intern("H"), PdfImage.HeightEntryInfo.Key},
                {PdfName.Intern("IM"), PdfImage.ImageMaskEntryInfo.Key},
                {PdfName.Intern("I"), PdfImage.InterpolateEntryInfo.Key},
                {PdfName.Intern("W"), PdfImage.WidthEntryInfo.Key},
                {PdfName.Intern("L"), PdfName.Intern("Length")}
        };

        /// <summary>
        /// Maps abbreviated inline image color space names to their full names. It is used by
        /// NormalizeInlineImageDictionary for both a single name and array elements.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly IDictionary<PdfName, PdfName> inlineImageColorSpaces = new Dictionary<PdfName, PdfName>
        {
                {PdfName.Intern("G"), PdfName.Intern("DeviceGray")},
                {PdfName.Intern("RGB"), PdfName.Intern("DeviceRGB")},
                {PdfName.Intern("CMYK"), PdfName.Intern("DeviceCMYK")},
                {PdfName.Intern("I"), PdfName.Intern("Indexed")}
        };
    }
}
