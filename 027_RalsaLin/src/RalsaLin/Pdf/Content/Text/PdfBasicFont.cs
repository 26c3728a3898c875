/*
 * Wraps a PDF font dictionary as a typed font object and keeps exactly one wrapper per dictionary,
 * because each wrapper stores itself as the dictionary's attached object. FromDictionaryInternal
 * returns that attached wrapper when there is one; otherwise it builds the wrapper class that
 * matches the Subtype entry. The embedded font program, the ToUnicode CMap and the space
 * displacement are computed on first read and cached in Defined fields, and the Invalidate methods
 * clear those caches. ToFace tries the font descriptor first, then falls back to a face looked up
 * by the BaseFont name. The cloning methods call AcceptChanges on DocumentFace before the
 * dictionary is checked or copied.
 */
using RalsaLin.Drawing;
using RalsaLin.Pdf.Content.Text.Formatting;
using RalsaLin.Pdf.Objects;
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Text;
using RalsaLin.Pdf.Text.Fonts;

namespace RalsaLin.Pdf.Content.Text
{
    /// <summary>
    /// Subclasses supply Subtype, IsSimple, IsVerticalWritingMode, FontDescriptor and the embedded
    /// font program; everything else here is built on those members.
    /// </summary>
    internal abstract class PdfBasicFont : PdfContentResource
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract override PdfObjectType Subtype { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal sealed override PdfBasicCollection Source
            => dictionary;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal sealed override PdfDictionary Dictionary
            => dictionary;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal sealed override PdfResourceKey ResourceKey
        {
            get => base.ResourceKey;
            // The base key is assigned first, so the check below sees the new key. When the key
            // has a container and the font is simple, the simple font's Name is cleared. The cast
            // requires every font that reports IsSimple to derive from PdfSimpleFont.
            set
            {
                base.ResourceKey = value;
                if (ResourceKey.Container != null && IsSimple)
                {
                    ((PdfSimpleFont)this).Name = null;
                }
            }
        }

        /// <summary>
        /// Set only by the constructor that builds a new dictionary, so it is null for wrappers
        /// created from an existing dictionary.
        /// </summary>
        internal PdfBasicFontFace DocumentFace { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfString Space = PdfString.Create(PdfStringForm.Literal, new byte[] { 0x20 });

        /// <summary>
        /// Subtypes accepted when reading the dictionary. MMType1 gets the same PdfType1Font
        /// wrapper as Type1.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfObjectType[] expectedSubtypes = new[]
        {
            PdfObjectType.Type0,
            PdfObjectType.Type1, PdfObjectType.MMType1,
            PdfObjectType.Type3,
            PdfObjectType.TrueType,
        };

        /// <summary>
        /// Entry descriptor: the key, the allowed value types, a number, the minimum PDF version
        /// and whether the entry is optional. ToUnicodeEntry returns only the stream form of this
        /// entry.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ToUnicodeEntryInfo = new PdfDictionaryEntryInfo(
            "ToUnicode", PdfValueTypes.Name | PdfValueTypes.Stream,
            263, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo BaseFontEntryInfo = new PdfDictionaryEntryInfo(
            "BaseFont", PdfValueTypes.Name,
            254, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected readonly PdfDictionary dictionary;
        /// <summary>
        /// A default Defined value marks the cache as empty. InvalidateEmbeddedFontProgram and
        /// InvalidateSpaceDisplacement reset these fields to default, so the next read recomputes
        /// them.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<FontPrograms.PdfFontProgram> embeddedFontProgram;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfToUnicodeCMap> toUnicode;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<double> spaceDisplacement;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract bool IsSimple { get; }
        /// <summary>
        /// Returns the existing wrapper when one is attached, so repeated calls on the same
        /// dictionary give the same instance. Otherwise it returns a new wrapper for the subtype,
        /// or null when Subtype is missing or not in expectedSubtypes.
        /// </summary>
        internal static PdfBasicFont FromDictionaryInternal(PdfDictionary dictionary)
        {
            if (dictionary.AttachedObject != null)
            {
                return (PdfBasicFont)dictionary.AttachedObject;
            }

            PdfObjectType? subtype = dictionary.GetSubtypeValue(true, false, true, expectedSubtypes);

            if (subtype.HasValue)
            {
                switch (subtype)
                {
                    case PdfObjectType.Type0:
                        return dictionary.GetOrCreateAttachedObject<PdfType0Font>();

                    case PdfObjectType.Type1:
                    case PdfObjectType.MMType1:
                        return dictionary.GetOrCreateAttachedObject<PdfType1Font>();

                    case PdfObjectType.Type3:
                        return dictionary.GetOrCreateAttachedObject<PdfType3Font>();

                    case PdfObjectType.TrueType:
                        return dictionary.GetOrCreateAttachedObject<PdfTrueTypeFont>();
                }
            }

            return null;
        }

        public static PdfBasicFont FromDictionary(PdfDictionary dictionary)
        {
            if (dictionary == null)
            {
                throw new ArgumentNullException(nameof(dictionary));
            }

            return FromDictionaryInternal(dictionary);
        }

        /// <summary>
        /// Attaching here is what lets FromDictionaryInternal find this instance again later.
        /// </summary>
        private protected PdfBasicFont(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            dictionary.AttachedObject = this;
        }

        /// <summary>
        /// Builds a new indirect dictionary and stores the supplied CMap in the toUnicode cache
        /// field.
        /// </summary>
        internal PdfBasicFont(PdfBasicFontFace documentFace, PdfToUnicodeCMap toUnicode)
            : this(PdfDictionary.CreateIndirect())
        {
            DocumentFace = documentFace;
            this.toUnicode = toUnicode;
        }

        internal override void Initialize()
            => Type = PdfObjectType.Font;

        internal sealed override PdfObjectType Type
        {
            get => this.GetTypeValue(true, PdfObjectType.Font);

            set => this.SetTypeValue(value, true, PdfObjectType.Font);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFontName BaseFont
        {
            get => new PdfFontName(dictionary.GetValue<PdfName>(BaseFontEntryInfo));
            set => dictionary[BaseFontEntryInfo] = value.ValueOrNull;
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected PdfStream ToUnicodeEntry
        {
            // Yields null when the entry is absent and also when it holds a name instead of a
            // stream.
            get => dictionary[ToUnicodeEntryInfo] as PdfStream;
            set => dictionary[ToUnicodeEntryInfo] = value;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal FontPrograms.PdfFontProgram EmbeddedFontProgram
        {
            get
            {
                // Computed once on first read; InvalidateEmbeddedFontProgram forces the next read
                // to call GetEmbeddedFontProgram again.
                if (!embeddedFontProgram.IsDefined)
                {
                    embeddedFontProgram = GetEmbeddedFontProgram();
                }
                return embeddedFontProgram;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfToUnicodeCMap ToUnicode
        {
            get
            {
                if (!toUnicode.IsDefined)
                {
                    toUnicode = CreateToUnicode(ToUnicodeEntry);
                }

                return toUnicode;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal double SpaceDisplacement
        {
            get
            {
                if (!spaceDisplacement.IsDefined)
                {
                    spaceDisplacement = CalculateSpaceDisplacement();
                }

                return spaceDisplacement;
            }
        }

        /// <summary>
        /// A null stream gives null. Any exception while parsing is caught and also gives null, so
        /// a ToUnicode stream that fails to parse is treated like a missing one.
        /// </summary>
        private static PdfToUnicodeCMap CreateToUnicode(PdfStream stream)
        {
            try
            {
                return (PdfToUnicodeCMap)stream?.Dictionary.GetOrCreateAttachedObject<PdfEmbeddedCMap>().ToUnicodeCMap;
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// Requires a ToUnicode stream whose dictionary already has a PdfEmbeddedCMap attached,
        /// such as one created by reading ToUnicode. Otherwise the cast or the member access
        /// throws.
        /// </summary>
        internal void SaveToUnicode()
            => ((PdfEmbeddedCMap)ToUnicodeEntry.Dictionary.AttachedObject).Save();

        internal void InvalidateEmbeddedFontProgram()
            => embeddedFontProgram = default;

        internal void InvalidateSpaceDisplacement()
            => spaceDisplacement = default;

        /// <summary>
        /// Never returns null. It uses the descriptor's face when there is one, otherwise a face
        /// found by BaseFont for Type1, TrueType and Type0. Every other subtype, such as Type3,
        /// ends with NullFontFace.
        /// </summary>
        internal PdfFontFace ToFace(StyleSimulations styleSimulations, bool fromEmbeddedFontProgram = false)
        {
            PdfFontFace face = FontDescriptor?.ToFace(styleSimulations, fromEmbeddedFontProgram);
            if (face != null)
            {
                return face;
            }

            PdfFontName baseFont;
            PdfStandardFontName baseFontStandard;
            switch (Subtype)
            {
                case PdfObjectType.Type1:
                    baseFont = BaseFont;
                    // The subset prefix is removed so the lookup uses the plain font name.
                    baseFont = baseFont.WithoutSubsetPrefix;
                    baseFontStandard = baseFont.Standard;
                    // Type1 names recognised as standard fonts are served from PdfFonts' standard
                    // faces. All other names go through PdfFontFaceResolver with the style
                    // simulations.
                    if (baseFontStandard != PdfStandardFontName.Unknown)
                    {
                        face = PdfFonts.GetStandardFontFace(PdfEnum.GetName(baseFontStandard).ToString());
                    }
                    else
                    {
                        face = PdfFontFaceResolver.Resolve(baseFont.ToString(), styleSimulations);
                    }
                    break;
                case PdfObjectType.TrueType:
                    baseFont = BaseFont;
                    baseFont = baseFont.WithoutSubsetPrefix;
                    face = PdfFontFaceResolver.Resolve(baseFont.ToString(), styleSimulations);
                    break;
                case PdfObjectType.Type0:
                    // For Type0 fonts the name comes from the descendant font, not from this
                    // dictionary.
                    baseFont = ((PdfType0Font)this).DescendantFont.BaseFont;
                    baseFont = baseFont.WithoutSubsetPrefix;
                    face = PdfFontFaceResolver.Resolve(baseFont.ToString(), styleSimulations);
                    break;
            }

            return face ?? PdfFonts.NullFontFace;
        }

        private protected sealed override PdfContentResource CloneIfNeededCore(PdfDocument document)
            => CloneIfNeeded(document);

        /// <summary>
        /// When VerifyOrSetOrClone reports that a copy was made, the copied dictionary gets its own
        /// wrapper. Otherwise this instance is returned unchanged.
        /// </summary>
        internal PdfBasicFont CloneIfNeeded(PdfDocument document)
        {
            DocumentFace?.AcceptChanges();
            if (VerifyOrSetOrClone(dictionary, document, true, out PdfBasicContainer clone))
            {
                return FromDictionaryInternal((PdfDictionary)clone);
            }
            return this;
        }

        internal PdfBasicFont Clone(PdfCloneContext context)
        {
            DocumentFace?.AcceptChanges();
            return FromDictionaryInternal((PdfDictionary)context.GetOrClone(dictionary));
        }

        /// <summary>
        /// Measures code 0x20 at size 1 with a copy of the initial text format. The displacement of
        /// the first character with status 0 whose Unicode starts with a space is taken. If that
        /// gives 0, font metrics are used instead, then 250, and the result is always scaled by
        /// 0.75.
        /// </summary>
        private double CalculateSpaceDisplacement()
        {
            PdfTextFormatData format = PdfTextFormatData.Initial.Clone(null);
            format.Font = this;
            format.Size = 1;

            double result = 0;
            using (var chars = new PdfEncodedContentString(Space).GetEnumerator(format, true, true))
            {
                while (chars.MoveNext())
                {
                    if (chars.Current.Status == 0 && chars.CurrentUnicodeStartsWithSpace)
                    {
                        result = chars.Current.Displacement;
                        break;
                    }
                }
            }

            if (result == 0)
            {
                if (IsVerticalWritingMode)
                {
                    // The cast requires vertical writing mode to occur only on Type0 fonts.
                    result = ((PdfType0Font)this).DescendantFont.DefaultHeight;
                }
                else
                {
                    var fontDescriptor = FontDescriptor;
                    if (fontDescriptor != null)
                    {
                        result = fontDescriptor.MissingWidth;
                        if (result == 0)
                        {
                            result = fontDescriptor.AvgWidth;
                        }
                        if (result == 0)
                        {
                            result = fontDescriptor.Ascent.GetValueOrDefault();
                            if (result == 0)
                            {
                                result = fontDescriptor.MaxWidth;
                            }
                            if (result == 0)
                            {
                                result = fontDescriptor.FontBBox?.Width ?? 0;
                            }
                        }
                        // Example: MissingWidth 0, AvgWidth 0 and Ascent 800 give 800 × 0.25 =
                        // 200, and the final result is 200 × 0.75 = 150.
                        result *= 0.25;
                    }
                }
            }

            if (result == 0)
            {
                // With no usable measurement or metric, the result is 250 × 0.75 = 187.5.
                result = 250;
            }

            result *= 0.75;
            return result;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract bool IsVerticalWritingMode { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract PdfFontDescriptor FontDescriptor { get; }
        /// <summary>
        /// Called only when the embeddedFontProgram cache is empty.
        /// </summary>
        private protected abstract FontPrograms.PdfFontProgram GetEmbeddedFontProgram();
    }
}
