/*
 * Exposes the CCITT fax decode parameters of a stream filter as typed properties over its
 * DecodeParms dictionary, and decodes such data for reading only. Each getter returns a default
 * when its entry is absent, and each setter removes the entry when given that default, so the
 * dictionary holds only non-default values. Open resolves the row count, using the parent image's
 * Height when Rows is zero, and wraps the base stream in a ReadOnlyStream driven by a Decoder. The
 * Decoder stores the encoded bytes as the single raw strip of an in-memory TIFF and reads that
 * strip back decompressed. OptimizeDecodeParms applies the same default-removal rule to entries
 * already present in the dictionary.
 */
namespace RalsaLin.Office.Pdf.Filters
{
    #region Imports directives

    using RalsaLin.Office.IO;
    using RalsaLin.Office.Pdf.Content;
    using RalsaLin.Office.Pdf.Objects;
    using External.Tiff.Classic;
    using System;
    using System.Diagnostics;
    using System.IO;
    using System.Linq;

    #endregion // Imports directives.

    internal sealed class PdfCCITTFaxDecodeFilter : PdfFilter
    {
        #region Fields

        /// <summary>
        /// Descriptors for the decode-parameter entries; every property below reads DecodeParms and
        /// writes the editable dictionary through one of them.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo KEntryInfo = new PdfDictionaryEntryInfo("K", PdfValueTypes.Number, 38, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo EndOfLineEntryInfo = new PdfDictionaryEntryInfo("EndOfLine", PdfValueTypes.Boolean, 39, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo EncodedByteAlignEntryInfo = new PdfDictionaryEntryInfo("EncodedByteAlign", PdfValueTypes.Boolean, 39, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ColumnsEntryInfo = new PdfDictionaryEntryInfo("Columns", PdfValueTypes.Number, 39, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo RowsEntryInfo = new PdfDictionaryEntryInfo("Rows", PdfValueTypes.Number, 39, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo EndOfBlockEntryInfo = new PdfDictionaryEntryInfo("EndOfBlock", PdfValueTypes.Boolean, 39, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo BlackIs1EntryInfo = new PdfDictionaryEntryInfo("BlackIs1", PdfValueTypes.Boolean, 39, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo DamagedRowsBeforeErrorEntryInfo = new PdfDictionaryEntryInfo("DamagedRowsBeforeError", PdfValueTypes.Number, 39, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        #endregion // Fields

        #region PdfFilter implementation

        public override PdfFilterType FilterType => PdfFilterType.CCITTFaxDecode;

        internal PdfCCITTFaxDecodeFilter(PdfFilterCollection parent, int index) : base(parent, index) { }

        #endregion // PdfFilter implementation

        #region Entries

        /// <summary>
        /// Missing entry reads as 0 and setting 0 removes it; a negative value selects Group 4
        /// decoding, while any positive value makes the filter unreadable (see CanOpenRead).
        /// </summary>
        public int K
        {
            get
            {
                var result = DecodeParms.GetValue<PdfInteger>(KEntryInfo);
                return result == null ? 0 : result.Value;
            }
            set => GetEditableDecodeParms()[KEntryInfo] = value == 0 ? null : (PdfBasicObject)PdfInteger.Create(value);
        }

        /// <summary>
        /// Absent entry reads as false; the value is not passed to the Decoder, but
        /// DamagedRowsBeforeError's setter requires it to be true.
        /// </summary>
        public bool EndOfLine
        {
            get
            {
                var result = DecodeParms.GetValue<PdfBoolean>(EndOfLineEntryInfo);
                return result == null ? false : result.Value;
            }
            set => GetEditableDecodeParms()[EndOfLineEntryInfo] = (PdfBasicObject)PdfBoolean.CreateTrueOrNull(value);
        }

        public bool EncodedByteAlign
        {
            get
            {
                var result = DecodeParms.GetValue<PdfBoolean>(EncodedByteAlignEntryInfo);
                return result == null ? false : result.Value;
            }
            set => GetEditableDecodeParms()[EncodedByteAlignEntryInfo] = (PdfBasicObject)PdfBoolean.CreateTrueOrNull(value);
        }

        /// <summary>
        /// Absent entry reads as 1728; setting 1728 removes it while the getter still returns 1728,
        /// and zero or negative widths are rejected.
        /// </summary>
        public int Columns
        {
            get
            {
                var result = DecodeParms.GetValue<PdfInteger>(ColumnsEntryInfo);
                return result == null ? 1728 : result.Value;
            }
            set
            {
                if (value <= 0) throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentLessThan(1));
                GetEditableDecodeParms()[ColumnsEntryInfo] = value == 1728 ? null : (PdfBasicObject)PdfInteger.Create(value);
            }
        }

