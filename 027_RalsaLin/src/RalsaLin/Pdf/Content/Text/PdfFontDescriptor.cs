/*
 * Wraps a PDF dictionary as a font descriptor, giving typed get/set access to its entries through
 * static entry-info objects that each name a key, value type, subset, version and whether the
 * entry is required. Instances come about in two ways: Create() builds a fresh dictionary and
 * stamps its Type, while the factory registered in the static constructor wraps dictionaries that
 * already exist. Getters turn stored PDF values into .NET values and setters write them back;
 * several numeric entries treat zero and absence as the same. ToFace chooses a font face in order:
 * a standard font, then an embedded TrueType or OpenType program, then a resolver lookup built
 * from the descriptor's metadata.
 */
using System;
using System.Diagnostics;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Text.Fonts;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Text;
using RalsaLin.Pdf.Text.Fonts;

namespace RalsaLin.Pdf.Content.Text
{
    /// <summary>
    /// A font descriptor.
    /// </summary>
    internal sealed class PdfFontDescriptor : PdfObject, IFontDescriptor
    {
        /// <summary>
        /// Each entry info pairs a dictionary key with its expected value type and options; only
        /// FontName, Flags and ItalicAngle are marked Required, and every other entry here is
        /// Optional.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FontNameEntryInfo = new PdfDictionaryEntryInfo("FontName", PdfValueTypes.Name, PdfSubsetType.General2004, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FontFamilyEntryInfo = new PdfDictionaryEntryInfo("FontFamily", PdfValueTypes.String, PdfSubsetType.General2004, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FontStretchEntryInfo = new PdfDictionaryEntryInfo("FontStretch", PdfValueTypes.Name, PdfSubsetType.General2005, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FontWeightEntryInfo = new PdfDictionaryEntryInfo("FontWeight", PdfValueTypes.Number, PdfSubsetType.General2005, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        /// <summary>
        /// Flags is one of the three required entries; its getter below reads the integer without a
        /// null check, and ToFace and the IFontDescriptor members test its bits for Italic and
        /// symbolic.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FlagsEntryInfo = new PdfDictionaryEntryInfo("Flags", PdfValueTypes.Number, PdfSubsetType.General2005, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FontBBoxEntryInfo = new PdfDictionaryEntryInfo("FontBBox", PdfValueTypes.Array, PdfSubsetType.General2005, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ItalicAngleEntryInfo = new PdfDictionaryEntryInfo("ItalicAngle", PdfValueTypes.Number, PdfSubsetType.General2005, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo AscentEntryInfo = new PdfDictionaryEntryInfo("Ascent", PdfValueTypes.Number, PdfSubsetType.General2005, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo DescentEntryInfo = new PdfDictionaryEntryInfo("Descent", PdfValueTypes.Number, PdfSubsetType.General2005, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo LeadingEntryInfo = new PdfDictionaryEntryInfo("Leading", PdfValueTypes.Number, PdfSubsetType.General2005, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CapHeightEntryInfo = new PdfDictionaryEntryInfo("CapHeight", PdfValueTypes.Number, PdfSubsetType.General2005, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo XHeightEntryInfo = new PdfDictionaryEntryInfo("XHeight", PdfValueTypes.Number, PdfSubsetType.General2005, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo StemVEntryInfo = new PdfDictionaryEntryInfo("StemV", PdfValueTypes.Number, PdfSubsetType.General2005, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo StemHEntryInfo = new PdfDictionaryEntryInfo("StemH", PdfValueTypes.Number, PdfSubsetType.General2005, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        /// <summary>
        /// AvgWidth, MaxWidth and MissingWidth share the zero-means-absent pattern used by their
        /// properties below.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo AvgWidthEntryInfo = new PdfDictionaryEntryInfo("AvgWidth", PdfValueTypes.Number, PdfSubsetType.General2006, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo MaxWidthEntryInfo = new PdfDictionaryEntryInfo("MaxWidth", PdfValueTypes.Number, PdfSubsetType.General2006, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo MissingWidthEntryInfo = new PdfDictionaryEntryInfo("MissingWidth", PdfValueTypes.Number, PdfSubsetType.General2006, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        /// <summary>
        /// The three FontFile entries are typed as streams; ToFace checks all three keys to rule
        /// out the standard-font path, but only reads FontFile2 and FontFile3 afterwards.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FontFileEntryInfo = new PdfDictionaryEntryInfo("FontFile", PdfValueTypes.Stream, PdfSubsetType.General2006, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FontFile2EntryInfo = new PdfDictionaryEntryInfo("FontFile2", PdfValueTypes.Stream, PdfSubsetType.General2006, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FontFile3EntryInfo = new PdfDictionaryEntryInfo("FontFile3", PdfValueTypes.Stream, PdfSubsetType.General2006, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        /// <summary>
        /// CharSet is stored as a byte-encoded literal string, the same way as FontFamily.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CharSetEntryInfo = new PdfDictionaryEntryInfo("CharSet", PdfValueTypes.String, PdfSubsetType.General2006, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        /// <summary>
        /// The underlying dictionary.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;

