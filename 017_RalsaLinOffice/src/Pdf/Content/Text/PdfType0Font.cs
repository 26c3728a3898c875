/*
 * Represents a composite Type0 font that pairs an encoding CMap with the single descendant CIDFont
 * it references. Encoding, DescendantFont and EncodingToUnicode are read lazily from the
 * dictionary and cached. The constructor that builds a new font fills those caches directly and
 * writes matching entries. Writing mode, font descriptor and embedded program are all taken from
 * the encoding or the descendant. EncodingToUnicode gives a fallback code-to-Unicode map drawn
 * from the character collections, or, for Identity encodings, from the embedded OpenType
 * character-to-glyph table.
 */
using RalsaLin.Office.Pdf.Content.Text.Formatting;
using RalsaLin.Office.Pdf.Content.Text.FontPrograms;
using RalsaLin.Office.Pdf.Objects;
using System;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Content.Text
{
    internal sealed class PdfType0Font : PdfBasicFont
    {
        /// <summary>
        /// Encoding is required and may be either a CMap name or an embedded CMap stream.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo EncodingEntryInfo = new PdfDictionaryEntryInfo("Encoding", PdfValueTypes.Name | PdfValueTypes.Stream, 288, PdfVersion.PDF_1_0, PdfValueOptions.Required);
        
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo DescendantFontsEntryInfo = new PdfDictionaryEntryInfo("DescendantFonts", PdfValueTypes.Array, 288, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfEncodingCMap encoding;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfCIDFont descendantFont;

        /// <summary>
        /// Defined tells "not yet computed" apart from a computed null, so a null result is not
        /// recomputed on every access.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfToUnicodeCMap> encodingToUnicode;

        internal static PdfType0Font Create()
        {
            var font = new PdfType0Font(PdfDictionary.Create());
            font.Initialize();
            return font;
        }

        static PdfType0Font()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfType0Font(dictionary)));
        }

        private PdfType0Font(PdfDictionary dictionary) : base(dictionary)
        {
        }

        internal PdfType0Font(
            PdfBasicFontFace basicFontFace,
            PdfToUnicodeCMap toUnicode,
            PdfName cMapEncodingName,
            PdfCIDFont descendantFont
            ) : base(basicFontFace, toUnicode)
        {
            // Filling the caches here means the lazy getters never parse the entries written
            // below.
            this.encoding = PdfIdentityEncodingCMap.Horizontal;
            this.descendantFont = descendantFont;
            // Marks EncodingToUnicode as defined with null, so CreateEncodingToUnicode never runs
            // for a font built this way.
            this.encodingToUnicode = (PdfToUnicodeCMap)null;

            // Initialize has to run before the entries are set so that the dictionary already
            // carries Subtype Type0.
            Initialize();

            // A Type2 descendant keeps its base name unchanged. Any other descendant gets a name
            // combined from its base name and the encoding name.
            BaseFont = this.descendantFont is PdfType2CIDFont
                ? this.descendantFont.BaseFont
                : new PdfFontName(
                    this.descendantFont.BaseFont,
                    cMapEncodingName
                    );

            EncodingEntry = cMapEncodingName;
            var descendantFonts = PdfArray.Create(1);
            // The array holds the descendant's indirect parent, so DescendantFonts refers to the
            // descendant as an indirect object.
            descendantFonts.Add(this.descendantFont.Dictionary.IndirectParent);
            DescendantFontsEntry = descendantFonts;
            // The supplied ToUnicode map is wrapped in an embedded CMap, and that object's stream
            // is stored as the entry.
            ToUnicodeEntry = PdfEmbeddedCMap.Create(toUnicode).Dictionary.ParentStream;
        }

        internal override void Initialize()
        {
            base.Initialize();
            Subtype = PdfObjectType.Type0;
        }

        internal override PdfObjectType Subtype
        {
            get { return PdfObjectExtensions.GetSubtypeValue(this, true, false, PdfObjectType.Type0); }
            set { PdfObjectExtensions.SetSubtypeValue(this, value, true, false, PdfObjectType.Type0); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicObject EncodingEntry
        {
            get { return dictionary[EncodingEntryInfo]; }
            set { dictionary[EncodingEntryInfo] = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfArray DescendantFontsEntry
        {
            get { return dictionary.GetValue<PdfArray>(DescendantFontsEntryInfo); }
            set { dictionary[DescendantFontsEntryInfo] = value; }
        }

        internal override bool IsSimple => false;

        /// <summary>
        /// Vertical writing mode is decided by the encoding CMap alone.
        /// </summary>
        internal override bool IsVerticalWritingMode => Encoding.IsVerticalWritingMode;

        internal override PdfFontDescriptor FontDescriptor => DescendantFont.FontDescriptor;

        /// <summary>
        /// Parsed from the Encoding entry on first access; a name or a stream is resolved by
        /// PdfEncodingCMaps.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfEncodingCMap Encoding => encoding ?? (encoding = CreateEncoding());

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfCIDFont DescendantFont => descendantFont ?? (descendantFont = CreateDescendantFont());

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfToUnicodeCMap EncodingToUnicode => encodingToUnicode.IsDefined ? (PdfToUnicodeCMap)encodingToUnicode : (PdfToUnicodeCMap)(encodingToUnicode = CreateEncodingToUnicode());

        private PdfEncodingCMap CreateEncoding()
        {
            return PdfEncodingCMaps.FromNameOrStream(EncodingEntry);
        }

        private PdfCIDFont CreateDescendantFont()
        {
            // Only the first element of DescendantFonts is used. Direct resolves an indirect
            // reference, and the cast throws if the element is not a dictionary.
            return PdfCIDFont.FromDictionary((PdfDictionary)DescendantFontsEntry[0].Direct);
        }

        private PdfToUnicodeCMap CreateEncodingToUnicode()
        {
            // The encoding's character collection is consulted first, and the descendant's only
            // when the encoding names no predefined CMap.
            var name = Encoding.CharacterCollection.ToUnicodeCMapName;
            if (name == PdfPredefinedToUnicodeCMapName.None)
                name = DescendantFont.CharacterCollection.ToUnicodeCMapName;

            var cMap = name.GetCMap();
            if (cMap != null)
                return cMap;

            // Any exception while reading the encoding name or the embedded program makes this
            // fallback return null instead of failing text extraction.
            try
            {
                var predefinedEncoding = Encoding.Name.Predefined;
                if (predefinedEncoding == PdfPredefinedEncodingCMapName.Identity_H || predefinedEncoding == PdfPredefinedEncodingCMapName.Identity_V)
                {
                    var cidToGidMap = (DescendantFont as PdfType2CIDFont)?.CIDToGIDMap;
                    // With Identity encoding the codes are CIDs. With no map or an identity map
                    // those CIDs are also glyph indices, so the font's character-to-glyph table
                    // can relate codes to characters. A CIDFontType0 descendant gives null here
                    // and also passes this test.
                    if (cidToGidMap == null || cidToGidMap == PdfCIDToGIDMap.Identity)
                    {
                        if (EmbeddedFontProgram is PdfOpenTypeFontProgram openTypeFontProgram)
                            return PdfToUnicodeCMap.FromCharacterToGlyphMap(openTypeFontProgram.Font.CharacterToGlyph);
                    }
                }

                return null;
            }
            catch
            {
                return null;
            }
        }

        private protected override PdfFontProgram GetEmbeddedFontProgram()
        {
            // A Type0 font has no program of its own, so this delegates to the descendant's cached
            // property.
            return DescendantFont.EmbeddedFontProgram;
        }
    }
}