        /// <summary>
        /// Zero means the row count is not stored here; Open then falls back to the image Height.
        /// </summary>
        public int Rows
        {
            get
            {
                var result = DecodeParms.GetValue<PdfInteger>(RowsEntryInfo);
                return result == null ? 0 : result.Value;
            }
            set
            {
                if (value < 0) throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");
                GetEditableDecodeParms()[RowsEntryInfo] = value == 0 ? null : (PdfBasicObject)PdfInteger.Create(value);
            }
        }

        /// <summary>
        /// The only entry whose default is true: setting true removes it and setting false stores
        /// an explicit False.
        /// </summary>
        public bool EndOfBlock
        {
            get
            {
                var result = DecodeParms.GetValue<PdfBoolean>(EndOfBlockEntryInfo);
                return result == null ? true : result.Value;
            }
            set => GetEditableDecodeParms()[EndOfBlockEntryInfo] = value ? null : (PdfBasicObject)PdfBoolean.False;
        }

        public bool BlackIs1
        {
            get
            {
                var result = DecodeParms.GetValue<PdfBoolean>(BlackIs1EntryInfo);
                return result == null ? false : result.Value;
            }
            set => GetEditableDecodeParms()[BlackIs1EntryInfo] = (PdfBasicObject)PdfBoolean.CreateTrueOrNull(value);
        }

        /// <summary>
        /// The range check runs before the state check, so even setting 0 throws
        /// InvalidOperationException while EndOfLine is false or K is negative.
        /// </summary>
        public int DamagedRowsBeforeError
        {
            get
            {
                var result = DecodeParms.GetValue<PdfInteger>(DamagedRowsBeforeErrorEntryInfo);
                return result == null ? 0 : result.Value;
            }
            set
            {
                if (value < 0) throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");
                if (!EndOfLine || K < 0) throw new InvalidOperationException("EndOfLine entry is false or K entry is negative.");
                GetEditableDecodeParms()[DamagedRowsBeforeErrorEntryInfo] = value == 0 ? null : (PdfBasicObject)PdfInteger.Create(value);
            }
        }

        #endregion // Entries

        #region Methods