        /// <summary>
        /// The object source.
        /// </summary>
        internal sealed override PdfBasicCollection Source => this.dictionary;

        /// <summary>
        /// Returns the underlying dictionary.
        /// </summary>
        internal sealed override PdfDictionary Dictionary => this.dictionary;

        /// <summary>
        /// Creates the object.
        /// </summary>
        internal static PdfFontDescriptor Create()
        {
            // The constructor attaches the wrapper to the new dictionary before Initialize runs,
            // so the Type write below lands in a dictionary that already points back to this
            // object.
            var fontDescriptor = new PdfFontDescriptor(PdfDictionary.Create());
            // Only this path calls Initialize; Create(source) and the registered factory wrap
            // dictionaries whose Type entry is left as it was.
            fontDescriptor.Initialize();
            // The returned descriptor has only its Type entry set; required entries such as
            // FontName, Flags and ItalicAngle must still be assigned by the caller.
            return fontDescriptor;
        }

        /// <summary>
        /// Creates the object.
        /// </summary>
        /// <param name="source">The source.</param>
        internal static PdfFontDescriptor Create(PdfFontDescriptor source)
        {
            // Clone the dictionary...
            var cloneDictionary = source.Dictionary.Clone(true);

            // Create the indirect object...
            PdfIndirectObject.Create(cloneDictionary);

            // ... and instantiate it!
            return new PdfFontDescriptor(cloneDictionary);
        }

        /// <summary>
        /// Initializes the object.
        /// </summary>
        static PdfFontDescriptor()
        {
            // Registers a factory with PdfBasicCollection that wraps a given dictionary in a new
            // PdfFontDescriptor; it uses the private constructor directly, so no Initialize call
            // and no Type write happen for dictionaries wrapped this way.
            PdfBasicCollection.RegisterAttachedObjectFactory(
              PdfObjectFactory.FromDictionary(
                (PdfDictionary dictionary) =>
                  new PdfFontDescriptor(dictionary)
                )
              );
        }

        /// <summary>
        /// Creates the object.
        /// </summary>
        /// <param name="dictionary">The dictionary.</param>
        private PdfFontDescriptor(PdfDictionary dictionary)
        {
            // The dictionary is the only state this object holds; every property reads and writes
            // through it, so two wrappers around one dictionary would see the same values.
            this.dictionary = dictionary;
            // Setting AttachedObject here links the dictionary back to this wrapper at
            // construction; the cloning Create and the factory both rely on this, as neither
            // attaches the object afterwards.
            this.dictionary.AttachedObject = this; // NOTE: Attach as soon as possible!
        }

        /// <summary>
        /// Initializes the object.
        /// </summary>
        internal override void Initialize()
        {
            // Writes only the Type entry; all other entries stay absent until their setters run.
            this.Type = PdfObjectType.FontDescriptor;
        }

        /// <summary>
        /// Gets/Sets the type of the object.
        /// </summary>
        internal sealed override PdfObjectType Type
        {
            // Delegates to the base helper with FontDescriptor as the expected type, so Type
            // handling stays in one shared place.
            get => this.GetTypeValue(true, PdfObjectType.FontDescriptor);
            // The setter uses the same expected type and flag as the getter, keeping reads and
            // writes symmetric.
            set => this.SetTypeValue(value, true, PdfObjectType.FontDescriptor);
        }

