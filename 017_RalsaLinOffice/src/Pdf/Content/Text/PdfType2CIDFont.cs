/*
 * Represents a CIDFontType2 descendant font. It adds the optional CIDToGIDMap, which is read
 * lazily and cached through Defined so that an absent map, cached as null, is not looked up again.
 * GetGlyphIndex uses the map to turn a CID into a glyph index and falls back to the CID itself
 * when there is no map. The embedded program comes from FontFile2, or from a FontFile3 whose
 * subtype is OpenType.
 */
using RalsaLin.Office.Pdf.Content.Text.Formatting;
using RalsaLin.Office.Pdf.Content.Text.FontPrograms;
using RalsaLin.Office.Pdf.Objects;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Content.Text
{
    internal sealed class PdfType2CIDFont : PdfCIDFont
    {
        /// <summary>
        /// The entry is optional and may be either a name or a stream.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CIDToGIDMapEntryInfo = new PdfDictionaryEntryInfo("CIDToGIDMap", PdfValueTypes.Name | PdfValueTypes.Stream, 278, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfCIDToGIDMap> cidToGidMap;

        internal static PdfType2CIDFont Create()
        {
            var cidFont = new PdfType2CIDFont(PdfDictionary.Create());
            cidFont.Initialize();
            return cidFont;
        }

        static PdfType2CIDFont()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfType2CIDFont(dictionary)));
        }

        private PdfType2CIDFont(PdfDictionary dictionary) : base(dictionary)
        {
        }

        internal PdfType2CIDFont(PdfCIDSystemInfo characterCollection,
            PdfFontDescriptor fontDescriptor,
            PdfCIDFontWidths widths
            ) : base(characterCollection, fontDescriptor, widths)
        {
        }

        internal override void Initialize()
        {
            base.Initialize();
            Subtype = PdfObjectType.CIDFontType2;
        }

        internal override PdfObjectType Subtype
        {
            get { return PdfObjectExtensions.GetSubtypeValue(this, true, false, PdfObjectType.CIDFontType2); }
            set { PdfObjectExtensions.SetSubtypeValue(this, value, true, false, PdfObjectType.CIDFontType2); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicObject CIDToGIDMapEntry => dictionary[CIDToGIDMapEntryInfo];

        /// <summary>
        /// Converted from the entry once. Defined records the result even when it is null, so later
        /// calls skip the conversion.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfCIDToGIDMap CIDToGIDMap => cidToGidMap.IsDefined ? (PdfCIDToGIDMap)cidToGidMap : (PdfCIDToGIDMap)(cidToGidMap = PdfCIDToGIDMap.FromNameOrStream(CIDToGIDMapEntry));

        /// <summary>
        /// Without a map this returns the CID itself as the glyph index.
        /// </summary>
        internal ushort GetGlyphIndex(int cid)
        {
            // The map is fetched through the cached property, so repeated lookups do not parse the
            // entry again. With a map, the glyph index comes from the map's indexer for that CID.
            var map = CIDToGIDMap;
            return map != null ? map[cid] : (ushort)cid;
        }

        protected override PdfFontProgram GetEmbeddedFontProgram()
        {
            // FontFile2 wins when both entries exist. A FontFile3 with any subtype other than
            // OpenType yields null.
            var fontFile = FontDescriptor.FontFile2;
            if (fontFile != null)
                return new PdfOpenTypeFontProgram(fontFile.ReadAll());

            fontFile = FontDescriptor.FontFile3;
            if (fontFile != null && fontFile.Subtype == PdfObjectType.OpenType)
                return new PdfOpenTypeFontProgram(fontFile.ReadAll());

            return null;
        }
    }
}