        /// <summary>
        /// The row count is resolved before the mode is examined, so every call expects either a
        /// positive Rows or an integer Height entry in the parent stream's dictionary.
        /// </summary>
        internal override Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream)
        {
            var rows = Rows;
            if (rows <= 0) rows = ((PdfInteger)parentStream.Dictionary[PdfImage.HeightEntryInfo]).Value;
            switch (mode)
            {
                // Only K, Columns, the resolved rows and BlackIs1 reach the Decoder, captured as
                // they are at this call.
                case PdfStreamDataMode.Read: if (CanOpenRead()) return new ReadOnlyStream(baseStream, new Decoder(K, Columns, rows, BlackIs1)); else throw CreateOpenNotSupportedException(mode);
                case PdfStreamDataMode.Write: throw CreateOpenNotSupportedException(mode);
                // Modes other than Read and Write yield null rather than an exception.
                default: return null;
            }
        }


        internal override bool CanOpen(PdfStreamDataMode mode) => mode == PdfStreamDataMode.Read && CanOpenRead();

        /// <summary>
        /// Returns true at once for a missing or empty dictionary; otherwise the editable
        /// dictionary starts null and is passed by reference to each removal, while the checks keep
        /// reading the original DecodeParms.
        /// </summary>
        internal override bool OptimizeDecodeParms()
        {
            var decodeParms = DecodeParms;
            if (decodeParms == null || decodeParms.Count == 0) return true;
            PdfDictionary editableDecodeParms = null;
            if (decodeParms.GetValue<PdfInteger>(KEntryInfo)?.Value == 0) GetEditableDecodeParms(ref editableDecodeParms)[KEntryInfo] = null;
            if (decodeParms.GetValue<PdfBoolean>(EndOfLineEntryInfo)?.Value == false) GetEditableDecodeParms(ref editableDecodeParms)[EndOfLineEntryInfo] = null;
            if (decodeParms.GetValue<PdfBoolean>(EncodedByteAlignEntryInfo)?.Value == false) GetEditableDecodeParms(ref editableDecodeParms)[EncodedByteAlignEntryInfo] = null;
            if (decodeParms.GetValue<PdfInteger>(ColumnsEntryInfo)?.Value == 1728) GetEditableDecodeParms(ref editableDecodeParms)[ColumnsEntryInfo] = null;
            if (decodeParms.GetValue<PdfInteger>(RowsEntryInfo)?.Value == 0) GetEditableDecodeParms(ref editableDecodeParms)[RowsEntryInfo] = null;
            // Removes EndOfBlock only when it is explicitly true, its default; an absent entry
            // yields false through the null fallback and is left alone.
            if (decodeParms.GetValue<PdfBoolean>(EndOfBlockEntryInfo)?.Value ?? false) GetEditableDecodeParms(ref editableDecodeParms)[EndOfBlockEntryInfo] = null;
            if (decodeParms.GetValue<PdfBoolean>(BlackIs1EntryInfo)?.Value == false) GetEditableDecodeParms(ref editableDecodeParms)[BlackIs1EntryInfo] = null;
            if (decodeParms.GetValue<PdfInteger>(DamagedRowsBeforeErrorEntryInfo)?.Value == 0) GetEditableDecodeParms(ref editableDecodeParms)[DamagedRowsBeforeErrorEntryInfo] = null;
            return base.OptimizeDecodeParms();
        }

        #endregion // Methods

        #region Internals

        /// <summary>
        /// Reading needs K &lt;= 0, i.e. pure Group 3 one-dimensional (K = 0) or Group 4 (K &lt; 0)
        /// data.
        /// </summary>
        private bool CanOpenRead() => K <= 0;

        #endregion // Internals

        #region NestedType: Decoder

        /* Leveraging existing TIFF filter implementation. */
        private sealed class Decoder : IDecoder
        {
            /// <summary>
            /// Parameters captured when Open runs; later property changes do not affect a decoder
            /// already created.
            /// </summary>
            private readonly int k;
            private readonly int columns;
            private readonly int rows;
            private readonly bool blackIs1;

            public Decoder(int k, int columns, int rows, bool blackIs1)
            {
                this.k = k;
                this.columns = columns;
                this.rows = rows;
                this.blackIs1 = blackIs1;
            }

            #region IDecoder implementation

            /// <summary>
            /// The whole input is buffered because the strip must be written in one call; the TIFF
            /// library then does the actual CCITT decompression on read.
            /// </summary>
            public void Decode(Stream inputStream, Stream outputStream)
            {
                var buf = inputStream.ToArray();
                using (var ms = new MemoryStream())
                {
                    // The raw strip write stores buf unchanged as strip 0, so the TIFF tags set
                    // above are what tell the reader how to decompress it.
                    using (Tiff tif0 = Tiff.ClientOpen("InMemory", "w", ms, new NonDisposableTiffStream()))
                    {
                        tif0.SetField(TiffTag.IMAGEWIDTH, columns);
                        tif0.SetField(TiffTag.IMAGELENGTH, rows);
                        tif0.SetField(TiffTag.COMPRESSION, k < 0 ? Compression.CCITTFAX4 : Compression.CCITTFAX3);
                        tif0.SetField(TiffTag.BITSPERSAMPLE, 1);
                        tif0.SetField(TiffTag.SAMPLESPERPIXEL, 1);
                        tif0.WriteRawStrip(0, buf, buf.Length);
                    }
                    // Rewinds the same MemoryStream so the reader parses the TIFF just written;
                    // this works because the no-op Close kept ms open when tif0 was disposed.
                    ms.Position = 0;
                    using (Tiff tif1 = Tiff.ClientOpen("InMemory", "r", ms, new NonDisposableTiffStream()))
                    {
                        // StripSize covers the whole 1-bit image, e.g. 1728 columns pack into 216
                        // bytes per row, so 100 rows give a 21600-byte buffer.
                        buf = new byte[tif1.StripSize()];
                        tif1.ReadEncodedStrip(0, buf, 0, buf.Length);
                        // When BlackIs1 is false every bit is flipped, e.g. 0xF0 becomes 0x0F,
                        // before the bytes are written out.
                        if (!blackIs1)
                            for (int i = 0; i < buf.Length; i++)
                                buf[i] = (byte)~buf[i];
                        outputStream.Write(buf, 0, buf.Length);
                    }
                }
            }

            #endregion // IDecoder implementation

            #region NestedType: NonDisposableTiffStream

            /// <summary>
            /// Its empty Close keeps the underlying MemoryStream usable after a Tiff object is
            /// disposed.
            /// </summary>
            private sealed class NonDisposableTiffStream : TiffStream
            {
                public override void Close(object clientData) { }
            }

            #endregion // NestedType: NonDisposableTiffStream
        }
        #endregion // NestedType: Decoder
    }
}