        /// <summary>
        /// Gets/Sets the PostScript name of the font.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFontName FontName
        {
            // Wraps whatever PdfName is stored, so a missing entry still yields a PdfFontName
            // whose members decide how absence shows.
            get => new PdfFontName(this.dictionary.GetValue<PdfName>(FontNameEntryInfo));
            // Stores value.ValueOrNull, the inner name, rather than the PdfFontName wrapper
            // itself.
            set => this.dictionary[FontNameEntryInfo] = value.ValueOrNull;
        }

        /// <summary>
        /// Gets/Sets the font family.
        /// </summary>
        public string FontFamily
        {
            // Reads the string back with byte encoding; a missing entry yields null through the
            // null-conditional call.
            get => this.dictionary.GetValue<PdfString>(FontFamilyEntryInfo)?.ToString(PdfEncoding.Byte);
            // A null family writes null to the entry; any other value is stored as a byte-encoded
            // literal string.
            internal set => this.dictionary[FontFamilyEntryInfo] = value != null ? PdfString.Create(value, PdfEncoding.Byte, PdfStringForm.Literal) : null;
        }

        /// <summary>
        /// Gets/Sets the font stretch.
        /// </summary>
        public PdfFontStretch? FontStretch
        {
            // Maps the stored name to a PdfFontStretch through PdfEnum; absence of the entry
            // yields no value.
            get => PdfEnum.GetEnum<PdfFontStretch>(this.dictionary.GetValue<PdfName>(FontStretchEntryInfo));
            // Writes the enum's PDF name, or null when no stretch is given.
            internal set => this.dictionary[FontStretchEntryInfo] = value.HasValue ? PdfEnum.GetName(value.Value) : null;
        }

        /// <summary>
        /// Gets/Sets the font weight.
        /// </summary>
        public PdfFontWeight? FontWeight
        {
            // The stored integer is cast straight to PdfFontWeight, so any integer read back
            // becomes a weight value even if it matches no named member.
            get => (PdfFontWeight?)this.dictionary.GetValue<PdfInteger>(FontWeightEntryInfo)?.Value;
            // Writes the weight's underlying integer; a null weight passes null on to
            // PdfInteger.Create.
            internal set => this.dictionary[FontWeightEntryInfo] = PdfInteger.Create((int?)value);
        }

        /// <summary>
        /// Gets/Sets the flags.
        /// </summary>
        public PdfFontDescriptorFlags Flags
        {
            // Reads the integer and casts it to the flag set; there is no null-conditional here,
            // matching the Required option on the entry.
            get => (PdfFontDescriptorFlags)this.dictionary.GetValue<PdfInteger>(FlagsEntryInfo).Value;
            // Stores the whole flag set as one integer, so setting Flags replaces every bit at
            // once.
            internal set => this.dictionary[FlagsEntryInfo] = PdfInteger.Create((int)value);
        }

        /// <summary>
        /// Gets/Sets the font bounding box.
        /// </summary>
        public PdfRectangle FontBBox
        {
            // Returns the PdfRectangle attached to the stored array, creating it through
            // GetOrCreateAttachedObject when needed; no array gives null.
            get => this.dictionary.GetValue<PdfArray>(FontBBoxEntryInfo)?.GetOrCreateAttachedObject<PdfRectangle>();
            // Stores the rectangle's underlying source via AsSettable(false), or null when the
            // rectangle is null.
            internal set => this.dictionary[FontBBoxEntryInfo] = value?.Source.AsSettable(false);
        }

        /// <summary>
        /// Gets/Sets the italic angle.
        /// </summary>
        public double ItalicAngle
        {
            // Required entry read without a null check; the value is the angle as a plain double.
            get => this.dictionary.GetValue<PdfNumber>(ItalicAngleEntryInfo).Value;
            // Always writes a number, including zero, unlike Leading or XHeight.
            internal set => this.dictionary[ItalicAngleEntryInfo] = PdfNumber.Create(value);
        }

