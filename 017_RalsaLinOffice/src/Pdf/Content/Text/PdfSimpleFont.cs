/*
 * Base for simple PDF fonts, whose codes are single bytes, backed by the font dictionary. Widths,
 * font descriptor, encoding and implicit base encoding are each computed on first access and
 * stored in a Defined field, or are supplied directly by the creating constructor. When the
 * dictionary lacks widths or a descriptor, standard font metrics are used instead, remapped
 * through the font's own encoding where needed. Decode resolves a byte code to a glyph name by
 * trying the explicit encoding and then the implicit base encoding. SaveWidths and SaveEncoding
 * write the cached objects back into the dictionary.
 */
#pragma warning disable 1591

using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Pdf.Content.Text.Formatting;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Text
{
    // Internal abstract class for simple fonts (font type 1, true type, type 3).
    internal abstract class PdfSimpleFont : PdfBasicFont
    {
        /// <summary>
        /// Supplies the encoding built into the embedded font program; CreateImplicitBaseEncoding
        /// uses it for embedded Type1 and MMType1 fonts and for every TrueType font.
        /// </summary>
        protected abstract PdfSimpleFontEncoding GetEmbeddedFontProgramEncoding();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo NameEntryInfo = new PdfDictionaryEntryInfo("Name", PdfValueTypes.Name, 262, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FirstCharEntryInfo = new PdfDictionaryEntryInfo("FirstChar", PdfValueTypes.Number, 263, PdfVersion.PDF_1_0, PdfValueOptions.Required, null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo LastCharEntryInfo = new PdfDictionaryEntryInfo("LastChar", PdfValueTypes.Number, 263, PdfVersion.PDF_1_0, PdfValueOptions.Required, null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo WidthsEntryInfo = new PdfDictionaryEntryInfo("Widths", PdfValueTypes.Array, 263, PdfVersion.PDF_1_0, PdfValueOptions.Required, PdfValueOptions.Required | PdfValueOptions.Indirect);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo EncodingEntryInfo = new PdfDictionaryEntryInfo("Encoding", PdfValueTypes.Name | PdfValueTypes.Dictionary, 263, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo FontDescriptorEntryInfo = new PdfDictionaryEntryInfo("FontDescriptor", PdfValueTypes.Dictionary, 263, PdfVersion.PDF_1_0, PdfValueOptions.Required, PdfValueOptions.Required | PdfValueOptions.Indirect);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfSimpleFontWidths> widths;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfFontDescriptor> fontDescriptor;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfSimpleFontEncoding> encoding;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfSimpleFontEncoding> implicitBaseEncoding;

        // Called when loading.
        private protected PdfSimpleFont(PdfDictionary dictionary)
            : base(dictionary) { }
        // Called when creating / subsetting.
        internal PdfSimpleFont(PdfBasicFontFace documentFace, PdfToUnicodeCMap toUnicode, PdfSimpleFontWidths widths, PdfFontDescriptor fontDescriptor, PdfSimpleFontEncoding encoding, PdfSimpleFontEncoding implicitBaseEncoding)
            : base(documentFace, toUnicode)
        {
            this.widths = widths;
            this.fontDescriptor = fontDescriptor;
            this.encoding = encoding;
            this.implicitBaseEncoding = implicitBaseEncoding;
            Initialize();
            BaseFont = fontDescriptor.FontName;
            // FirstChar, LastChar and an empty Widths array are written as placeholders for the
            // required entries; SaveWidths later replaces them with the supplied widths.
            FirstCharEntry = 0;
            LastCharEntry = 0;
            WidthsEntry = PdfArray.Create();
            FontDescriptorEntry = fontDescriptor;
            if (encoding is object)
            {
                // A named encoding is stored as its name; a Name of zero is taken as an embedded
                // encoding, which must then be a PdfEmbeddedSimpleFontEncoding for the cast to
                // succeed, and it is written as an indirect encoding dictionary.
                if ((Int32) encoding.Name != 0)
                    EncodingEntry = PdfEnum.GetName(encoding.Name);
                else
                    EncodingEntry = PdfIndirectObject.Create(PdfEncodingDictionary.Create((PdfEmbeddedSimpleFontEncoding) encoding).Dictionary);
            }
            if (toUnicode is object)
                ToUnicodeEntry = PdfEmbeddedCMap.Create(toUnicode).Dictionary.ParentStream;
        }

        internal sealed override Boolean IsSimple => true;
        internal sealed override Boolean IsVerticalWritingMode => false;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [Obsolete("This entry is obsolete and should not be used.")]
        internal PdfName Name
        {
            get => dictionary.GetValue<PdfName>(NameEntryInfo);
            set => dictionary[NameEntryInfo] = value;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Byte FirstCharEntry
        {
            // Convert.ToByte throws OverflowException when the stored integer is outside 0 to 255.
            get => Convert.ToByte(dictionary.GetValue<PdfInteger>(FirstCharEntryInfo).Value);
            set => dictionary[FirstCharEntryInfo] = PdfInteger.Create(value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Byte LastCharEntry
        {
            get => Convert.ToByte(dictionary.GetValue<PdfInteger>(LastCharEntryInfo).Value);
            set => dictionary[LastCharEntryInfo] = PdfInteger.Create(value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfArray WidthsEntry
        {
            get => dictionary.GetValue<PdfArray>(WidthsEntryInfo);
            set => dictionary[WidthsEntryInfo] = value;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFontDescriptor FontDescriptorEntry
        {
            get => dictionary.GetValue<PdfDictionary>(FontDescriptorEntryInfo).GetOrCreateAttachedObject<PdfFontDescriptor>();
            set => dictionary[FontDescriptorEntryInfo] = value?.Dictionary;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfBasicObject EncodingEntry
        {
            get => dictionary[EncodingEntryInfo];
            set => dictionary[EncodingEntryInfo] = value;
        }

        /// <summary>
        /// All three entries must be present; a font with only some of them is treated as having no
        /// widths.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Boolean HasWidthsEntry => dictionary.ContainsKey(FirstCharEntryInfo.Key) && dictionary.ContainsKey(LastCharEntryInfo.Key) && dictionary.ContainsKey(WidthsEntryInfo.Key);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Boolean HasFontDescriptorEntry => dictionary.ContainsKey(FontDescriptorEntryInfo.Key);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Boolean HasEncodingEntry => dictionary.ContainsKey(EncodingEntryInfo.Key);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfSimpleFontWidths Widths => widths.IsDefined ? widths.Value : (widths = CreateWidths()).Value;
        /// <summary>
        /// May be null for TrueType and Type3 fonts without a FontDescriptor entry, because
        /// CreateFontDescriptor returns null there.
        /// </summary>
        internal sealed override PdfFontDescriptor FontDescriptor => fontDescriptor.IsDefined ? fontDescriptor.Value : (fontDescriptor = CreateFontDescriptor()).Value;

        /// <summary>
        /// Resolved from the Encoding entry, which may be a name or a dictionary.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfSimpleFontEncoding Encoding => encoding.IsDefined ? encoding.Value : (encoding = PdfSimpleFontEncoding.FromNameOrDictionary(EncodingEntry)).Value;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfSimpleFontEncoding ImplicitBaseEncoding => implicitBaseEncoding.IsDefined ? implicitBaseEncoding.Value : (implicitBaseEncoding = CreateImplicitBaseEncoding()).Value;

        private PdfSimpleFontWidths CreateWidths()
        {
            // A standard Type1 font without widths takes the built-in metrics; they are remapped
            // only when the font has its own Encoding entry.
            if (Subtype == PdfObjectType.Type1 && !HasWidthsEntry)
            {
                PdfStandardFontName standardFontName = BaseFont.Standard;
                if (standardFontName != PdfStandardFontName.Unknown)
                {
                    PdfStandardFontInfo standardFont = PdfStandardFonts.GetInfo(standardFontName);
                    PdfSimpleFontWidths widths = standardFont.Widths;
                    if (HasEncodingEntry)
                        widths = UpdateStandardWidths(widths, standardFont.Encoding, Encoding);
                    return widths;
                }
            }
            if (Subtype == PdfObjectType.TrueType && !HasWidthsEntry)
            {
                // TrueType fonts without widths borrow Helvetica metrics, using HelveticaBold only
                // for the exact untagged name "Arial,Bold", and remap them through the font's
                // encoding.
                PdfStandardFontName standardFontName = BaseFont.ValueWithoutSubsetPrefix.ToString() == "Arial,Bold" ? PdfStandardFontName.HelveticaBold : PdfStandardFontName.Helvetica;
                PdfStandardFontInfo standardFontInfo = PdfStandardFonts.GetInfo(standardFontName);
                return UpdateStandardWidths(standardFontInfo.Widths, standardFontInfo.Encoding, Encoding);
            }

            // Works on a copy so the dictionary's array is not changed; any element that is not a
            // number is replaced by the descriptor's MissingWidth, or by 0 when there is no
            // descriptor.
            PdfArray widthsArray = WidthsEntry.Clone(true);
            widthsArray.ReplaceAllDirect(val => val.ObjectType != PdfBasicObjectType.Number ? PdfNumber.Create(FontDescriptor?.MissingWidth ?? 0) : val, false);

            // The cleaned array's attached PdfNumberCollection is reused when present; otherwise a
            // new one wraps the array.
            return new PdfSimpleFontWidths(FirstCharEntry, LastCharEntry, ((widthsArray.AttachedObject as PdfNumberCollection) ?? new PdfNumberCollection(widthsArray)).ToArray());
        }

        /// <summary>
        /// Re-indexes standard widths by glyph name. A code whose custom name sits at another
        /// standard code takes that code's width, and a name unknown to the standard encoding gets
        /// NaN. For example, if the custom encoding puts a name at 0x80 that the standard encoding
        /// has at 0x41, data[0x80] becomes widths[0x41]. A new 0..255 widths object is made only
        /// when some code moved or got NaN; otherwise the input widths are returned unchanged.
        /// </summary>
        private static PdfSimpleFontWidths UpdateStandardWidths(PdfSimpleFontWidths widths, PdfSimpleFontEncoding standardEncoding, PdfSimpleFontEncoding customEncoding)
        {
            if (customEncoding is null)
                return widths;

            // Maps each glyph name in the standard encoding to its code over FirstChar..LastChar;
            // Dictionary.Add throws ArgumentException if one name appears at two codes in that
            // range.
            Dictionary<PdfName, Byte> characterBytes = new Dictionary<PdfName, Byte>(widths.LastChar - widths.FirstChar + 1);
            {
                for (Int32 j = widths.FirstChar; j <= widths.LastChar; ++j)
                {
                    Byte code = unchecked((Byte) j);
                    if (standardEncoding[code] is PdfName characterName)
                        characterBytes.Add(characterName, code);
                }
            }

            Double[] data = new Double[256];
            Boolean isDataOutdated = false;
            for (Int32 j = 0; j < data.Length; ++j)
            {
                Byte code = unchecked((Byte) j);
                // Codes that the custom encoding leaves unnamed keep the width at the same code.
                if (customEncoding[code] is PdfName characterName)
                {
                    if (characterBytes.TryGetValue(characterName, out Byte standardCode))
                    {
                        if (standardCode == code)
                            data[code] = widths[code];
                        else
                        {
                            data[code] = widths[standardCode];
                            isDataOutdated = true;
                        }
                    }
                    else
                    {
                        data[code] = Double.NaN;
                        isDataOutdated = true;
                    }
                }
                else
                    data[code] = widths[code];
            }
            if (isDataOutdated)
                widths = new PdfSimpleFontWidths(Byte.MinValue, Byte.MaxValue, data);
            return widths;
        }

        internal void SaveWidths()
        {
            // Reads the field directly, so widths must already be set by the creating constructor
            // or by an earlier Widths access; FirstChar and LastChar are written before the array
            // is refilled.
            PdfSimpleFontWidths widths = this.widths.Value;
            FirstCharEntry = widths.FirstChar;
            LastCharEntry = widths.LastChar;
            PdfArray widthsEntry = WidthsEntry;
            // The existing Widths array object is cleared and refilled in place, with one number
            // per code from FirstChar to LastChar.
            widthsEntry.Clear();
            for (Int32 j = widths.FirstChar; j <= widths.LastChar; ++j)
                widthsEntry.Add(PdfNumber.Create(widths[unchecked((Byte) j)]));
            InvalidateSpaceDisplacement();
        }

        private PdfFontDescriptor CreateFontDescriptor()
        {
            PdfObjectType subtype = Subtype;
            // A standard Type1 font may omit the descriptor, and one is then built from the
            // standard font's metrics.
            if (subtype == PdfObjectType.Type1 && !HasFontDescriptorEntry)
            {
                PdfStandardFontName standardFontName = BaseFont.Standard;
                if (standardFontName != PdfStandardFontName.Unknown)
                    return PdfStandardFonts.GetInfo(standardFontName).CreateFontDescriptor();
            }
            if (subtype == PdfObjectType.Type3 || subtype == PdfObjectType.TrueType)
            {
                // For TrueType and Type3 a missing descriptor yields null; every other case reads
                // the FontDescriptor entry.
                if (!HasFontDescriptorEntry) // If the type3 font does not have a font descriptor.
                    return null;
            }
            return FontDescriptorEntry;
        }

        private PdfSimpleFontEncoding CreateImplicitBaseEncoding()
        {
            switch (Subtype)
            {
            case PdfObjectType.Type1:
                // A non-embedded Type1 font uses its standard font's encoding, or else the
                // Standard encoding when the descriptor is not marked symbolic; a symbolic
                // non-standard font falls through to null.
                if (EmbeddedFontProgram is null)
                {
                    PdfStandardFontName standardFontName = BaseFont.Standard;
                    if (standardFontName != PdfStandardFontName.Unknown)
                        return PdfStandardFonts.GetInfo(standardFontName).Encoding;
                    else if (!FontDescriptor.Flags.IsSymbolic())
                        return PdfSimpleFontEncodings.Standard;
                }
                else
                    return GetEmbeddedFontProgramEncoding();
                break;
            case PdfObjectType.MMType1:
                // MMType1 has no standard-font lookup: an embedded program supplies the encoding,
                // and otherwise only nonsymbolic fonts get the Standard encoding.
                if (EmbeddedFontProgram is object)
                    return GetEmbeddedFontProgramEncoding();
                else if (!FontDescriptor.Flags.IsSymbolic())
                    return PdfSimpleFontEncodings.Standard;
                break;
            case PdfObjectType.TrueType:
                return GetEmbeddedFontProgramEncoding();
            }
            // Type3 and any other subtype have no implicit base encoding.
            return null;
        }

        /// <summary>
        /// Precondition: EncodingEntry must be a PdfDictionary whose attached object is a
        /// PdfEncodingDictionary, and when no argument is passed the cached encoding must be a
        /// PdfEmbeddedSimpleFontEncoding; the casts throw InvalidCastException otherwise.
        /// </summary>
        internal void SaveEncoding(PdfEmbeddedSimpleFontEncoding encoding = null)
        {
            ((PdfEncodingDictionary) ((PdfDictionary) EncodingEntry).AttachedObject).Save(encoding ?? (PdfEmbeddedSimpleFontEncoding) this.encoding.Value);
        }

        internal ByteArraySegment Decode(Byte value)
        {
            ByteArraySegment characterName = default;
            PdfSimpleFontEncoding encoding = this.Encoding;
            if (encoding is object)
                characterName = encoding.GetNameBytes(value);
            // A name from the explicit encoding wins; only a code it leaves unnamed, or a font
            // without one, falls back to the implicit base encoding.
            if (characterName.Array is null)
            {
                encoding = this.ImplicitBaseEncoding;
                if (encoding is object)
                    characterName = encoding.GetNameBytes(value);
                // When a base encoding exists but also has no name, the NotDefGlyphName bytes are
                // returned; with no base encoding the result stays an empty segment whose Array is
                // null.
                if (characterName.Array is null && encoding is object)
                    return PdfSimpleFontEncodings.NotDefGlyphName.Value;
            }
            return characterName;
        }
    }
}
