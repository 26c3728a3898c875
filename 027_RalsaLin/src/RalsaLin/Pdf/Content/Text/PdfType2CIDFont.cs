/*
 * Represents a CIDFontType2 descendant font, whose glyphs come from a TrueType or OpenType
 * program. Its optional CIDToGIDMap entry is parsed once and cached. GetGlyphIndex uses that map
 * to turn a CID into a glyph index, and GetEmbeddedFontProgram finds the program data through the
 * descriptor.
 */
using RalsaLin.Pdf.Content.Text.FontPrograms;
using RalsaLin.Pdf.Objects;
using System.Diagnostics;

namespace RalsaLin.Pdf.Content.Text
{
    internal sealed class PdfType2CIDFont : PdfCIDFont
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CIDToGIDMapEntryInfo
            = new PdfDictionaryEntryInfo("CIDToGIDMap", PdfValueTypes.Name | PdfValueTypes.Stream, 278, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        internal static PdfType2CIDFont Create()
        {
            var font = new PdfType2CIDFont(PdfDictionary.Create());
            font.Initialize();
            return font;
        }

        static PdfType2CIDFont()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary(dictionary =>
                    new PdfType2CIDFont(dictionary)));
        }

        /// <summary>
        /// Defined also caches a null map, so an absent CIDToGIDMap entry is parsed only once.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfCIDToGIDMap> cidToGidMap;

        private PdfType2CIDFont(PdfDictionary dictionary) : base(dictionary)
        { }
        internal PdfType2CIDFont(PdfCIDSystemInfo characterCollection, PdfFontDescriptor fontDescriptor, PdfCIDFontWidths widths) : base(characterCollection, fontDescriptor, widths)
        { }

        internal override void Initialize()
        {
            base.Initialize();
            this.Subtype = PdfObjectType.CIDFontType2;
        }

        internal override PdfObjectType Subtype
        {
            get { return this.GetSubtypeValue(true, false, PdfObjectType.CIDFontType2); }
            set { this.SetSubtypeValue(value, true, false, PdfObjectType.CIDFontType2); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicObject CIDToGIDMapEntry => this.dictionary[CIDToGIDMapEntryInfo];
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfCIDToGIDMap CIDToGIDMap
        {
            get
            {
                if (!this.cidToGidMap.IsDefined)
                    this.cidToGidMap = (Defined<PdfCIDToGIDMap>)PdfCIDToGIDMap.FromNameOrStream(this.CIDToGIDMapEntry);
                return (PdfCIDToGIDMap)this.cidToGidMap;
            }
        }

        /// <summary>
        /// When there is no map, the CID itself is the glyph index.
        /// </summary>
        internal ushort GetGlyphIndex(int cid)
        {
            var cidToGidMap = this.CIDToGIDMap;
            // Without a map the CID is narrowed to ushort, so in an unchecked context 70000
            // becomes 4464 (70000 − 65536).
            return cidToGidMap != null ? cidToGidMap[cid] : (ushort)cid;
        }

        protected override PdfFontProgram GetEmbeddedFontProgram()
        {
            // FontFile2 takes precedence, and FontFile3 is used only when its subtype is OpenType.
            // Both are parsed as OpenType programs.
            var embeddedFontProgram = this.FontDescriptor.FontFile2;
            if (embeddedFontProgram != null)
                return new PdfOpenTypeFontProgram(embeddedFontProgram.ReadAll());

            embeddedFontProgram = this.FontDescriptor.FontFile3;
            if (embeddedFontProgram?.Subtype == PdfObjectType.OpenType)
                return new PdfOpenTypeFontProgram(embeddedFontProgram.ReadAll());

            return null;
        }
    }
}