        /// <summary>
        /// Gets/Sets the ascent.
        /// </summary>
        public double? Ascent
        {
            // Nullable so a missing Ascent stays distinguishable from zero; IFontDescriptor.Ascent
            // then falls back to 800 and divides by 1000, giving 0.8, while a stored 900 gives
            // 0.9.
            get => this.dictionary.GetValue<PdfNumber>(AscentEntryInfo)?.Value;
            // Passes the nullable value on to PdfNumber.Create, so null is handled there.
            internal set => this.dictionary[AscentEntryInfo] = PdfNumber.Create(value);
        }

        /// <summary>
        /// Gets/Sets the descent.
        /// </summary>
        public double? Descent
        {
            // Kept nullable and signed as stored; IFontDescriptor.Descent takes the absolute
            // value, so a stored -200 and a missing entry both give 0.2.
            get => this.dictionary.GetValue<PdfNumber>(DescentEntryInfo)?.Value;
            // Same nullable write as Ascent; the sign is kept as given.
            internal set => this.dictionary[DescentEntryInfo] = PdfNumber.Create(value);
        }

        /// <summary>
        /// Gets/Sets the leading.
        /// </summary>
        public double Leading
        {
            // Absence reads as 0, so callers cannot tell a missing Leading from an explicit zero.
            get => this.dictionary.GetValue<PdfNumber>(LeadingEntryInfo)?.Value ?? 0;
            // Setting 0 writes null instead of a number, so a zero leading is never stored;
            // reading it back still gives 0 through the getter's fallback.
            internal set => this.dictionary[LeadingEntryInfo] = value != 0 ? PdfNumber.Create(value) : null;
        }

        /// <summary>
        /// Gets/Sets the capital height.
        /// </summary>
        public double? CapHeight
        {
            // Nullable like Ascent, unlike XHeight, so a missing CapHeight is reported as null
            // rather than 0.
            get => this.dictionary.GetValue<PdfNumber>(CapHeightEntryInfo)?.Value;
            // Null flows to PdfNumber.Create; a zero cap height is stored as a number, not
            // dropped.
            internal set => this.dictionary[CapHeightEntryInfo] = PdfNumber.Create(value);
        }

        /// <summary>
        /// Gets/Sets the x-height.
        /// </summary>
        public double XHeight
        {
            // Follows the Leading pattern: a missing entry reads as 0.
            get => this.dictionary.GetValue<PdfNumber>(XHeightEntryInfo)?.Value ?? 0;
            // Zero writes null, so XHeight set to 0 and then read gives 0 with no entry in the
            // dictionary.
            internal set => this.dictionary[XHeightEntryInfo] = value != 0 ? PdfNumber.Create(value) : null;
        }

        /// <summary>
        /// Gets/Sets the vertical stem width.
        /// </summary>
        public double? StemV
        {
            // Nullable, keeping a missing StemV apart from an explicit zero width.
            get => this.dictionary.GetValue<PdfNumber>(StemVEntryInfo)?.Value;
            // Writes whatever PdfNumber.Create returns for the nullable value, with no zero
            // special case.
            internal set => this.dictionary[StemVEntryInfo] = PdfNumber.Create(value);
        }

        /// <summary>
        /// Gets/Sets the horizontal stem width.
        /// </summary>
        public double StemH
        {
            // Unlike StemV, StemH collapses absence to 0.
            get => this.dictionary.GetValue<PdfNumber>(StemHEntryInfo)?.Value ?? 0;
            // Zero writes null, matching the getter's fallback so a round trip of 0 leaves no
            // entry behind.
            internal set => this.dictionary[StemHEntryInfo] = value != 0 ? PdfNumber.Create(value) : null;
        }

        /// <summary>
        /// Gets/Sets the average glyph width.
        /// </summary>
        public double AvgWidth
        {
            // Missing AvgWidth reads as 0.
            get => this.dictionary.GetValue<PdfNumber>(AvgWidthEntryInfo)?.Value ?? 0;
            // Zero writes null; any other value, including negative, is stored as given.
            internal set => this.dictionary[AvgWidthEntryInfo] = value != 0 ? PdfNumber.Create(value) : null;
        }

