/*
 * Serializes a PDF file's top-level parts to a stream: the header, indirect objects,
 * cross-reference table sections, the trailer and the footer, each recording or returning the byte
 * offset where it starts. WriteIndirectObject sets the current object id for the span of one
 * object, so that WriteStream and EncryptString, which run while that object's value is written,
 * pass the id to the security handler. Data is encrypted only while a handler is set and the
 * doNotEncrypt flag is false. SetDoNotEncrypt and SetPosition return disposable resetters that put
 * back the previous flag or position, for use in using blocks.
 */
using System.Diagnostics;
using System.IO;
using RalsaLin.Binary;
using RalsaLin.IO;

namespace RalsaLin.Pdf.Objects.IO.Serialization
{
    internal class PdfFileWriter : PdfObjectStoreWriter
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool doNotEncrypt;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfIndirectObjectIdentifier currentObjectId;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private IPdfSecurityHandler securityHandler;

        internal PdfFileWriter(Stream stream, PdfFileWriterSettings settings)
            : base(new SeekableByteStreamWriter(stream, true), settings)
        {
        }

        /// <summary>
        /// The cast holds because the only constructor accepts PdfFileWriterSettings and passes it
        /// to the base.
        /// </summary>
        public new PdfFileWriterSettings Settings
        {
            get { return (PdfFileWriterSettings)base.Settings; }
        }
        /// <summary>
        /// The resetter captures the position before the move, so disposing it returns the writer
        /// to where it was.
        /// </summary>
        internal PositionResetter SetPosition(long value)
        {
            PositionResetter tempResetter = new PositionResetter(this);
            this.SetWriterPosition(value);
            return tempResetter;
        }
        internal DoNotEncryptResetter SetDoNotEncrypt(bool value)
        {
            DoNotEncryptResetter tempResetter = new DoNotEncryptResetter(this);
            this.doNotEncrypt = value;
            return tempResetter;
        }
        internal void SetSecurityHandler(IPdfSecurityHandler securityHandler)
        {
            this.securityHandler = securityHandler;
        }

