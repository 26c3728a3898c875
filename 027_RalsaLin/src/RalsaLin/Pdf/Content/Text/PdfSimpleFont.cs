/*
 * Models a simple (single-byte) font dictionary. It reads and writes the dictionary entries and
 * resolves widths, font descriptor, encoding and implicit base encoding on first use, keeping each
 * in a Defined field. When the Widths or FontDescriptor entry is missing, it falls back to the
 * built-in metrics of standard fonts. Decode uses the explicit encoding first and then the
 * implicit base encoding to map a byte code to a glyph name. For a font built in code, the widths
 * and encoding can be written back later with SaveWidths and SaveEncoding.
 */
using RalsaLin.Pdf.Text;
using RalsaLin.Binary;
using RalsaLin.Pdf.Content.Text.Formatting;
using RalsaLin.Pdf.Objects;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Collections.Generic;

namespace RalsaLin.Pdf.Content.Text
{
    internal abstract class PdfSimpleFont : PdfBasicFont
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfSimpleFontWidths> widths;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfFontDescriptor> fontDescriptor;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfSimpleFontEncoding> encoding;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfSimpleFontEncoding> implicitBaseEncoding;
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

        /// <summary>
        /// Wraps an existing font dictionary. Everything is resolved lazily from its entries.
        /// </summary>
        private protected PdfSimpleFont(PdfDictionary dictionary) : base(dictionary) { }
        /// <summary>
        /// Creates a new font dictionary. The supplied objects are stored in the caches so they are
        /// not derived again from entries. Widths start as an empty array with FirstChar and
        /// LastChar 0 until SaveWidths runs. A predefined encoding is written as its name. Any
        /// other encoding is written as an indirect encoding dictionary, which requires it to be a
        /// PdfEmbeddedSimpleFontEncoding.
        /// </summary>
        internal PdfSimpleFont(PdfBasicFontFace documentFace, PdfToUnicodeCMap toUnicode, PdfSimpleFontWidths widths, PdfFontDescriptor fontDescriptor, PdfSimpleFontEncoding encoding, PdfSimpleFontEncoding implicitBaseEncoding) : base(documentFace, toUnicode)
        {
            this.widths = widths;
            this.fontDescriptor = fontDescriptor;
            this.encoding = encoding;
            this.implicitBaseEncoding = implicitBaseEncoding;
            this.Initialize();
            this.BaseFont = fontDescriptor.FontName;
            this.FirstCharEntry = 0;
            this.LastCharEntry = 0;
            this.WidthsEntry = PdfArray.Create();
            this.FontDescriptorEntry = fontDescriptor;
            if (encoding != null)
            {
                if (encoding.Name != PdfSimpleFontEncodingName.Unknown)
                {
                    this.EncodingEntry = PdfEnum.GetName<PdfSimpleFontEncodingName>(encoding.Name);
                }
                else
                {
                    this.EncodingEntry = PdfIndirectObject.Create(PdfEncodingDictionary.Create((PdfEmbeddedSimpleFontEncoding)encoding).Dictionary);
                }
            }
            if (toUnicode != null)
                this.ToUnicodeEntry = PdfEmbeddedCMap.Create(toUnicode).Dictionary.ParentStream;
        }