        /// <summary>
        /// Gets/Sets the max glyph width.
        /// </summary>
        public double MaxWidth
        {
            // Missing MaxWidth reads as 0.
            get => this.dictionary.GetValue<PdfNumber>(MaxWidthEntryInfo)?.Value ?? 0;
            // Zero writes null, the same pattern as AvgWidth.
            internal set => this.dictionary[MaxWidthEntryInfo] = value != 0 ? PdfNumber.Create(value) : null;
        }

        /// <summary>
        /// Gets/Sets the missing glyph width.
        /// </summary>
        public double MissingWidth
        {
            // Missing MissingWidth reads as 0.
            get => this.dictionary.GetValue<PdfNumber>(MissingWidthEntryInfo)?.Value ?? 0;
            // Zero writes null; a nonzero width such as 250 is stored as the number 250.
            internal set => this.dictionary[MissingWidthEntryInfo] = value != 0 ? PdfNumber.Create(value) : null;
        }

        /// <summary>
        /// Gets/Sets the <see cref="PdfEmbeddedFontProgram"/> object containing the font type 1 embedded font program for this descriptor.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfEmbeddedFontProgram FontFile
        {
            // Casts the entry to a stream and returns the PdfEmbeddedFontProgram attached to that
            // stream's dictionary, creating it if needed; no entry yields null.
            get => ((PdfStream)this.dictionary[FontFileEntryInfo])?.Dictionary.GetOrCreateAttachedObject<PdfEmbeddedFontProgram>();
            // Stores the stream that owns the program's dictionary (ParentStream), not the
            // dictionary itself, so the entry holds a stream as its entry info declares.
            set => this.dictionary[FontFileEntryInfo] = value != null ? value.Dictionary.ParentStream : null;
        }

        /// <summary>
        /// Gets/Sets the <see cref="PdfEmbeddedFontProgram"/> object containing the font type 2 embedded font program for this descriptor.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfEmbeddedFontProgram FontFile2
        {
            // Read by ToFace first when choosing an embedded program; same cast-and-attach pattern
            // as FontFile.
            get => ((PdfStream)this.dictionary[FontFile2EntryInfo])?.Dictionary.GetOrCreateAttachedObject<PdfEmbeddedFontProgram>();
            // Stores the owning stream, or null when no program is given.
            set => this.dictionary[FontFile2EntryInfo] = value != null ? value.Dictionary.ParentStream : null;
        }

        /// <summary>
        /// Gets/Sets the <see cref="PdfEmbeddedFontProgram"/> object containing the font type 3 or OpenType embedded font program for this descriptor.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfEmbeddedFontProgram FontFile3
        {
            // ToFace uses this program only when its Subtype is OpenType; other FontFile3 subtypes
            // fall through to the resolver.
            get => ((PdfStream)this.dictionary[FontFile3EntryInfo])?.Dictionary.GetOrCreateAttachedObject<PdfEmbeddedFontProgram>();
            // Same ParentStream write as the other font file setters.
            set => this.dictionary[FontFile3EntryInfo] = value != null ? value.Dictionary.ParentStream : null;
        }

        /// <summary>
        /// Gets/Sets the character set.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string CharSet
        {
            // Byte-decoded like FontFamily; a missing entry gives null.
            get => this.dictionary.GetValue<PdfString>(CharSetEntryInfo)?.ToString(PdfEncoding.Byte);
            // Null writes null; otherwise the value is stored as a byte-encoded literal string.
            set => this.dictionary[CharSetEntryInfo] = value != null ? PdfString.Create(value, PdfEncoding.Byte, PdfStringForm.Literal) : null;
        }

