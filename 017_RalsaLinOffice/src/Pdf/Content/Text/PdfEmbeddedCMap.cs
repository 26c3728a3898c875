/*
 * Wraps the dictionary of an embedded CMap stream. It exposes CMapName, CIDSystemInfo, WMode and
 * the UseCMap base entry. On reading, EncodingCMap or ToUnicodeCMap parses the stream data on
 * first access and caches the result in the shared cMap field. UseEncodingCMap or UseToUnicodeCMap
 * resolves the UseCMap entry once and caches it in useCMap. On writing, Create(PdfToUnicodeCMap)
 * preloads cMap, and Save serializes it into the stream data. The static constructor registers a
 * factory, so a stream dictionary can be turned into this wrapper on demand.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Pdf.Filters;
using RalsaLin.Office.Pdf.IO;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Resources;
using RalsaLin.Office.Pdf.Text.Layout;
using RalsaLin.Office.Text;
using RalsaLin.Office.Text.Unicode;
using RalsaLin.Office.Globalization;
using RalsaLin.Office.Globalization.Cldr;
using RalsaLin.Office.Logging;
using RalsaLin.Office.Pdf.Content.Text.IO;
using RalsaLin.Office.Pdf.Properties;

namespace RalsaLin.Office.Pdf.Content.Text
{
    /// <summary>
    ///     Represents an embedded character encoding map (CMap) dictionary.
    /// </summary>
    internal sealed class PdfEmbeddedCMap : PdfObject
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo CMapNameEntryInfo = new PdfDictionaryEntryInfo("CMapName", Objects.PdfValueTypes.Name, 285, PdfVersion.PDF_1_0, PdfValueOptions.Required);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo CIDSystemInfoEntryInfo = new PdfDictionaryEntryInfo("CIDSystemInfo", Objects.PdfValueTypes.Dictionary, 285, PdfVersion.PDF_1_0, PdfValueOptions.Required);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo WModeEntryInfo = new PdfDictionaryEntryInfo("WMode", Objects.PdfValueTypes.Number, 285, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo UseCMapEntryInfo = new PdfDictionaryEntryInfo("UseCMap", Objects.PdfValueTypes.Name | Objects.PdfValueTypes.Stream, 285, PdfVersion.PDF_1_0, PdfValueOptions.Optional);


        /// <summary>
        /// The dictionary of the CMap stream; Save and the readers reach the data through its
        /// ParentStream.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;
        /// <summary>
        /// The parsed or assigned CMap. Whichever of EncodingCMap, ToUnicodeCMap or
        /// Create(toUnicode) fills it first decides the cached object.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfCMap cMap;
        /// <summary>
        /// The cached base CMap from UseCMap; it is only resolved while IsDefined is false.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfCMap> useCMap;


        internal sealed override PdfBasicCollection Source
        {
            get { return dictionary; }
        }

        internal sealed override PdfDictionary Dictionary
        {
            get { return dictionary; }
        }

        internal static PdfEmbeddedCMap Create()
        {
            // Creates a fresh stream and wraps its dictionary, and Initialize then sets the Type
            // entry to CMap.
            var result = new PdfEmbeddedCMap(PdfStream.Create().Dictionary);
            result.Initialize();
            return result;
        }

        internal static PdfEmbeddedCMap Create(PdfToUnicodeCMap toUnicode)
        {
            // Presets cMap to the given ToUnicode map, so Save has data to write. It also gives
            // useCMap a null PdfCMap through Defined's conversion.
            return new PdfEmbeddedCMap(PdfStream.Create().Dictionary) { cMap = toUnicode, useCMap = (PdfCMap)null };
        }

        internal void Save()
        {
            // The CMap is first serialized into memory, so that its size is known before a filter
            // is chosen. If cMap is not a PdfToUnicodeCMap, the memory stream stays empty and the
            // stream gets empty data.
            using (MemoryStream streamToUnicode = new MemoryStream())
            {
                var toUnicode = cMap as PdfToUnicodeCMap;
                if (toUnicode != null)
                {
                    using (var writer = new PdfToUnicodeCMapWriter(streamToUnicode))
                    {
                        writer.Write(toUnicode);
                    }
                }
                var stream = dictionary.ParentStream;
                // Flate compression is added only when the serialized data is longer than 256
                // bytes and the stream has no filters yet. The filter is added before the stream
                // is opened for writing.
                if (streamToUnicode.Length > 256 && stream.Filters.Count == 0)
                {
                    stream.Filters.AddFilter(PdfFilterType.FlateDecode);
                }
                // The writer left the position at the end, so it is rewound before copying.
                streamToUnicode.Position = 0;
                using (var streamCMapData = stream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
                {
                    RalsaLin.Office.IO.StreamExtensions.CopyTo(streamToUnicode, streamCMapData);
                }
                // Clears the recorded decoded length, because the stream data was just replaced.
                stream.DecodedLength = null;
            }
        }

        static PdfEmbeddedCMap()
        {
            // Lets GetOrCreateAttachedObject<PdfEmbeddedCMap> wrap a stream dictionary, as
            // UseToUnicodeCMap does for a UseCMap stream.
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary(dictionary => new PdfEmbeddedCMap(dictionary))
                    );
        }

        private PdfEmbeddedCMap(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            this.dictionary.AttachedObject = this;
        }

        internal override void Initialize()
        {
            Type = PdfObjectType.CMap;
        }

        internal sealed override PdfObjectType Type
        {
            get { return this.GetTypeValue(true, PdfObjectType.CMap); }
            set { this.SetTypeValue(value, true, PdfObjectType.CMap); }
        }
        public PdfEncodingCMapName CMapName
        {
            get { return new PdfEncodingCMapName(dictionary.GetValue<PdfName>(CMapNameEntryInfo)); }
            internal set { dictionary[CMapNameEntryInfo] = value.ValueOrNull; }
        }
        
        public PdfCIDSystemInfo CIDSystemInfo
        {
            // Returns the wrapper already attached to the CIDSystemInfo dictionary, or creates one
            // through its registered factory.
            get { return dictionary.GetValue<PdfDictionary>(CIDSystemInfoEntryInfo).GetOrCreateAttachedObject<PdfCIDSystemInfo>(); }
            internal set { dictionary[CIDSystemInfoEntryInfo] = (value != null) ? value.Dictionary.AsSettable() : null; }
        }
        public int WMode
        {
            // An absent WMode reads as 0. The setter stores null for 0 rather than an integer, so
            // the entry only carries values other than 0.
            get { return dictionary.GetValue<PdfInteger>(WModeEntryInfo)?.Value ?? 0; }
            internal set
            {
                dictionary[WModeEntryInfo] = (value != 0) ?
                    PdfInteger.Create(value) :
                    null;
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicObject UseCMapEntry
        {
            get { return dictionary[UseCMapEntryInfo]; }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfCMap EncodingCMap
        {
            get
            {
                // The stream is parsed as an encoding CMap only on the first access and then
                // served from cMap. FileObjects is passed along to the reader.
                if (cMap == null)
                {
                    var result = PdfEncodingCMaps.ReadEmbeddedCMap(dictionary.ParentStream, FileObjects);
                    cMap = result;
                    return result;
                }
                return cMap;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfCMap ToUnicodeCMap
        {
            get
            {
                // Parses the same stream as a ToUnicode CMap, but only when cMap is still empty. A
                // CMap already cached by EncodingCMap or Create is returned as it is.
                if (cMap == null)
                {
                    return cMap = PdfToUnicodeCMaps.ReadEmbeddedCMap(dictionary.ParentStream, FileObjects);
                }
                return cMap;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfCMap UseEncodingCMap
        {
            get
            {
                if (!useCMap.IsDefined)
                {
                    // PdfEncodingCMaps.FromNameOrStream resolves the UseCMap name or stream. The
                    // result is stored, so later calls skip the lookup.
                    useCMap = PdfEncodingCMaps.FromNameOrStream(UseCMapEntry);
                }
                return (PdfCMap)useCMap;
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfCMap UseToUnicodeCMap
        {
            get
            {
                if (!useCMap.IsDefined)
                {
                    // Treats the UseCMap entry as a stream, gets its attached PdfEmbeddedCMap and
                    // takes that object's ToUnicodeCMap. A missing entry yields null.
                    useCMap = ((PdfStream)UseCMapEntry)?.Dictionary.GetOrCreateAttachedObject<PdfEmbeddedCMap>().ToUnicodeCMap;
                }
                return (PdfCMap)useCMap;
            }
        }
    }
}