        internal sealed override bool IsSimple => true;
        internal sealed override bool IsVerticalWritingMode => false;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [Obsolete("This entry is obsolete and should not be used.")]
        internal PdfName Name
        {
            get { return dictionary.GetValue<PdfName>(NameEntryInfo); }
            set { dictionary[NameEntryInfo] = value; }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private byte FirstCharEntry
        {
            // Convert.ToByte throws when the stored integer is outside 0 to 255.
            get { return Convert.ToByte(dictionary.GetValue<PdfInteger>(FirstCharEntryInfo).Value); }
            set { dictionary[FirstCharEntryInfo] = PdfInteger.Create(value); }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private byte LastCharEntry
        {
            get { return Convert.ToByte(dictionary.GetValue<PdfInteger>(LastCharEntryInfo).Value); }
            set { dictionary[LastCharEntryInfo] = PdfInteger.Create(value); }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfArray WidthsEntry
        {
            get { return dictionary.GetValue<PdfArray>(WidthsEntryInfo); }
            set { dictionary[WidthsEntryInfo] = value; }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFontDescriptor FontDescriptorEntry
        {
            get { return dictionary.GetValue<PdfDictionary>(FontDescriptorEntryInfo).GetOrCreateAttachedObject<PdfFontDescriptor>(); }
            set { dictionary[FontDescriptorEntryInfo] = value?.Dictionary; }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfBasicObject EncodingEntry
        {
            get { return dictionary[EncodingEntryInfo]; }
            set { dictionary[EncodingEntryInfo] = value; }
        }

        /// <summary>
        /// True only when FirstChar, LastChar and Widths are all present.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool HasWidthsEntry => dictionary.ContainsKey(FirstCharEntryInfo.Key) && dictionary.ContainsKey(LastCharEntryInfo.Key) && dictionary.ContainsKey(WidthsEntryInfo.Key);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool HasFontDescriptorEntry => dictionary.ContainsKey(FontDescriptorEntryInfo.Key);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool HasEncodingEntry => dictionary.ContainsKey(EncodingEntryInfo.Key);

        #region Internal *******************************************************************************

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfSimpleFontWidths Widths => widths.IsDefined ? widths : widths = CreateWidths();
        internal sealed override PdfFontDescriptor FontDescriptor => fontDescriptor.IsDefined ? fontDescriptor : fontDescriptor = CreateFontDescriptor();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfSimpleFontEncoding Encoding => encoding.IsDefined ? encoding : encoding = PdfSimpleFontEncoding.FromNameOrDictionary(EncodingEntry);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfSimpleFontEncoding ImplicitBaseEncoding => implicitBaseEncoding.IsDefined ? implicitBaseEncoding : implicitBaseEncoding = CreateImplicitBaseEncoding();

        /// <summary>
        /// A Type1 standard font without widths uses the built-in metrics, remapped when an
        /// Encoding entry exists. A TrueType font without widths borrows Helvetica metrics, or
        /// Helvetica-Bold when the untagged name is exactly "Arial,Bold". Any other font reads a
        /// deep copy of the Widths array in which non-numbers are replaced by MissingWidth, or 0
        /// without a descriptor.
        /// </summary>
        private PdfSimpleFontWidths CreateWidths()
        {
            if (Subtype == PdfObjectType.Type1 && !HasWidthsEntry)
            {
                var baseFont = BaseFont;
                var standardName = baseFont.Standard;
                if (standardName != PdfStandardFontName.Unknown)
                {
                    var info = PdfStandardFonts.GetInfo(standardName);
                    var standardWidths = info.Widths;
                    if (HasEncodingEntry)
                        standardWidths = UpdateStandardWidths(standardWidths, info.Encoding, Encoding);
                    return standardWidths;
                }
            }
            if (Subtype == PdfObjectType.TrueType && !HasWidthsEntry)
            {
                var baseFont = BaseFont;
                var standardName = baseFont.ValueWithoutSubsetPrefix.ToString() == "Arial,Bold" ? PdfStandardFontName.HelveticaBold : PdfStandardFontName.Helvetica;
                var info = PdfStandardFonts.GetInfo(standardName);
                return UpdateStandardWidths(info.Widths, info.Encoding, Encoding);
            }

            var widthsEntry = WidthsEntry.Clone(true);

            widthsEntry.ReplaceAllDirect(val => val.ObjectType != PdfBasicObjectType.Number ? PdfNumber.Create(FontDescriptor?.MissingWidth ?? 0) : val);
            return new PdfSimpleFontWidths(FirstCharEntry, LastCharEntry, (widthsEntry.AttachedObject as PdfNumberCollection ?? new PdfNumberCollection(widthsEntry, null)).ToArray());
        }
        /// <summary>
        /// Moves each width to the code where the custom encoding places its glyph name. Example:
        /// if the custom encoding puts at code 65 a name the standard encoding has at 66, array[65]
        /// takes widths[66]. A name unknown to the standard encoding gets NaN, and a code without a
        /// name keeps its own width. A new 0 to 255 table is built only if something moved.
        /// </summary>
        private static PdfSimpleFontWidths UpdateStandardWidths(PdfSimpleFontWidths widths, PdfSimpleFontEncoding standardEncoding, PdfSimpleFontEncoding customEncoding)
        {
            if (customEncoding == null)
                return widths;

            var dictionary = new Dictionary<PdfName, byte>(widths.LastChar - widths.FirstChar + 1);
            for (int i = widths.FirstChar; i <= widths.LastChar; i++)
            {
                var code = (byte)i;
                var name = standardEncoding[code];
                if (name != null)
                    dictionary.Add(name, code);
            }

            var array = new double[256];
            var changed = false;
            for (int i = 0; i < array.Length; i++)
            {
                var code = (byte)i;
                var name = customEncoding[code];
                if (name != null)
                {
                    byte standardCode;
                    if (dictionary.TryGetValue(name, out standardCode))
                    {
                        if (standardCode == code)
                            array[code] = widths[code];
                        else
                        {
                            array[code] = widths[standardCode];
                            changed = true;
                        }
                    }
                    else
                    {
                        array[code] = double.NaN;
                        changed = true;
                    }
                }
                else
                {
                    array[code] = widths[code];
                }
            }

            if (changed)
                widths = new PdfSimpleFontWidths(0, 255, array);
            return widths;
        }
        /// <summary>
        /// Requires the widths cache to have been set. The Widths array is cleared and rebuilt for
        /// FirstChar to LastChar, and then InvalidateSpaceDisplacement is called.
        /// </summary>
        internal void SaveWidths()
        {
            var widths = this.widths.Value;
            this.FirstCharEntry = widths.FirstChar;
            this.LastCharEntry = widths.LastChar;
            var array = this.WidthsEntry;
            array.Clear();
            for (int i = widths.FirstChar; i <= widths.LastChar; i++)
            {
                array.Add(PdfNumber.Create(widths[(byte)i]));
            }
            this.InvalidateSpaceDisplacement();
        }

        /// <summary>
        /// A standard Type1 font without a descriptor entry gets one synthesized from built-in
        /// metrics. Type3 and TrueType fonts without the entry give null. All other cases read the
        /// entry.
        /// </summary>
        private PdfFontDescriptor CreateFontDescriptor()
        {
            var subtype = this.Subtype;
            if (subtype == PdfObjectType.Type1 && !this.HasFontDescriptorEntry)
            {
                var baseFont = this.BaseFont;
                var standardName = baseFont.Standard;
                if (standardName != PdfStandardFontName.Unknown)
                {
                    return PdfStandardFonts.GetInfo(standardName).CreateFontDescriptor();
                }
            }
            if ((subtype == PdfObjectType.Type3 || subtype == PdfObjectType.TrueType) && !this.HasFontDescriptorEntry)
                return null;

            return this.FontDescriptorEntry;
        }

        /// <summary>
        /// Type1 without an embedded program uses a standard font's built-in encoding, or
        /// StandardEncoding when the descriptor is not symbolic. An embedded Type1 or MMType1 font,
        /// and any TrueType font, takes the encoding from its program. Symbolic non-embedded fonts
        /// and other subtypes give null.
        /// </summary>
        private PdfSimpleFontEncoding CreateImplicitBaseEncoding()
        {
            switch (this.Subtype)
            {
                case PdfObjectType.Type1:
                    if (this.EmbeddedFontProgram == null)
                    {
                        var standardName = this.BaseFont.Standard;
                        if (standardName != PdfStandardFontName.Unknown)
                        {
                            return PdfStandardFonts.GetInfo(standardName).Encoding;
                        }
                        if (!FontDescriptor.Flags.IsSymbolic())
                            return PdfSimpleFontEncodings.Standard;
                    }
                    else
                    {
                        return this.GetEmbeddedFontProgramEncoding();
                    }
                    break;
                case PdfObjectType.MMType1:
                    if (this.EmbeddedFontProgram != null)
                    {
                        return this.GetEmbeddedFontProgramEncoding();
                    }
                    else
                    {
                        if (!FontDescriptor.Flags.IsSymbolic())
                            return PdfSimpleFontEncodings.Standard;
                    }
                    break;
                case PdfObjectType.TrueType:
                    return this.GetEmbeddedFontProgramEncoding();
            }
            return null;
        }

        /// <summary>
        /// The Encoding entry must already be a dictionary with an attached PdfEncodingDictionary.
        /// Without an argument, the cached encoding is saved, cast to the embedded type.
        /// </summary>
        internal void SaveEncoding(PdfEmbeddedSimpleFontEncoding encoding = null)
        {
            ((PdfEncodingDictionary)((PdfDictionary)this.EncodingEntry).AttachedObject).Save(encoding ?? (PdfEmbeddedSimpleFontEncoding)this.encoding.Value);
        }

        protected abstract PdfSimpleFontEncoding GetEmbeddedFontProgramEncoding();

        /// <summary>
        /// Tries the explicit encoding, then the implicit base encoding. A found name is returned.
        /// When the last encoding tried is null, the empty segment is returned, even if an explicit
        /// encoding existed but had no name for the code. Otherwise the .notdef name is returned.
        /// </summary>
        internal ByteArraySegment Decode(byte value)
        {
            var name = new ByteArraySegment();
            var encoding = this.Encoding;
            if (encoding != null)
                name = encoding.GetNameBytes(value);
            if (name.Array == null)
            {
                encoding = this.ImplicitBaseEncoding;
                if (encoding != null)
                    name = encoding.GetNameBytes(value);
            }
            if (name.Array != null)
                return name;
            else if (encoding == null)
                return name;
            else
                return PdfSimpleFontEncodings.NotDefGlyphName.Value;
        }

        #endregion
    }
}
