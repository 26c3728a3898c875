using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.IO;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf.Content.Text
{
    // PDF 1.7 [9.10.3] Mapping Character Codes to Unicode Values
    internal sealed class PdfEmbeddedCMap : PdfObject
    {
    #region Entries

        /// <summary>
        /// (Required) The name of the CMap.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo CMapNameEntryInfo = new PdfDictionaryEntryInfo("CMapName", PdfValueTypes.Name, 285, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        /// <summary>
        /// (Required) A dictionary containing entries that determine the character collection of
        /// the CMap.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo CIDSystemInfoEntryInfo = new PdfDictionaryEntryInfo("CIDSystemInfo", PdfValueTypes.Dictionary, 285, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        /// <summary>
        /// (Optional) A number that specifies the writing mode for the characters that use
        /// this CMap.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo WModeEntryInfo = new PdfDictionaryEntryInfo("WMode", PdfValueTypes.Number, 285, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        /// <summary>
        /// (Optional) A name or a stream containing a CMap file that shall be used as the base for this CMap.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo UseCMapEntryInfo = new PdfDictionaryEntryInfo("UseCMap", PdfValueTypes.Name | PdfValueTypes.Stream, 285, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
    #endregion

        #region Fields

        /// <summary>
        /// The CMap stream's dictionary; the stream itself is reached through its parent.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;
        /// <summary>
        /// Holds either the encoding CMap or the ToUnicode CMap, whichever property is read first.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfCMap cMap;
        /// <summary>
        /// Defined lets a null base be cached as resolved, so the UseCMap entry is looked up once.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfCMap> useCMap;

        #endregion

        #region Constructors

        /// <summary>
        /// Registers the factory so dictionaries get this type when an attached object is
        /// requested.
        /// </summary>
        static PdfEmbeddedCMap() => PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary((dictionary) => new PdfEmbeddedCMap(dictionary)));

        /// <summary>
        /// Binds the wrapper to the dictionary both ways, so later lookups return this same
        /// instance.
        /// </summary>
        private PdfEmbeddedCMap(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            this.dictionary.AttachedObject = this;
        }

        internal static PdfEmbeddedCMap Create()
        {
            // The new object is backed by a fresh stream so Save has somewhere to write.
            var embeddedCMap = new PdfEmbeddedCMap(PdfStream.Create().Dictionary);
            embeddedCMap.Initialize();
            return embeddedCMap;
        }

        /// <summary>
        /// The CMap is set directly and the base is marked resolved as null, so nothing is read
        /// back from the empty stream.
        /// </summary>
        internal static PdfEmbeddedCMap Create(PdfToUnicodeCMap toUnicode) => new PdfEmbeddedCMap(PdfStream.Create().Dictionary)
        {
            cMap = toUnicode,
            useCMap = (PdfCMap)null,
        };

        #endregion

        #region Methods

        internal override void Initialize() => this.Type = PdfObjectType.CMap;

        /// <summary>
        /// Only a ToUnicode CMap is serialised; otherwise the stream is rewritten empty.
        /// </summary>
        internal void Save()
        {
            using (var stream = new MemoryStream())
            {
                if (this.cMap is PdfToUnicodeCMap toUnicode)
                {
                    using (var toUnicodeCMapStreamWriter = new Text.IO.PdfToUnicodeCMapWriter(stream))
                        toUnicodeCMapStreamWriter.Write(toUnicode);
                }

                var embeddedCMapStream = this.dictionary.ParentStream;
                // Content over 256 bytes gets FlateDecode, but only when no filter is already set,
                // so existing filters are kept.
                if (stream.Length > 256 && embeddedCMapStream.Filters.Count == 0)
                    embeddedCMapStream.Filters.AddFilter(Filters.PdfFilterType.FlateDecode);
                // The buffer is rewound after writing so copying starts from its first byte.
                stream.Position = 0;
                using (var embeddedCMapStreamStream = embeddedCMapStream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
                    StreamExtensions.CopyTo(stream, embeddedCMapStreamStream);
                // Clearing the cached decoded length forces it to be taken from the new data.
                embeddedCMapStream.DecodedLength = null;
            }
        }

        #endregion

        #region Properties

        internal override PdfBasicCollection Source => this.dictionary;

        internal override PdfDictionary Dictionary => this.dictionary;

        /// <summary>
        /// Gets or sets the type of this <see cref="PdfObject"/>.
        /// </summary>
        /// <value>The type of this <see cref="PdfObject"/>.</value>
        /// <exception cref="ArgumentNullException">The underlying dictionary does not have the type entry.</exception>
        /// <exception cref="ArgumentException">The type entry value is not a name.</exception>
        /// <exception cref="InvalidOperationException">The inheritable value cannot be determined.</exception>
        /// <exception cref="InvalidCastException">The found type entry value and the expectedType are different.</exception>
        /// <exception cref="NotSupportedException">This PDF object is not attached to any PDF object.</exception>
        internal sealed override PdfObjectType Type
        {
            // The CMap type is required and checked against the expected value.
            get => this.GetTypeValue(true, PdfObjectType.CMap);
            set => this.SetTypeValue(value, true, PdfObjectType.CMap);
        }

        /// <summary>
        /// Gets or sets the name of the CMap.
        /// </summary>
        /// <remarks>
        /// <para>The name of the CMap.
        /// <c>CMapName</c> matches the charset tables in the Compact Font Format (CFF) font program.</para>
        /// </remarks>
        /// <exception cref="NotSupportedException"><see cref="PdfEmbeddedCMap.CMapName"/> is not set,
        /// and this <see cref="PdfEmbeddedCMap"/> is not attached to any PDF object.</exception>
        public PdfEncodingCMapName CMapName
        {
            // A missing name yields a name wrapping null, not an exception from this getter.
            get => new PdfEncodingCMapName(this.dictionary.GetValue<PdfName>(CMapNameEntryInfo));
            internal set => this.dictionary[CMapNameEntryInfo] = value.ValueOrNull;
        }

        /// <summary>
        /// Gets or sets the collection of the character.
        /// </summary>
        /// <remarks>
        /// <para>The character collection of the character.</para>
        /// </remarks>
        /// <exception cref="ArgumentNullException">The underlying dictionary does not have <c>CIDSystemInfo</c> entry.</exception>
        /// <exception cref="ArgumentException"><c>CIDSystemInfo</c> dictionary is not a valid CID System Info dictionary.</exception>
        /// <exception cref="NotSupportedException"><see cref="PdfEmbeddedCMap.CIDSystemInfo"/> is not set,
        /// and this <see cref="PdfEmbeddedCMap"/> is not attached to any PDF object.</exception>
        public PdfCIDSystemInfo CIDSystemInfo
        {
            // Each read returns the object attached to the stored dictionary, creating it if
            // needed.
            get => this.dictionary.GetValue<PdfDictionary>(CIDSystemInfoEntryInfo).GetOrCreateAttachedObject<PdfCIDSystemInfo>();
            internal set => this.dictionary[CIDSystemInfoEntryInfo] = value?.Dictionary.AsSettable(false);
        }

        public Int32 WMode
        {
            // An absent WMode means horizontal writing mode, 0.
            get => this.dictionary.GetValue<PdfInteger>(WModeEntryInfo)?.Value ?? 0;
            // Zero is stored by removing the entry, since absence already reads as 0.
            internal set => this.dictionary[WModeEntryInfo] = value != 0 ? PdfInteger.Create(value) : null;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicObject UseCMapEntry => this.dictionary[UseCMapEntryInfo];

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfCMap EncodingCMap
        {
            get
            {
                // Parsed once on first use; the cached object is shared with ToUnicodeCMap.
                if (this.cMap is null)
                {
                    var encodingCMap = PdfEncodingCMaps.ReadEmbeddedCMap(this.dictionary.ParentStream, this.FileObjects);
                    this.cMap = encodingCMap;
                }
                return this.cMap;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfCMap ToUnicodeCMap
        {
            get
            {
                // If EncodingCMap was read first, this returns that same object rather than a
                // ToUnicode CMap.
                if (this.cMap is null)
                    this.cMap = PdfToUnicodeCMaps.ReadEmbeddedCMap(this.dictionary.ParentStream, this.FileObjects);
                return this.cMap;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfCMap UseEncodingCMap
        {
            get
            {
                // The first of UseEncodingCMap and UseToUnicodeCMap to run decides the cached base
                // for both.
                if (!this.useCMap.IsDefined)
                    this.useCMap = (PdfCMap)PdfEncodingCMaps.FromNameOrStream(this.UseCMapEntry);
                return (PdfCMap)this.useCMap;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfCMap UseToUnicodeCMap
        {
            get
            {
                // A name entry fails the stream cast; an absent entry gives null through the
                // null-conditional.
                if (!this.useCMap.IsDefined)
                    this.useCMap = ((PdfStream)this.UseCMapEntry)?.Dictionary.GetOrCreateAttachedObject<PdfEmbeddedCMap>().ToUnicodeCMap;
                return (PdfCMap)this.useCMap;
            }
        }

        #endregion
    }
}