        /// <summary>
        /// Obtains the font face.
        /// </summary>
        /// <param name="styleSimulations">The requested font style simulations.</param>
        /// <param name="fromEmbeddedFontProgram">The font comes from an embedded font program (otherwise only the FontDescriptor information will be used).</param>
        internal PdfFontFace ToFace(
          StyleSimulations styleSimulations,
          bool fromEmbeddedFontProgram
          )
        {
            // The name after WithoutSubsetPrefix is used for both the standard-font check and
            // every resolver call below.
            var fontName = this.FontName.WithoutSubsetPrefix;

            // Standard font without embedded program?
            var fontType = fontName.Standard;
            // The standard face is chosen only when the name is a known standard font and none of
            // the three font file keys is present; a descriptor holding only FontFile skips this
            // branch and, since FontFile is not read below, ends at the resolver.
            if (fontType != PdfStandardFontName.Unknown
                && !this.dictionary.ContainsKey(FontFileEntryInfo.Key)
                && !this.dictionary.ContainsKey(FontFile2EntryInfo.Key)
                && !this.dictionary.ContainsKey(FontFile3EntryInfo.Key))
            {
                // Converts the standard-font enum to its PDF name string to look up the built-in
                // face.
                return PdfFonts.GetStandardFontFace(
                  PdfEnum.GetName(fontType).ToString()
                  );
            }

            // Let's try embedding first!
            if (fromEmbeddedFontProgram)
            {
                // Prefers FontFile2; FontFile3 is taken only when its Subtype is OpenType, and
                // FontFile is never considered here.
                var fontProgram = this.FontFile2
                  ?? (this.FontFile3?.Subtype == PdfObjectType.OpenType ? this.FontFile3 : null);
                // With no usable program the method goes straight to the resolver fallback.
                if (fontProgram != null)
                {
                    // Any matching font file item?
                    var fontFileItem = fontProgram.PackUri.File[styleSimulations];
                    // The file item is looked up by the requested style simulations; a null item
                    // also drops through to the resolver fallback at the end.
                    if (fontFileItem != null)
                    {
                        // The family comes from the file item's canonical FontFamily when it has
                        // one, otherwise from a resolver lookup using the same arguments as the
                        // fallback; Italic is passed only when its flag bit is set, else null, and
                        // the item's axes and the item itself go with it into the face.
                        return new PdfFontFace(
                          fontFileItem.FontFamily != null
                            ? PdfFontFamily.FromCanonical(fontFileItem.FontFamily)
                            : PdfFontFaceResolver.Resolve(
                              fontName.ToString(),
                              styleSimulations,
                              this.FontFamily,
                              this.Flags.Is(PdfFontDescriptorFlags.Italic) ? (PdfFontStyle?)PdfFontStyle.Italic : null,
                              this.FontWeight,
                              this.FontStretch
                              ).Family,
                          fontFileItem.Axes,
                          fontFileItem
                          );
                    }
                }
            }

            // Fallback case!
            return PdfFontFaceResolver.Resolve(
              fontName.ToString(),
              styleSimulations,
              this.FontFamily,
              this.Flags.Is(PdfFontDescriptorFlags.Italic) ? (PdfFontStyle?)PdfFontStyle.Italic : null,
              this.FontWeight,
              this.FontStretch
              );
        }

        #region IFontDescriptor

        /// <summary>
        /// Checks if it's a symbolic font.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IFontDescriptor.IsSymbolic => this.Flags.IsSymbolic();

        /// <summary>
        /// Gets the PostScript name of the font.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string IFontDescriptor.PostScriptName => this.FontName.ValueWithoutSubsetPrefix.ToString();

        /// <summary>
        /// Gets the font family name.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string IFontDescriptor.FontFamilyName => this.FontFamily;

        /// <summary>
        /// Gets the font weight.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IFontDescriptor.Weight => (int)this.FontWeight.GetValueOrDefault(PdfFontWeight.Normal);

        /// <summary>
        /// Gets the font stretch.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IFontDescriptor.Stretch => (int)this.FontStretch.GetValueOrDefault(PdfFontStretch.Normal);

        /// <summary>
        /// Gets whether italic.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IFontDescriptor.Italic => this.Flags.Is(PdfFontDescriptorFlags.Italic);

        /// <summary>
        /// Gets the ascent.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double IFontDescriptor.Ascent => this.Ascent.GetValueOrDefault(800) / 1000;

        /// <summary>
        /// Gets the descent.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double IFontDescriptor.Descent => Math.Abs(this.Descent.GetValueOrDefault(200)) / 1000;

        #endregion
    }
}