        /// <summary>
        /// Writes the dictionary followed by the stream bytes. Length is first set to the encoded
        /// size and changed to the transformed size if encryption alters it. After the dictionary
        /// is written, Length is put back, so the in-memory dictionary keeps the unencrypted size.
        /// For example, 100 encoded bytes that the handler turns into 116 are written under Length
        /// 116, after which the dictionary holds 100 again.
        /// </summary>
        protected override void WriteStream(PdfStream value)
        {
            this.OnContainerObjectWriting(value);

            PdfDictionary dictionary = value.Dictionary;
            ByteArraySegment data = value.Encode();
            int dataLength = data.Count;

            // Length is assigned inside a temporary-transparent scope; the finally block ends that
            // scope even if the assignment throws.
            PdfBasicContainer.NonTransparentResetter tempResetter = dictionary.SetTemporaryTransparent();
            try
            {
                dictionary[PdfStream.LengthEntryInfo.Key] = PdfInteger.Create(dataLength);
            }
            finally
            {
                tempResetter.Dispose();
            }

            bool dataEncrypted = false;

            // Stream data is transformed only when encryption isn't suppressed and a handler
            // exists; a false return from Transform leaves the encoded bytes as they are.
            if ((this.doNotEncrypt == false) && (this.securityHandler != null))
            {
                byte[] newArray;
                int newOffset;
                int newCount;
                if (this.securityHandler.Transform(PdfStreamDataMode.Write, this.currentObjectId, data.Array, data.Offset, data.Count, value, out newArray, out newOffset, out newCount))
                {
                    dataEncrypted = true;

                    if (newCount != dataLength)
                    {
                        tempResetter = dictionary.SetTemporaryTransparent();
                        try
                        {
                            dictionary[PdfStream.LengthEntryInfo.Key] = PdfInteger.Create(newCount);
                        }
                        finally
                        {
                            tempResetter.Dispose();
                        }
                    }

                    // Writing a dictionary that holds direct strings calls Transform again through
                    // EncryptString before these bytes are emitted, so the result is first copied
                    // into its own array. Without such strings, the returned buffer is referenced
                    // in place.
                    if (dictionary.ContainsDirectStringDescendant())
                    {
                        byte[] array = new byte[newCount];
                        System.Buffer.BlockCopy(newArray, newOffset, array, 0, newCount);
                        data = new ByteArraySegment(array);
                    }
                    else
                        data = new ByteArraySegment(newOffset, newOffset + newCount, newArray);
                }
            }

            // Decoding applies only to unencrypted data whose filter list reports it can be
            // decoded.
            if ((this.Settings.DecodeStreams == true) && (value.Filters.Count > 0) && (value.Filters.CanDecode == true) && (dataEncrypted == false))
            {
                data = value.Decode();

                // A clone is edited so the stream's own dictionary keeps its Filter and
                // DecodeParms entries, while the written copy drops them and carries the decoded
                // length.
                dictionary = dictionary.Clone(true);
                dictionary.Remove(PdfStream.FilterEntryInfo.Key);
                dictionary.Remove(PdfStream.DecodeParmsEntryInfo.Key);
                dictionary[PdfStream.LengthEntryInfo.Key] = PdfInteger.Create(data.Count);
            }

            this.WriteDictionary(dictionary);

            // Restores the pre-encryption length, since the file copy of the dictionary already
            // holds the transformed one.
            if ((dataEncrypted == true) && (data.Count != dataLength))
            {
                tempResetter = dictionary.SetTemporaryTransparent();
                try
                {
                    dictionary[PdfStream.LengthEntryInfo.Key] = PdfInteger.Create(dataLength);
                }
                finally
                {
                    tempResetter.Dispose();
                }
            }

            this.WriteKeyword("stream");
            this.WriteEndOfLineNoCr();
            // The bytes go straight to the base stream and bypass the writer's position tracking,
            // so the next line resynchronizes it. The returned resetter is discarded because the
            // new position must stay.
            this.BaseStream.Write(data.Array, data.Offset, data.Count);
            this.SetPosition(this.BaseStream.Position);
            this.WriteEndOfLine();
            this.WriteKeyword("endstream");
        }
        /// <summary>
        /// Returns the input unchanged when encryption is suppressed, when no handler is set, or
        /// when Transform declines. The handler receives the current object id and a null stream.
        /// </summary>
        protected override ByteArraySegment EncryptString(ByteArraySegment value)
        {
            if (this.doNotEncrypt == true)
                return value;

            if (this.securityHandler != null)
            {
                byte[] newArray;
                int newOffset;
                int newCount;
                if (this.securityHandler.Transform(PdfStreamDataMode.Write, this.currentObjectId, value.Array, value.Offset, value.Count, null, out newArray, out newOffset, out newCount))
                    return new ByteArraySegment(newOffset, newOffset + newCount, newArray);
                else
                    return value;
            }
            else
                return value;
        }
        /// <summary>
        /// Returns the byte offset where the object begins, taken after any pending line end has
        /// been written.
        /// </summary>
        internal long WriteIndirectObject(PdfIndirectObject obj)
        {
            this.WriteEndOfLineIfNeeded();

            long position = this.Position;

            this.OnContainerObjectWriting(obj);

            // Strings and streams inside the value are transformed with this id; it is cleared
            // once endobj is written.
            this.currentObjectId = obj.Id;

            this.WriteIndirectObjectId(obj.Id);
            this.WriteIndirectObjectValue(obj);
            this.WriteNewLineKeyword("endobj");

            this.currentObjectId = PdfIndirectObjectIdentifier.Undefined;

            return position;
        }
        private void WriteIndirectObjectId(PdfIndirectObjectIdentifier id)
        {
            this.WriteInt32(id.ObjectNumber);
            this.WriteInt32(id.GenerationNumber);
            this.WriteKeyword("obj");
            this.WriteEndOfLineIfNeeded();
        }
        /// <summary>
        /// Returns the offset of the xref keyword, taken after any pending line end.
        /// </summary>
        internal long WriteCrossReferenceTableSection(PdfCrossReferenceSection value)
        {
            this.WriteEndOfLineIfNeeded();

            long position = this.Position;

            this.WriteKeyword("xref");
            this.WriteEndOfLine();

            foreach (PdfCrossReferenceSubsection subsection in value)
            {
                this.WriteCrossReferenceTableSubsection(subsection);
            }

            return position;
        }
        private void WriteCrossReferenceTableSubsection(PdfCrossReferenceSubsection value)
        {
            this.WriteInt32(value.FirstObjectNumber);
            this.WriteSpace();
            this.WriteInt32(value.Count);
            this.WriteEndOfLine();

            // Records the offset of the first entry line, which follows the subsection's header
            // line.
            value.FirstEntryPosition = this.Position;

            for (int i = 0, l = value.Count; i < l; i++)
            {
                this.WriteCrossReferenceTableEntry(value[i]);
            }
        }
        private void WriteCrossReferenceTableEntry(PdfCrossReferenceEntry value)
        {
            // The D10 and D5 formats zero-pad, so offset 1234 with generation 0, in use, writes
            // 0000001234 00000 n. An entry of any other type gets no letter.
            this.WriteInt64(value.ByteOffsetOrObjectNumber, "D10");
            this.WriteSpace();
            this.WriteInt32(value.GenerationNumberOrObjectIndex, "D5");
            this.WriteSpace();

            switch (value.EntryType)
            {
                case PdfCrossReferenceEntryType.Free: this.WriteByte((byte)'f'); break;
                case PdfCrossReferenceEntryType.Table: this.WriteByte((byte)'n'); break;
            }

            this.WriteEndOfLine2();
        }
        internal void WriteFileTrailer(PdfDictionary trailer)
        {
            this.WriteNewLineKeyword("trailer");
            this.WriteEndOfLine();
            this.WriteDictionary(trailer);
        }
        internal void WriteFileHeader(PdfFileHeader header)
        {
            // Position and Length come from the writer's offsets before and after, so Length
            // counts the version comment plus the optional binary-characters comment.
            header.Position = this.Position;
            this.WriteComment(header.Value);
            if (string.IsNullOrEmpty(header.BinaryCharacters) == false)
                this.WriteComment(header.BinaryCharacters);
            header.Length = this.Position - header.Position;
        }
        internal void WriteFileFooter(long xref)
        {
            // The startxref part is written only for a positive offset; zero or a negative value
            // yields only a line end and the end-of-file comment.
            if (xref > 0)
            {
                this.WriteNewLineKeyword("startxref");
                this.WriteEndOfLine();
                this.WriteInt64(xref);
            }

            this.WriteEndOfLine();
            this.WriteComment("%EOF");
        }

        /// <summary>
        /// Captures the writer position on construction and restores it on Dispose.
        /// </summary>
        internal struct PositionResetter : System.IDisposable
        {
            private readonly PdfFileWriter writer;
            private readonly long oldPosition;

            public PositionResetter(PdfFileWriter writer)
            {
                this.writer = writer;
                this.oldPosition = writer.Position;
            }
            public void Dispose()
            {
                this.writer.SetWriterPosition(this.oldPosition);
            }
        }
        /// <summary>
        /// Same save-and-restore pattern for the doNotEncrypt flag, so nested scopes each put back
        /// the value they found.
        /// </summary>
        internal struct DoNotEncryptResetter : System.IDisposable
        {
            private readonly PdfFileWriter writer;
            private readonly bool oldDoNotEncrypt;

            public DoNotEncryptResetter(PdfFileWriter writer)
            {
                this.writer = writer;
                this.oldDoNotEncrypt = writer.doNotEncrypt;
            }
            public void Dispose()
            {
                this.writer.doNotEncrypt = this.oldDoNotEncrypt;
            }
        }
    }
}
