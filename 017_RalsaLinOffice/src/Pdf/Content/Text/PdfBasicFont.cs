/*
 * Wraps a PDF font dictionary in a typed font object chosen by its Subtype entry, and keeps that
 * wrapper attached to the dictionary so later lookups reuse it. Derived data (the embedded font
 * program, the ToUnicode CMap and the space displacement) is computed on first access and kept in
 * Defined fields; only the program and the displacement have Invalidate methods to reset them.
 * ToFace produces a drawable face, first from the font descriptor and then by resolving the base
 * font name for each subtype. The clone methods commit pending face changes before copying the
 * dictionary, then rewrap the copy through the same subtype factory.
 */
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Pdf.Content.Text.FontPrograms;
using RalsaLin.Office.Pdf.Content.Text.Formatting;
using RalsaLin.Office.Pdf.Objects;
using System;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Content.Text
{
    internal abstract class PdfBasicFont : PdfContentResource
    {
        #region Static Methods
        /// <summary>
        /// Any object already attached to the dictionary is returned as a PdfBasicFont, and the
        /// cast throws if it is some other type. Otherwise the Subtype is read against
        /// expectedSubtypes and the matching wrapper is created and attached, with MMType1 sharing
        /// PdfType1Font. A missing subtype, or one the switch does not handle, gives null.
        /// </summary>
        internal static PdfBasicFont FromDictionaryInternal(PdfDictionary dictionary)
        {
            var cache = dictionary.AttachedObject;

            if (cache != null)
                return (PdfBasicFont)cache;


            var subtype = dictionary.GetSubtypeValue(true, false, true, expectedSubtypes);

            if (subtype != null)
            {
                switch (subtype.Value)
                {
                    case PdfObjectType.Type0: return dictionary.GetOrCreateAttachedObject<PdfType0Font>();
                    case PdfObjectType.Type1: case PdfObjectType.MMType1: return dictionary.GetOrCreateAttachedObject<PdfType1Font>();
                    case PdfObjectType.Type3: return dictionary.GetOrCreateAttachedObject<PdfType3Font>();
                    case PdfObjectType.TrueType: return dictionary.GetOrCreateAttachedObject<PdfTrueTypeFont>();
                }
            }

            return null;
        }

        /// <summary>
        /// Returns the <see cref="PdfBasicFont"/> instance that wraps the specified <see cref="PdfDictionary"/> instance.
        /// </summary>
        /// <param name="dictionary"><see cref="PdfDictionary"/> instance that represents a <see cref="PdfBasicFont"/>.</param>
        /// <returns>The <see cref="PdfBasicFont"/> instance that wraps <paramref name="dictionary"/>.</returns>
        /// <exception cref="System.ArgumentNullException"><paramref name="dictionary"/> is <see langword="null"/>.</exception>
        public static PdfBasicFont FromDictionary(PdfDictionary dictionary)
        {
            // Only the public entry point checks for null, because FromDictionaryInternal
            // dereferences the dictionary straight away.
            if (dictionary == null)
                throw new ArgumentNullException(nameof(dictionary));

            return FromDictionaryInternal(dictionary);
        }
        #endregion

        #region Construtors
        /// <summary>
        /// Attaching the instance here is what lets FromDictionaryInternal return this same wrapper
        /// on later calls for the dictionary.
        /// </summary>
        private protected PdfBasicFont(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;

            this.dictionary.AttachedObject = this;
        }
        /// <summary>
        /// Builds a new font on a fresh indirect dictionary. The supplied CMap goes into the cache
        /// field, so the ToUnicode getter uses it rather than reading a ToUnicode stream.
        /// </summary>
        internal PdfBasicFont(PdfBasicFontFace documentFace, PdfToUnicodeCMap toUnicode)
            : this(PdfDictionary.CreateIndirect())
        {
            this.DocumentFace = documentFace;
            this.toUnicode = toUnicode;
        }
        #endregion

        #region Fields
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected readonly PdfDictionary dictionary;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfFontProgram> embeddedFontProgram;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfToUnicodeCMap> toUnicode;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<double> spaceDisplacement;
        #endregion

        #region Properties
        #region Instance
        internal sealed override PdfBasicCollection Source => dictionary;
        internal sealed override PdfDictionary Dictionary => dictionary;
        internal sealed override PdfResourceKey ResourceKey
        {
            get => base.ResourceKey;
            set
            {
                base.ResourceKey = value;

                // Once a simple font belongs to a resource container, its Name entry is cleared.
                // The cast assumes that every font reporting IsSimple derives from PdfSimpleFont.
                if (ResourceKey.Container != null && this.IsSimple)
                    ((PdfSimpleFont)this).Name = default;
            }
        }
        internal Formatting.PdfBasicFontFace DocumentFace { get; }
        #endregion
        #endregion

        #region Instance Properties
        /// <summary>
        /// Gets or sets the font's subtype.
        /// </summary>
        /// <value>The font's subtype.</value>
        internal abstract override PdfObjectType Subtype { get; set; }
        /// <summary>
        /// Gets or sets the font's type.
        /// </summary>
        /// <value>The font's type.</value>
        internal sealed override PdfObjectType Type
        {
            get => this.GetTypeValue(true, PdfObjectType.Font);
            set => this.SetTypeValue(value, true, PdfObjectType.Font);
        }
        /// <summary>
        /// Gets or sets the PDF base font.
        /// </summary>
        /// <value>The PDF base font.</value>
        /// <remarks>
        /// Isn't valid for a Type 3 font.
        /// </remarks>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFontName BaseFont
        {
            get
            {
                // A missing BaseFont entry yields a PdfFontName wrapping null instead of throwing.
                return new PdfFontName(dictionary.GetValue<PdfName>(BaseFontEntryInfo));
            }
            set
            {
                // ValueOrNull means a default PdfFontName writes null to the entry.
                dictionary[BaseFontEntryInfo] = value.ValueOrNull;
            }
        }
        /// <summary>
        /// Gets a value that indicates whether the PDF text showing operators
        /// can consume one byte at a time as simple glyph selectors
        /// or are more complex and consume multiple bytes per glyph.
        /// </summary>
        /// <remarks>
        /// Type 1, MMType1 and Type 3 are simple in contrast to composite fonts
        /// like Type 0 fonts and predefined CMap-based TrueType fonts.
        /// </remarks>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract bool IsSimple { get; }
        /// <summary>
        /// Gets a value that indicates whether the <see cref="PdfBasicFont"/> instance
        /// supports vertical writing mode or not.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract bool IsVerticalWritingMode { get; }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract PdfFontDescriptor FontDescriptor { get; }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected PdfStream ToUnicodeEntry
        {
            get
            {
                // The entry may hold a name as well as a stream, but only a stream is returned
                // here; a name reads as null.
                return dictionary[ToUnicodeEntryInfo] as PdfStream;
            }
            set
            {
                dictionary[ToUnicodeEntryInfo] = value;
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFontProgram EmbeddedFontProgram
        {
            get
            {
                // The abstract GetEmbeddedFontProgram runs only while the cache is undefined.
                return embeddedFontProgram.IsDefined ? embeddedFontProgram : (embeddedFontProgram = GetEmbeddedFontProgram());
            }
        }
        private protected abstract PdfFontProgram GetEmbeddedFontProgram();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfToUnicodeCMap ToUnicode
        {
            get
            {
                // The CMap is built from the ToUnicode stream on first access; when there is no
                // stream or parsing fails, null is stored in the cache field.
                return toUnicode.IsDefined ? toUnicode : (toUnicode = CreateToUnicode(this.ToUnicodeEntry));
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal double SpaceDisplacement
        {
            get => spaceDisplacement.IsDefined ? spaceDisplacement : (spaceDisplacement = CalculateSpaceDisplacement());
        }
        #endregion

        #region Instance Methods
        internal override void Initialize()
        {
            // The Type entry is required to be Font, so derived Initialize overrides call this
            // before setting their own Subtype.
            this.Type = PdfObjectType.Font;
        }
        private static PdfToUnicodeCMap CreateToUnicode(PdfStream stream)
        {
            try
            {
                // Any exception while parsing the embedded CMap is swallowed, and the font is then
                // treated as having no ToUnicode mapping.
                return stream?.Dictionary.GetOrCreateAttachedObject<PdfEmbeddedCMap>().ToUnicodeCMap;
            }
            catch { /* No error reporting for ToUnicode obtaining error. */ }

            return null;
        }
        /// <summary>
        /// Requires a ToUnicode stream whose dictionary already has a PdfEmbeddedCMap attached, as
        /// the ToUnicode getter does; otherwise the cast or dereference throws.
        /// </summary>
        internal void SaveToUnicode()
        {
            ((PdfEmbeddedCMap)ToUnicodeEntry.Dictionary.AttachedObject).Save();
        }
        internal void InvalidateEmbeddedFontProgram()
        {
            this.embeddedFontProgram = default;
        }
        internal void InvalidateSpaceDisplacement()
        {
            this.spaceDisplacement = default;
        }
        /// <summary>
        /// The font descriptor's face wins when it gives one. Otherwise the BaseFont name, with its
        /// subset prefix removed, is resolved according to the subtype. Type 1 names recognised as
        /// standard fonts map to the built-in standard faces, and Type0 uses its descendant font's
        /// name. Any other subtype, or a failed resolution, ends in NullFontFace, so the result is
        /// never null.
        /// </summary>
        internal PdfFontFace ToFace(StyleSimulations styleSimulations, bool fromEmbeddedFontProgram = false)
        {
            var face = this.FontDescriptor?.ToFace(styleSimulations, fromEmbeddedFontProgram);

            if (face != null)
                return face;

            switch (this.Subtype)
            {
                case PdfObjectType.Type1:
                    {
                        var baseFont = this.BaseFont.WithoutSubsetPrefix;
                        var standardName = baseFont.Standard;

                        // A non-default standard name selects a built-in face by its enum name;
                        // any other Type 1 name goes to the general resolver with the style
                        // simulations.
                        face = standardName != default
                            ? PdfFonts.GetStandardFontFace(PdfEnum.GetName<PdfStandardFontName>(standardName).ToString())
                            : PdfFontFaceResolver.Resolve(baseFont.ToString(), styleSimulations);
                        break;
                    }
                case PdfObjectType.TrueType:
                    {
                        face = PdfFontFaceResolver.Resolve(this.BaseFont.WithoutSubsetPrefix.ToString(), styleSimulations);
                        break;
                    }
                case PdfObjectType.Type0:
                    {
                        var descendantFont = ((PdfType0Font)this).DescendantFont;

                        face = PdfFontFaceResolver.Resolve(descendantFont.BaseFont.WithoutSubsetPrefix.ToString(),
                            styleSimulations);
                        break;
                    }
            }

            return face ?? PdfFonts.NullFontFace;
        }

        private protected sealed override PdfContentResource CloneIfNeededCore(PdfDocument document)
        {
            return this.CloneIfNeeded(document);
        }
        internal PdfBasicFont CloneIfNeeded(PdfDocument document)
        {
            // Pending edits to the document face are accepted before copying, so the copied
            // dictionary carries them.
            this.DocumentFace?.AcceptChanges();

            // When VerifyOrSetOrClone produces a new container, the copy is wrapped through the
            // subtype factory; otherwise this instance is already usable in the target document
            // and is returned unchanged.
            if (VerifyOrSetOrClone(dictionary, document, true, out var newContainer))
                return FromDictionaryInternal((PdfDictionary)newContainer);

            return this;
        }
        internal PdfBasicFont Clone(PdfCloneContext context)
        {
            this.DocumentFace?.AcceptChanges();

            // The dictionary copy comes from the clone context's GetOrClone, and the result is
            // wrapped through FromDictionaryInternal.
            return FromDictionaryInternal((PdfDictionary)context.GetOrClone(dictionary));
        }
        #endregion

        #region Private Methods
        /// <summary>
        /// The font's one-byte Space string is measured at size 1 with a fresh text format, and the
        /// displacement of the first valid character whose Unicode starts with a space is taken. If
        /// that gives 0, a vertical font uses its descendant's DefaultHeight. A horizontal font
        /// uses a quarter of the first non-zero descriptor metric, or 250 when nothing is found.
        /// Every path is then scaled by 0.75. Example: MissingWidth 0 and AvgWidth 400 give 400 ×
        /// 0.25 = 100, then 75; with no descriptor and no usable glyph the result is 250 × 0.75 =
        /// 187.5.
        /// </summary>
        private double CalculateSpaceDisplacement()
        {
            var textFormat = PdfTextFormatData.Initial.Clone(null);
            textFormat.Font = this;
            textFormat.Size = 1;

            double displacement = 0;

            using (var enumerator = new PdfEncodedContentString(Space).GetEnumerator(textFormat,
                calculateDisplacements: true, calculateUnicode: true))
            {
                while (enumerator.MoveNext())
                {
                    // Characters the encoding reports as not valid are skipped, so an undefined
                    // code does not supply a width.
                    if (enumerator.Current.Status != PdfEncodedCharStatus.Valid)
                        continue;
                    if (!enumerator.CurrentUnicodeStartsWithSpace)
                        continue;

                    displacement = enumerator.Current.Displacement;
                    break;
                }
            }

            if (displacement == 0)
            {
                if (this.IsVerticalWritingMode)
                {
                    // Vertical writing is assumed to occur only on Type0 fonts; this cast throws
                    // for any other class.
                    displacement = ((PdfType0Font)this).DescendantFont.DefaultHeight;
                }
                else
                {
                    var fontDescriptor = this.FontDescriptor;

                    if (fontDescriptor != null)
                    {
                        displacement = fontDescriptor.MissingWidth;

                        if (displacement == 0)
                            displacement = fontDescriptor.AvgWidth;
                        // Ascent, MaxWidth and the bounding box width are tried only when both
                        // width entries are zero, in that order.
                        if (displacement == 0)
                        {
                            displacement = fontDescriptor.Ascent ?? 0;

                            if (displacement == 0)
                                displacement = fontDescriptor.MaxWidth;
                            if (displacement == 0)
                                displacement = fontDescriptor.FontBBox?.Width ?? 0;
                        }

                        // Only values taken from the descriptor are quartered; the glyph
                        // displacement and DefaultHeight are used as they stand.
                        displacement *= 0.25;
                    }
                }
            }

            if (displacement == 0)
                displacement = 250.0;

            // This factor applies to every result, including the measured glyph and the 250
            // fallback.
            displacement *= 0.75;

            return displacement;
        }
        /// <summary>
        /// The one-byte literal string passed through the font's encoding. Whether its byte counts
        /// as a space is decided by the CurrentUnicodeStartsWithSpace check, not assumed.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfString Space = PdfString.Create(PdfStringForm.Literal, new byte[] { 0x20 });
        #endregion

        #region Static Fields
        /// <summary>
        /// The subtypes FromDictionaryInternal accepts when reading the Subtype entry.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfObjectType[] expectedSubtypes = new PdfObjectType[]
        {
            PdfObjectType.Type0,
            PdfObjectType.Type1,
            PdfObjectType.MMType1,
            PdfObjectType.Type3,
            PdfObjectType.TrueType
        };
        /// <summary>
        /// The declared value types allow a name or a stream, but ToUnicodeEntry works with streams
        /// only.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ToUnicodeEntryInfo = new PdfDictionaryEntryInfo(
            "ToUnicode",
            PdfValueTypes.Name | PdfValueTypes.Stream,
            263,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo BaseFontEntryInfo = new PdfDictionaryEntryInfo(
            "BaseFont",
            PdfValueTypes.Name,
            254,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Required);
        #endregion
    }
}
