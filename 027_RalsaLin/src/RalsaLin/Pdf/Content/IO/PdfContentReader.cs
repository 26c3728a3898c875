/*
 * Parses one or more decoded PDF content streams as a single run of tokens, collecting operands
 * and handing each operator to a content context. Read skips whitespace and comments and then
 * reads either an object operand into a fixed 33-slot list or an operator keyword packed into an
 * int code, which it dispatches through PdfContentOperationInfoHelper. When a stream runs out,
 * PeekEOF opens the next one from the enumerator and sets breakStream, so Read tells the context
 * about the boundary once the current token is done. The BI operator gets its own path: a
 * dictionary with short keys expanded, then raw bytes up to a closing EI. The context can ask for
 * line info and disposal through events, which are unhooked when the reader is disposed.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using RalsaLin.Binary;
using RalsaLin.IO;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;
using RalsaLin.Pdf.Objects.IO.Serialization;

#nullable enable
namespace RalsaLin.Pdf.Content.IO
{
    internal sealed class PdfContentReader : PdfReader
    {
        /// <summary>
        /// Code returned for operators of four or more bytes, whose text is left in textBuilder
        /// instead of packed into an int; ReadOperation tells the two cases apart by sign.
        /// </summary>
        private const int UnknownOperatorCode = -1;

        /// <summary>
        /// Maps the short inline-image keys to full dictionary keys; ReadInlineImageDictionary
        /// renames an entry only when the full key is not already in the dictionary.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly IDictionary<PdfName, PdfName> inlineImageEntries = new Dictionary<PdfName, PdfName>()
        {
            { PdfName.Intern("BPC"), PdfImage.BitsPerComponentEntryInfo.Key },
            { PdfName.Intern("CS"), PdfImage.ColorSpaceEntryInfo.Key },
            { PdfName.Intern("D"), PdfImage.DecodeEntryInfo.Key },
            { PdfName.Intern("DP"), PdfStream.DecodeParmsEntryInfo.Key },
            { PdfName.Intern("F"), PdfStream.FilterEntryInfo.Key },
            { PdfName.Intern("H"), PdfImage.HeightEntryInfo.Key },
            { PdfName.Intern("IM"), PdfImage.ImageMaskEntryInfo.Key },
            { PdfName.Intern("I"), PdfImage.InterpolateEntryInfo.Key },
            { PdfName.Intern("W"), PdfImage.WidthEntryInfo.Key },
            { PdfName.Intern("L"), PdfName.Intern("Length") }
        };

        /// <summary>
        /// Maps short inline-image color space names to full names; NormalizeInlineImageDictionary
        /// applies it to a name value and to each name inside an array value.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly IDictionary<PdfName, PdfName> inlineImageColorSpaces = new Dictionary<PdfName, PdfName>()
        {
            { PdfName.Intern("G"), PdfName.Intern("DeviceGray") },
            { PdfName.Intern("RGB"), PdfName.Intern("DeviceRGB") },
            { PdfName.Intern("CMYK"), PdfName.Intern("DeviceCMYK") },
            { PdfName.Intern("I"), PdfName.Intern("Indexed") }
        };

        /// <summary>
        /// Current is the stream now being read; the constructor moves to the first stream and
        /// MoveToNextStream to each later one.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IEnumerator<PdfStream> contentEnumerator;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfBasicContentContext context;

        /// <summary>
        /// Nonzero only while ReadOperator is running, because Read resets it to 0 before the
        /// operation runs; PeekEOF uses 0 to tell operands still waiting for an operator apart from
        /// a keyword cut off by the end of the input.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int operatorCode;

        /// <summary>
        /// Set by PeekEOF when it switches streams, and cleared by Read after it reports the
        /// boundary.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool breakStream;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly OperandList operands = new OperandList();

        /// <summary>
        /// The first stream is opened before the base constructor runs; with an empty enumerator it
        /// reads Stream.Null, so Read stops at once.
        /// </summary>
        internal PdfContentReader(IEnumerator<PdfStream> contentEnumerator, IPdfBasicContentContext context, PdfContentReaderSettings settings)
            : base(CreateStreamReader(contentEnumerator.MoveNext() ? contentEnumerator.Current.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded) : Stream.Null), settings)
        {
            this.contentEnumerator = contentEnumerator;
            this.context = context;
            this.context.LineInfoRequested += this.OnLineInfoRequested;
            this.context.DisposeRequested += this.OnDisposeRequested;
        }

        private static IByteStreamReader CreateStreamReader(Stream stream)
        {
            return new NonSeekableByteStreamReader(stream, false);
        }

        #region EVENT HANDLERS

        private void OnLineInfoRequested(object? sender, PdfStreamLineInfoRequestedEventArgs e)
        {
            // Position and line data refer to the stream the enumerator is on, not to the whole
            // sequence.
            e.LineInfo = new PdfStreamLineInfo(this.contentEnumerator.Current, BaseStream, Position, LineNumber, LinePosition);
        }

        private void OnDisposeRequested(object? sender, EventArgs e)
        {
            this.Dispose();
        }

        #endregion

        #region INTERNALS

        /// <summary>
        /// Ends only at the end of the last stream, since PeekEOF hides the end of every earlier
        /// stream behind a space.
        /// </summary>
        public void Read()
        {
            while (true)
            {
                this.SkipWhiteSpacesAndComments();

                int b = this.PeekByte();
                if (b is EOF)
                {
                    break;
                }

                // Delimiters and number starts begin an object operand; any other regular byte
                // begins an operator keyword.
                if (PdfCharInfo.IsNotRegular(b) || PdfCharInfo.IsNumberStart(b))
                {
                    this.AddOperand(this.ReadObject(false));
                }
                else
                {
                    PdfContentOperator @operator = this.ReadOperator();
                    this.operatorCode = 0;
                    this.ReadOperation(@operator);
                }

                // Checked after the whole token, so the context learns of the switch only once the
                // token read across the boundary is complete.
                if (this.breakStream)
                {
                    this.context.BreakStream();
                    this.breakStream = false;
                }
            }

            this.Settings.TrimBuffers();
        }

        /// <summary>
        /// Packs up to three bytes into the code, first byte lowest: for "Tj", 'T' (0x54) sits in
        /// bits 0-7 and 'j' (0x6A) in bits 8-15, giving 0x6A54. Each step reads the byte it peeked
        /// before and stops at the first non-regular byte.
        /// </summary>
        private PdfContentOperator ReadOperator()
        {
            this.operatorCode = this.PeekByte();
            this.ReadByte();
            int b = this.PeekByte();
            if (PdfCharInfo.IsNotRegular(b))
            {
                return (PdfContentOperator)this.operatorCode;
            }

            this.operatorCode |= b << 8;
            this.ReadByte();
            b = this.PeekByte();
            if (PdfCharInfo.IsNotRegular(b))
            {
                return (PdfContentOperator)this.operatorCode;
            }

            this.operatorCode |= b << 16;
            this.ReadByte();
            b = this.PeekByte();
            if (PdfCharInfo.IsNotRegular(b))
            {
                return (PdfContentOperator)this.operatorCode;
            }

            // A fourth regular byte means no packed code can hold the keyword, so the bytes
            // already read are turned back into text and the rest is appended below.
            this.textBuilder
                .Append((char)(this.operatorCode & 0xFF))
                .Append((char)((this.operatorCode >> 8) & 0xFF))
                .Append((char)(this.operatorCode >> 16))
                .Append((char)b);

            // Reads the byte peeked on the last pass, then peeks the next one, so the delimiter
            // that ends the keyword stays unread.
            while (true)
            {
                this.ReadByte();
                b = this.PeekByte();
                if (PdfCharInfo.IsNotRegular(b))
                {
                    break;
                }

                this.textBuilder.Append((char)b);
            }

            return (PdfContentOperator)UnknownOperatorCode;
        }

        private void ReadOperation(PdfContentOperator @operator)
        {
            // The inline image is read up to EI and added as the last operand before the BI
            // operation runs.
            if (@operator == PdfContentOperator.BI)
            {
                this.AddOperand(this.ReadInlineImage());
            }

            if (!PdfContentOperationInfoHelper.ExecuteReadOperation(this.context, @operator, this.operands))
            {
                // A positive value is a packed keyword of up to three bytes; the -1 case has its
                // text in textBuilder.
                if ((int)@operator > 0)
                {
                    this.ReadUnknownOperation((int)@operator);
                }
                else
                {
                    // true, false and null add an operand instead of ending an operation, so the
                    // pending operands are kept for the operator that follows.
                    int count = this.operands.Count;
                    this.ReadUnknownOperation();
                    if (this.operands.Count != count)
                    {
                        return;
                    }
                }
            }

            // Operands are dropped after every operator, handled or not, so none carries over to
            // the next one. The keywords true, false and null are operands, not operators.
            this.operands.Clear();
        }

        /// <summary>
        /// When all 33 slots are taken, the pending operands are reported as a missing-operator
        /// error and dropped, and the new value starts a fresh list.
        /// </summary>
        private void AddOperand(PdfBasicObject value)
        {
            if (this.operands.IsFull)
            {
                PdfContentOperationInfoHelper.ExecuteReadInvalidOperation(this.context, (PdfContentOperator)UnknownOperatorCode, this.operands, new PdfInvalidContentOperationInfo(PdfInvalidContentOperationCode.MissingOperator, "There are more operands than an operator can take in the PDF content stream.", -1), PdfInvalidContentOperationAction.ReportInvalid);
                this.operands.Clear();
            }

            this.operands.Add(value);
        }

        private PdfStream ReadInlineImage()
        {
            return this.ReadInlineImageData(this.ReadInlineImageDictionary());
        }

        /// <summary>
        /// Reads "/Key value" pairs until the "ID" keyword followed by whitespace; each bad
        /// character is passed to ReplaceNextCharacter along with the characters that would be
        /// valid there.
        /// </summary>
        private PdfDictionary ReadInlineImageDictionary()
        {
            PdfDictionary dictionary = PdfDictionary.Create();
            while (true)
            {
                this.SkipWhiteSpacesAndComments();

                switch (this.PeekByte())
                {
                    case EOF:
                        this.ReplaceNextCharacter("End-of-file was reached before inline image dictionary was read entirely.", this.PeekByte(), "I", 222);
                        break;

                    case (byte)'I':
                        this.ReadByte();
                        if (this.PeekByte() != 'D')
                        {
                            this.ReplaceNextCharacter("Missing 'D' character to end the reading of inline image dictionary (ID operator).", this.PeekByte(), "D", 222);
                        }

                        this.ReadByte();

                        if (!PdfCharInfo.IsWhiteSpace(this.PeekByte()))
                        {
                            this.ReplaceNextCharacter("Missing whitespace character to end the reading of inline image dictionary (ID operator).", this.PeekByte(), "\0\t\n\f\r ", 222);
                        }

                        // NOTE: PDF specification must not include the following whitespace.
                        // Notwithstanding, the patch is required to properly read inline image data; the whitespace is at most 2 bytes in case of '\r\n'.
                        if (this.ReadByte() is 0xD && this.Settings.isNotStrict && this.PeekByte() is 0xA)
                        {
                            this.ReadByte();
                        }

                        // Runs after the whole dictionary is read, so short color space names are
                        // expanded whatever order the entries came in.
                        NormalizeInlineImageDictionary(dictionary);

                        this.OnContainerObjectRead(dictionary);

                        return dictionary;

                    case (byte)'/':
                        PdfDictionaryEntry entry = this.ReadDictionaryEntry(dictionary);
                        // For example /W 10 is stored as /Width 10; if /Width is already present,
                        // the entry is added under /W.
                        if (inlineImageEntries.TryGetValue(entry.Key, out PdfName? correctEntry) && !dictionary.ContainsKey(correctEntry))
                        {
                            entry = new PdfDictionaryEntry(correctEntry, entry.Value);
                        }

                        dictionary.Add(entry);
                        break;

                    default:
                        this.ReplaceNextCharacter("Invalid character was detected while reading an inline image dictionary.", this.PeekByte(), "I\0\t\n\f\r %/", 222);
                        break;
                }
            }
        }

        /// <summary>
        /// Sets Type to XObject and Subtype to Image, then expands short color space names: /CS
        /// /RGB becomes /DeviceRGB, and in an array such as [/I /RGB 1 &lt;...&gt;] each short name
        /// is replaced, giving [/Indexed /DeviceRGB 1 &lt;...&gt;].
        /// </summary>
        private static void NormalizeInlineImageDictionary(PdfDictionary dictionary)
        {
            dictionary.SetTypeValue(PdfObjectType.XObject, true, PdfObjectType.XObject);
            dictionary.SetSubtypeValue(PdfObjectType.Image, true, false, PdfObjectType.Image);

            PdfBasicObject? colorSpaceEntry = dictionary[PdfImage.ColorSpaceEntryInfo];
            if (colorSpaceEntry is not null)
            {
                switch (colorSpaceEntry.ObjectType)
                {
                    case PdfBasicObjectType.Name:
                        if (inlineImageColorSpaces.TryGetValue((PdfName)colorSpaceEntry, out PdfName? colorSpace))
                        {
                            dictionary[PdfImage.ColorSpaceEntryInfo] = colorSpace;
                        }

                        break;

                    case PdfBasicObjectType.Array:
                        ((PdfArray)colorSpaceEntry).ReplaceAllDirect(val => val.ObjectType is PdfBasicObjectType.Name && inlineImageColorSpaces.TryGetValue((PdfName)val, out PdfName? colorSpace) ? colorSpace : val, true);
                        break;
                }
            }
        }

        /// <summary>
        /// Copies raw bytes into a buffer until an EI that either ends the input or is followed by
        /// whitespace and then 'Q'; any other EI is written back as data and scanning goes on.
        /// Trace for "AB\nEI\nQ": the buffer holds "AB\nEI\n", trimming 2 + 1 bytes leaves "AB\n",
        /// and the whitespace before EI is then dropped, leaving "AB".
        /// </summary>
        private PdfStream ReadInlineImageData(PdfDictionary dictionary)
        {
            PdfStream stream = PdfStream.Create(dictionary);
            using (var dataBuffer = new MemoryStream(4096))
            {
                while (true)
                {
                    if (this.PeekByte() is EOF)
                    {
                        this.ReplaceNextCharacter("End-of-file was reached before inline image dictionary was read entirely.", this.PeekByte(), "E", 222);
                    }

                    if (this.PeekByte() is (byte)'E')
                    {
                        this.ReadByte(); // NOTE: Skip 'E'.
                        if (this.PeekByte() is EOF)
                        {
                            this.ReplaceNextCharacter("End-of-file was reached before inline image dictionary was read entirely.", this.PeekByte(), "E", 222);
                        }

                        if (this.PeekByte() is (byte)'I')
                        {
                            this.ReadByte(); // NOTE: Skip 'I' operator.
                            if (this.PeekByte() is EOF)
                            {
                                break;
                            }

                            // 69 and 73 are 'E' and 'I'; this EI is not followed by whitespace and
                            // Q, so it belongs to the image data along with any whitespace after
                            // it.
                            dataBuffer.WriteByte(69);
                            dataBuffer.WriteByte(73);
                            int whiteSpaceCount = 0;
                            while (PdfCharInfo.IsWhiteSpace(this.PeekByte()))
                            {
                                dataBuffer.WriteByte((byte)this.ReadByte());
                                whiteSpaceCount++;
                            }

                            if (whiteSpaceCount > 0 && this.PeekByte() is (byte)'Q')
                            {
                                // NOTE: EI operator is followed by Q operator, therefore rollback last written bytes to end the inline image data.
                                dataBuffer.SetLength(dataBuffer.Length - 2 - whiteSpaceCount);
                                if (dataBuffer.Position > 0)
                                {
                                    // NOTE: EI operator is preceded by a whitespace, so rollback last byte in order to completely end the inline image data.
                                    dataBuffer.Position--;
                                    int lastByte = dataBuffer.ReadByte();
                                    if (PdfCharInfo.IsWhiteSpace(lastByte))
                                    {
                                        dataBuffer.SetLength(dataBuffer.Length - 1);

                                        // NOTE: PDF specification must not include the following whitespace.
                                        // Notwithstanding, the patch is required to properly split stream data from operands, in case of Q operator; at most 1 byte whitespace is ok.
                                        if (this.Settings.isNotStrict && lastByte is 0xA && dataBuffer.Position > 0)
                                        {
                                            dataBuffer.Position--;
                                            if (dataBuffer.ReadByte() is 0xD)
                                            {
                                                dataBuffer.SetLength(dataBuffer.Length - 1);
                                            }
                                        }
                                    }
                                }

                                break;
                            }

                            // The byte after the whitespace goes back through the loop, so an 'E'
                            // there is tested as the start of another EI.
                            continue;
                        }

                        // An 'E' not followed by 'I' is stored together with the byte after it.
                        dataBuffer.WriteByte(69);
                        dataBuffer.WriteByte((byte)this.ReadByte());
                    }
                    else
                    {
                        dataBuffer.WriteByte((byte)this.ReadByte());
                    }
                }

                // NOTE: Data must be done once everything is read in order to avoid external container to be in an inconsistent state.
                stream.data = new PdfStreamData(stream.Filter, stream.DecodeParms) { source = PdfStreamMemoryDataSource.FromArray(dataBuffer.ToArray()) };
            }

            this.OnContainerObjectRead(stream);

            return stream;
        }

        /// <summary>
        /// Handles keywords of four or more bytes: null, false and true become operands, and any
        /// other keyword is reported to the context as unknown.
        /// </summary>
        private void ReadUnknownOperation()
        {
            string keyword = this.textBuilder.ToStringAndReset();
            switch (keyword)
            {
                case "null":
                    this.AddOperand(PdfBasicObject.Null);
                    break;

                case "false":
                    this.AddOperand(PdfBoolean.False);
                    break;

                case "true":
                    this.AddOperand(PdfBoolean.True);
                    break;

                default:
                    this.UnknownOperation(keyword);
                    break;
            }
        }

        /// <summary>
        /// Unpacks a short code low byte first, so 0x6A54 gives back "Tj"; the loop ends when no
        /// nonzero bytes remain.
        /// </summary>
        private void ReadUnknownOperation(int code)
        {
            while (code > 0)
            {
                this.textBuilder.Append((char)(code & 0xFF));
                code >>= 8;
            }

            this.UnknownOperation(this.textBuilder.ToStringAndReset());
        }

        private void UnknownOperation(string keyword)
        {
            // The context gets a copy because ReadOperation clears the shared list right after
            // this call.
            this.context.UnknownOperation(keyword, this.operands.Clone());
        }

        private bool MoveToNextStream()
        {
            if (this.contentEnumerator.MoveNext())
            {
                this.SetReader(CreateStreamReader(new BytePrependedReadOnlyStream((byte)' ', this.contentEnumerator.Current.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded), false)));
                return true;
            }

            return false;
        }
        #endregion

        #region PdfReader

        /// <summary>
        /// While another stream remains, the end of the current one reads as a space, so a token at
        /// the boundary still ends and tokens from two streams never merge. Only at the real end
        /// are operands without an operator reported, and not while ReadOperator is partway through
        /// a keyword.
        /// </summary>
        protected override int PeekEOF()
        {
            if (this.MoveToNextStream())
            {
                this.breakStream = true;
                return ' ';
            }

            if (this.operands.Count > 0 && this.operatorCode == 0)
            {
                PdfContentOperationInfoHelper.ExecuteReadInvalidOperation(this.context, (PdfContentOperator)UnknownOperatorCode, this.operands, new PdfInvalidContentOperationInfo(PdfInvalidContentOperationCode.MissingOperator, "There are operands without the operator at the end of the PDF content stream.", -1), PdfInvalidContentOperationAction.ReportInvalid);
            }

            return base.PeekEOF();
        }

        /// <summary>
        /// Every comment the base reader parses is also passed on to the context.
        /// </summary>
        protected override string ReadComment()
        {
            string comment = base.ReadComment();
            this.context.Comment(comment);

            return comment;
        }

        /// <summary>
        /// The IsDisposed check keeps the context from being disposed twice, and the handlers are
        /// removed before the context is disposed, so the reader no longer answers its events.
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
        /// Reading an indirect object from content throws NotSupportedException.
        /// </summary>
        protected override PdfIndirectObject GetIndirectObject(PdfIndirectObjectIdentifier id)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// Stream objects are not read here; inline image data goes through ReadInlineImageData
        /// instead, and this override throws.
        /// </summary>
        protected override PdfStream ReadStream(PdfDictionary dictionary)
        {
            throw new NotSupportedException();
        }

        #endregion

        /// <summary>
        /// A reusable list on a fixed array of 33 slots; Count is the number of slots in use.
        /// </summary>
        private sealed class OperandList : PdfBasicContentOperandList
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private int count;

            public OperandList()
                : base(new PdfBasicObject[33])
            { }

            #region PdfBasicContentOperandList

            private protected override bool IsReadOnly => false;

            public override int Count => this.count;

            #endregion

            public bool IsFull => this.count >= this.items.Length;

            /// <summary>
            /// No bounds check here; AddOperand checks IsFull before each call.
            /// </summary>
            public void Add(PdfBasicObject value)
            {
                this.items[this.count] = value;
                this.count++;
            }

            /// <summary>
            /// Only resets the count, so older references stay in the array until later adds
            /// overwrite them.
            /// </summary>
            public void Clear()
            {
                this.count = 0;
            }
        }
    }
}
