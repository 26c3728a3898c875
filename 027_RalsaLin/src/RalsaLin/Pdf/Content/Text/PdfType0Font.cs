/*
 * Models a Type 0 composite font, which pairs an encoding CMap with one descendant CID font. When
 * an existing dictionary is read, the encoding CMap, the descendant font and a fallback ToUnicode
 * map are each built on first access and cached in fields. The font descriptor and embedded
 * program are taken from the descendant. The internal constructor instead fills those fields up
 * front and writes the matching Encoding, BaseFont, DescendantFonts and ToUnicode entries.
 */
using RalsaLin.Pdf.Content.Text.Formatting;
using RalsaLin.Pdf.Content.Text.FontPrograms;
using RalsaLin.Pdf.Objects;
using System.Diagnostics;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf.Content.Text
{
    internal sealed class PdfType0Font : PdfBasicFont
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo EncodingEntryInfo
            = new PdfDictionaryEntryInfo("Encoding", PdfValueTypes.Name | PdfValueTypes.Stream, 288, PdfVersion.PDF_1_0, PdfValueOptions.Required);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo DescendantFontsEntryInfo
            = new PdfDictionaryEntryInfo("DescendantFonts", PdfValueTypes.Array, 288, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        internal static PdfType0Font Create()
        {
            var font = new PdfType0Font(PdfDictionary.Create());
            font.Initialize();
            return font;
        }

        static PdfType0Font()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary(dictionary =>
                    new PdfType0Font(dictionary)));
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfEncodingCMap encoding;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfCIDFont descendantFont;
        /// <summary>
        /// Defined tells "not computed yet" apart from "computed and null", so a failed lookup is
        /// cached rather than retried.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfToUnicodeCMap> encodingToUnicode;

        private PdfType0Font(PdfDictionary dictionary) : base(dictionary)
        { }
        internal PdfType0Font(PdfBasicFontFace basicFontFace, PdfToUnicodeCMap toUnicode, PdfName cMapEncodingName, PdfCIDFont descendantFont) : base(basicFontFace, toUnicode)
        {
            // In memory a new font always uses the horizontal identity encoding CMap, whatever
            // name is passed as cMapEncodingName for the Encoding entry.
            this.encoding = PdfIdentityEncodingCMap.Horizontal;
            this.descendantFont = descendantFont;
            // Marks the fallback map as computed and null, so CreateEncodingToUnicode never runs
            // for a font built here.
            this.encodingToUnicode = (Defined<PdfToUnicodeCMap>)(PdfToUnicodeCMap)null;
            Initialize();
            // A PdfType2CIDFont descendant keeps its own base name; other descendants get their
            // name combined with the CMap name.
            this.BaseFont = descendantFont is PdfType2CIDFont
                ? descendantFont.BaseFont
                : new PdfFontName(descendantFont.BaseFont, cMapEncodingName);
            this.EncodingEntry = cMapEncodingName;
            var descendantFonts = PdfArray.Create(1);
            descendantFonts.Add(descendantFont.Dictionary.IndirectParent);
            this.DescendantFontsEntry = descendantFonts;
            // The supplied ToUnicode map is embedded as a new stream, and the ToUnicode entry
            // points at that stream.
            this.ToUnicodeEntry = PdfEmbeddedCMap.Create(toUnicode).Dictionary.ParentStream;
        }

        internal override void Initialize()
        {
            base.Initialize();
            this.Subtype = PdfObjectType.Type0;
        }

        internal override PdfObjectType Subtype
        {
            get { return this.GetSubtypeValue(true, false, PdfObjectType.Type0); }
            set { this.SetSubtypeValue(value, true, false, PdfObjectType.Type0); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicObject EncodingEntry
        {
            get { return this.dictionary[EncodingEntryInfo]; }
            set { this.dictionary[EncodingEntryInfo] = value; }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfArray DescendantFontsEntry
        {
            get { return this.dictionary.GetValue<PdfArray>(DescendantFontsEntryInfo); }
            set { this.dictionary[DescendantFontsEntryInfo] = value; }
        }

        internal override bool IsSimple
            => false;
        internal override bool IsVerticalWritingMode => this.Encoding.IsVerticalWritingMode;

        internal override PdfFontDescriptor FontDescriptor => this.DescendantFont.FontDescriptor;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfEncodingCMap Encoding => this.encoding ?? (this.encoding = this.CreateEncoding());
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfCIDFont DescendantFont => this.descendantFont ?? (this.descendantFont = this.CreateDescendantFont());
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfToUnicodeCMap EncodingToUnicode
        {
            get
            {
                if (!this.encodingToUnicode.IsDefined)
                    this.encodingToUnicode = (Defined<PdfToUnicodeCMap>)this.CreateEncodingToUnicode();
                return (PdfToUnicodeCMap)this.encodingToUnicode;
            }
        }

        private PdfEncodingCMap CreateEncoding()
        {
            return PdfEncodingCMaps.FromNameOrStream(this.EncodingEntry);
        }
        private PdfCIDFont CreateDescendantFont()
        {
            return PdfCIDFont.FromDictionary((PdfDictionary)this.DescendantFontsEntry[0].Direct);
        }
        private PdfToUnicodeCMap CreateEncodingToUnicode()
        {
            // The lookup tries the encoding CMap's character collection first and then the
            // descendant's, and a predefined map found in either wins. For example, an encoding
            // whose collection reports None defers to the descendant font's collection.
            var charCollectionCMapName = this.Encoding.CharacterCollection.ToUnicodeCMapName;
            if (charCollectionCMapName == PdfPredefinedToUnicodeCMapName.None)
                charCollectionCMapName = this.DescendantFont.CharacterCollection.ToUnicodeCMapName;
            var toUnicode = charCollectionCMapName.GetCMap();
            if (toUnicode != null)
                return toUnicode;

            try
            {
                // Without a predefined map, a ToUnicode map is derived only for Identity-H and
                // Identity-V, where the character code is the CID.
                switch (this.Encoding.Name.Predefined)
                {
                    case PdfPredefinedEncodingCMapName.Identity_H:
                    case PdfPredefinedEncodingCMapName.Identity_V:
                        var cidToGidMap = this.DescendantFont as PdfType2CIDFont;
                        // Derivation goes ahead when the descendant is not a PdfType2CIDFont, or
                        // is one with no CIDToGIDMap or the identity map. In that case the map is
                        // built from the embedded OpenType font's character-to-glyph table.
                        if (cidToGidMap == null || cidToGidMap.CIDToGIDMap == null || cidToGidMap.CIDToGIDMap == PdfCIDToGIDMap.Identity)
                        {
                            var openTypeFontProgram = this.EmbeddedFontProgram as PdfOpenTypeFontProgram;
                            if (openTypeFontProgram != null)
                                return PdfToUnicodeCMap.FromCharacterToGlyphMap(openTypeFontProgram.Font.CharacterToGlyph);
                        }
                        break;
                }
                return null;
            }
            catch
            {
                return null;
            }
        }
        private protected override PdfFontProgram GetEmbeddedFontProgram()
            => this.DescendantFont.EmbeddedFontProgram;
    }
}
