/*
 * Lays out lines of the library's paragraphs with the WPF text formatter and turns the result into
 * the library's line elements. FormatLine wraps the paragraph in a WpfTextParagraph text source
 * and asks WPF for one line. It draws that line into a DrawingGroup, collects the glyph run
 * drawings and rebuilds each one through GlyphRunBuffer. Between the glyph runs it inserts the
 * embedded objects whose positions were recorded while the line was drawn. The WPF paragraph,
 * previous line and previous line break persist between calls, so successive lines of a paragraph
 * can carry WPF's break state forward. Typeface and language lookups are cached for the
 * formatter's lifetime, and Dispose releases the WPF formatter and the last line and break still
 * held.
 */
namespace RalsaLin.Drawing.Text.Formatting
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Globalization;
    using System.Reflection;
    using System.Windows.Markup;
    using System.Windows.Media;
    using System.Windows.Media.TextFormatting;
    using RalsaLin.Collections;

    internal sealed class WpfTextFormatter : TextFormatter
    {
        #region Private Fields

        /// <summary>
        /// Reused for every line. Each line is drawn into it and then scanned for glyph run
        /// drawings.
        /// </summary>
        private readonly DrawingGroup wpfLineContent;
        /// <summary>
        /// Chooses between the Display and Ideal WPF formatting modes when the WPF formatter is
        /// created, and decides which Mode is reported.
        /// </summary>
        private readonly bool useGDICompatibleFontMetrics;
        /// <summary>
        /// Passed to every WPF run-properties conversion. A NaN value means the text source's own
        /// PixelsPerDip is left unset.
        /// </summary>
        private readonly double pixelsPerDip;
        private readonly System.Windows.Media.TextFormatting.TextFormatter wpfTextFormatter;
        /// <summary>
        /// Replaced only when FormatLine receives a paragraph other than the one LineBuilder
        /// currently holds.
        /// </summary>
        private WpfTextParagraph wpfParagraph;
        /// <summary>
        /// The last WPF line is kept alive until the next call so its line break can be read. It is
        /// disposed when replaced or on Dispose.
        /// </summary>
        private System.Windows.Media.TextFormatting.TextLine wpfPreviousLine;
        /// <summary>
        /// The break that was passed into the last WPF FormatLine call, together with the start
        /// index it was used at. It is reused when the same start is formatted again.
        /// </summary>
        private TextLineBreak wpfPreviousLineBreak;
        private int wpfPreviousLineBreakFirstCharIndex;
        private IWpfFontPackageProvider fontPackageProvider;
        /// <summary>
        /// Returned as the preceding text for runs that are not characters. It supplies a length
        /// but no characters or culture.
        /// </summary>
        private static readonly CultureSpecificCharacterBufferRange emptyCultureSpecificCharacterBufferRange = new CultureSpecificCharacterBufferRange(null, CharacterBufferRange.Empty);
        /// <summary>
        /// Maps a WPF font Uri plus style simulations to the resolved canonical glyph typeface, so
        /// each one is resolved only once.
        /// </summary>
        private readonly Dictionary<GlyphTypefaceIdentifier, CanonicalGlyphTypeface> glyphTypefaceCache = new Dictionary<GlyphTypefaceIdentifier, CanonicalGlyphTypeface>();

        /// <summary>
        /// A TemporaryTypeface used to create and cache new CanonicalTypefaces to initialize Canonical properties with.
        /// </summary>
        private readonly TemporaryTypeface temporaryTypeface = new TemporaryTypeface();
        /// <summary>
        /// Maps a WPF language to the library Language, so each IETF tag is looked up only once.
        /// </summary>
        private readonly Dictionary<XmlLanguage, Language> languageCache = new Dictionary<XmlLanguage, Language>();
        /// <summary>
        /// Cleared and refilled for each line, so the list is never reallocated between calls.
        /// </summary>
        private readonly ArrayList<GlyphRunDrawing> wpfLineDrawings = new ArrayList<GlyphRunDrawing>();

        #endregion

        #region constructors

        internal WpfTextFormatter(bool useGDICompatibleFontMetrics, IWpfFontPackageProvider fontPackageProvider, double pixelsPerDip)
        {
            WpfDispatcherHandler.Handle();

            wpfLineContent = new DrawingGroup();
            this.useGDICompatibleFontMetrics = useGDICompatibleFontMetrics;
            wpfTextFormatter = TextFormatterCreator.Create(useGDICompatibleFontMetrics);
            this.fontPackageProvider = fontPackageProvider;
            this.pixelsPerDip = pixelsPerDip;
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// GDI-compatible metrics are reported as WPFDisplay, and ideal metrics as WPF.
        /// </summary>
        public override TextFormattingMode Mode => useGDICompatibleFontMetrics ? TextFormattingMode.WPFDisplay : TextFormattingMode.WPF;

        #endregion

        #region Public Methods

        public override TextLine FormatLine(
            TextParagraph paragraph,
            int firstCharIndex,
            double paragraphWidth
        )
        {
            // Null means WPF starts the line without earlier break state, as for the first line of
            // a new paragraph.
            TextLineBreak wpfLineBreak = null;

            // When LineBuilder already reports this paragraph at exactly this start offset, the
            // call continues from the previous WPF line. That line's break state is passed on, and
            // BeginLine is skipped.
            if (LineBuilder.Paragraph == paragraph && LineBuilder.OffsetToFirstChar == firstCharIndex)
            {
                wpfLineBreak = wpfPreviousLine.GetTextLineBreak();
            }
            else
            {
                // A different paragraph needs a fresh text source and run cache, and starts with
                // no break state.
                if (LineBuilder.Paragraph != paragraph)
                {
                    wpfParagraph = new WpfTextParagraph(paragraph, fontPackageProvider, pixelsPerDip);
                }
                else if (firstCharIndex == wpfPreviousLineBreakFirstCharIndex)
                {
                    wpfLineBreak = wpfPreviousLineBreak;
                }

                LineBuilder.BeginLine(paragraph, firstCharIndex);
            }

            System.Windows.Media.TextFormatting.TextLine wpfLine = wpfTextFormatter.FormatLine(
                wpfParagraph,
                firstCharIndex,
                paragraphWidth,
                paragraph.Properties.GetWpf(fontPackageProvider, pixelsPerDip),
                wpfLineBreak,
                wpfParagraph.TextRunCache
            );

            // The old line is disposed only after the new line is formatted, because the break
            // passed in may have been taken from it.
            wpfPreviousLine?.Dispose();
            wpfPreviousLine = wpfLine;

            // The stored break is disposed only when a different one replaces it, so a break
            // reused for a repeated layout stays alive.
            if (wpfPreviousLineBreak != wpfLineBreak)
                wpfPreviousLineBreak?.Dispose();

            wpfPreviousLineBreak = wpfLineBreak;
            // Recording the start with the break is what lets a later call at this index take the
            // reuse branch.
            wpfPreviousLineBreakFirstCharIndex = firstCharIndex;
            // Fills wpfLineDrawings. Drawing the line also lets WpfTextEmbeddedObject.Draw record
            // each embedded object's origin, which the appends below use.
            GetWpfLineDrawings(wpfLine);

            TextLineMetrics lineMetrics = new TextLineMetrics();

            // Embedded objects that start exactly at the builder's current length come before the
            // first glyph run. The lookup returns -1 once no recorded object remains, which ends
            // the loop.
            int nextEmbeddedObjectCharacterIndex = wpfParagraph.GetNextTextEmbeddedObjectCharacterIndex(LineBuilder.Length, out WpfTextEmbeddedObject embeddedObject);

            while (nextEmbeddedObjectCharacterIndex == LineBuilder.Length)
            {
                LineBuilder.Append(embeddedObject.DrawOrigin, new TextLineEmbeddedObject(LineBuilder.ElementCount, embeddedObject.EmbeddedObject));
                lineMetrics.ElementCount++;
                lineMetrics.EmbeddedObjectCount++;
                nextEmbeddedObjectCharacterIndex = wpfParagraph.GetNextTextEmbeddedObjectCharacterIndex(LineBuilder.Length, out embeddedObject);
            }

            // Glyph runs are taken in the order the drawing tree yields them. After each run, any
            // embedded objects that now sit at the builder's length are appended.
            for (int drawingIndex = 0; drawingIndex < wpfLineDrawings.Count; drawingIndex++)
            {
                GlyphRunDrawing drawing = wpfLineDrawings[drawingIndex];
                System.Windows.Media.GlyphRun glyphRun = drawing.GlyphRun;
                System.Windows.Media.GlyphTypeface glyphTypeface = glyphRun.GlyphTypeface;
                string deviceFontName = glyphRun.DeviceFontName;

                // A font Uri that already carries a canonical typeface is used directly; any other
                // Uri goes through the cache. An even bidi level gives left-to-right and an odd
                // level right-to-left, so level 2 is LTR and level 1 is RTL.
                this.GlyphRunBuffer.SetProperties(
                    (glyphTypeface.FontUri as WpfPackFontUri)?.CanonicalGlyphTypeface ?? GetGlyphTypeface(new GlyphTypefaceIdentifier(glyphTypeface.FontUri, (RalsaLin.Drawing.StyleSimulations)glyphTypeface.StyleSimulations)),
                    deviceFontName == null ? null : CanonicalFonts.GetCanonicalSystemStandardDeviceFont(deviceFontName),
                    deviceFontName,
                    glyphRun.FontRenderingEmSize,
                    GetLanguage(glyphRun.Language),
                    (RalsaLin.Drawing.Color)drawing.ForegroundBrush,
                    glyphRun.BidiLevel % 2 == 0 ? FlowDirection.LeftToRight : FlowDirection.RightToLeft
                );

                this.GlyphRunBuffer.AddWpfCharacters(glyphRun.Characters, glyphRun.ClusterMap);
                this.GlyphRunBuffer.AddWpfGlyphs(glyphRun.GlyphIndices, glyphRun.AdvanceWidths, glyphRun.GlyphOffsets);

                // Counts are raised only when LineBuilder reports that it took the run.
                if (LineBuilder.Append(glyphRun.BaselineOrigin, this.GlyphRunBuffer.ToGlyphRun()))
                {
                    lineMetrics.ElementCount++;
                    lineMetrics.GlyphRunCount++;
                }

                while (nextEmbeddedObjectCharacterIndex == LineBuilder.Length)
                {
                    LineBuilder.Append(embeddedObject.DrawOrigin, new TextLineEmbeddedObject(LineBuilder.ElementCount, embeddedObject.EmbeddedObject));
                    lineMetrics.ElementCount++;
                    lineMetrics.EmbeddedObjectCount++;
                    nextEmbeddedObjectCharacterIndex = wpfParagraph.GetNextTextEmbeddedObjectCharacterIndex(LineBuilder.Length, out embeddedObject);
                }
            }

            // The newline is removed from both lengths. For a WPF line of length 5 with newline
            // length 2 and trailing whitespace length 3, Length becomes 3 and
            // TrailingWhitespaceLength becomes 1.
            lineMetrics.NewlineLength = wpfLine.NewlineLength;
            lineMetrics.Length = wpfLine.Length - lineMetrics.NewlineLength;
            lineMetrics.TrailingWhitespaceLength = wpfLine.TrailingWhitespaceLength - lineMetrics.NewlineLength;
            lineMetrics.Width = wpfLine.Width;
            // When only the newline trailed the line, the trailing whitespace length is 0, and the
            // width is forced to 0 rather than taken from the WPF difference.
            lineMetrics.TrailingWhitespaceWidth = lineMetrics.TrailingWhitespaceLength == 0 ? 0 : wpfLine.WidthIncludingTrailingWhitespace - lineMetrics.Width;
            lineMetrics.TextHeight = wpfLine.TextHeight;
            lineMetrics.TextBaseline = wpfLine.TextBaseline;
            lineMetrics.Height = wpfLine.Height;
            lineMetrics.Baseline = wpfLine.Baseline;

            return LineBuilder.EndLine(ref lineMetrics, false);
        }

        #endregion

        #region Private Methods

        private ArrayList<GlyphRunDrawing> GetWpfLineDrawings(System.Windows.Media.TextFormatting.TextLine textLine)
        {
            // Opening the group replaces its previous children. Drawing at minus the baseline puts
            // the baseline at y = 0, so glyph and embedded-object origins are relative to the
            // baseline.
            using (DrawingContext drawingContext = wpfLineContent.Open())
                textLine.Draw(drawingContext, new System.Windows.Point(0, -textLine.Baseline), System.Windows.Media.TextFormatting.InvertAxes.None);

            wpfLineDrawings.Clear();
            AddDrawings(wpfLineContent, wpfLineDrawings);
            return wpfLineDrawings;
        }

        /// <summary>
        /// Walks nested groups depth first and keeps glyph run drawings in child order. All other
        /// drawing types are ignored.
        /// </summary>
        private static void AddDrawings(DrawingGroup group, ArrayList<GlyphRunDrawing> drawings)
        {
            for (int index = 0; index < group.Children.Count; index++)
            {
                Drawing drawing = group.Children[index];

                if (drawing is GlyphRunDrawing glyphRunDrawing)
                {
                    drawings.Add(glyphRunDrawing);
                }
                else if (drawing is DrawingGroup subGroup)
                {
                    AddDrawings(subGroup, drawings);
                }
            }
        }

        /// <summary>
        /// On a miss, resolves the id through the shared TemporaryTypeface and stores the result.
        /// TryGetValue comes first, so Add never sees a duplicate key.
        /// </summary>
        private CanonicalGlyphTypeface GetGlyphTypeface(GlyphTypefaceIdentifier id)
        {
            if (!glyphTypefaceCache.TryGetValue(id, out CanonicalGlyphTypeface result))
                glyphTypefaceCache.Add(id, result = temporaryTypeface.GetCanonical(id));

            return result;
        }

        private Language GetLanguage(XmlLanguage wpfLanguage)
        {
            // A run without a language maps to null and is never cached.
            if (wpfLanguage == null)
                return null;

            if (!languageCache.TryGetValue(wpfLanguage, out Language language))
                languageCache.Add(wpfLanguage, language = Language.GetLanguage(wpfLanguage.IetfLanguageTag));

            return language;
        }

        #endregion

        #region IDisposable Implementation

        /// <summary>
        /// Both fields are cleared after disposal, so a repeated Dispose skips them.
        /// </summary>
        public override void Dispose()
        {
            wpfTextFormatter.Dispose();

            if (wpfPreviousLine != null)
            {
                wpfPreviousLine.Dispose();
                wpfPreviousLine = null;
            }

            if (wpfPreviousLineBreak != null)
            {
                wpfPreviousLineBreak.Dispose();
                wpfPreviousLineBreak = null;
            }
        }

        #endregion

        #region Private Definitions

        /// <summary>
        /// Serves the library paragraph to WPF as a TextSource. It converts each shapeable run to
        /// the matching WPF run type and remembers embedded objects by start index, so FormatLine
        /// can place them.
        /// </summary>
        private sealed class WpfTextParagraph : TextSource
        {
            private readonly TextParagraph paragraph;
            private readonly IWpfFontPackageProvider fontPackageProvider;
            private readonly double pixelsPerDip;
            private ArrayList<int> embeddedObjectOffsets;
            private ArrayList<WpfTextEmbeddedObject> embeddedObjects;
            /// <summary>
            /// Resolved once for all instances. It stays null when TextSource has no PixelsPerDip
            /// property, and SetPixelsPerDip then does nothing.
            /// </summary>
            private static Action<TextSource, double> setPixelsPerDipAction = typeof(TextSource).GetProperty("PixelsPerDip") == null ? null : ReflectionHelper.CreatePropertySetDelegate<TextSource, double>("PixelsPerDip");

            /// <summary>
            /// One cache per paragraph, passed to every WPF FormatLine call for this paragraph so
            /// earlier runs can be reused across its lines.
            /// </summary>
            public TextRunCache TextRunCache { get; }

            public WpfTextParagraph(TextParagraph paragraph, IWpfFontPackageProvider fontPackageProvider, double pixelsPerDip)
            {
                this.paragraph = paragraph;
                this.fontPackageProvider = fontPackageProvider;
                this.pixelsPerDip = pixelsPerDip;
                this.TextRunCache = new TextRunCache();

                if (!double.IsNaN(pixelsPerDip))
                    this.SetPixelsPerDip(pixelsPerDip);
            }

            private void SetPixelsPerDip(double value) => setPixelsPerDipAction?.Invoke(this, value);

            public override System.Windows.Media.TextFormatting.TextRun GetTextRun(int textParagraphCharacterIndex)
            {
                TextRun textRun = SimpleTextFormatter.GetShapeableTextRun(paragraph, textParagraphCharacterIndex);

                switch (textRun.RunType)
                {
                    case TextRunType.Characters:
                        return new TextCharacters(paragraph.Text, textRun.OffsetToFirstChar, textRun.Length, textRun.Properties.GetWpf(this.fontPackageProvider, this.pixelsPerDip));

                    case TextRunType.EmbeddedObject:
                        // The lists are created when the first embedded object appears, so
                        // paragraphs without objects allocate nothing.
                        if (embeddedObjectOffsets == null)
                        {
                            embeddedObjectOffsets = new ArrayList<int>();
                            embeddedObjects = new ArrayList<WpfTextEmbeddedObject>();
                        }

                        // The two lists stay in step and sorted by start index. Returning the
                        // stored instance for a repeated request keeps the DrawOrigin set on it
                        // during drawing.
                        int index = embeddedObjectOffsets.BinarySearch(textParagraphCharacterIndex);

                        if (index < 0)
                        {
                            // The complement gives the insertion point. With stored starts 3 and
                            // 10, a request for 7 inserts between them, giving 3, 7, 10.
                            index = ~index;
                            embeddedObjectOffsets.Insert(index, textParagraphCharacterIndex);
                            embeddedObjects.Insert(
                                index,
                                new WpfTextEmbeddedObject(
                                    new CharacterBufferReference(paragraph.Text, textRun.OffsetToFirstChar),
                                    textRun.Length,
                                    textRun.Properties.GetWpf(this.fontPackageProvider, this.pixelsPerDip),
                                    paragraph.GetTextEmbeddedObject(textParagraphCharacterIndex)
                                )
                            );
                        }

                        return embeddedObjects[index];

                    case TextRunType.EndOfLine:
                        return new TextEndOfLine(textRun.Length, textRun.Properties.GetWpf(this.fontPackageProvider, this.pixelsPerDip));

                    case TextRunType.EndOfParagraph:
                        return new TextEndOfParagraph(textRun.Length, textRun.Properties.GetWpf(this.fontPackageProvider, this.pixelsPerDip));

                    // Any run type other than the four handled here has no WPF equivalent and
                    // throws.
                    default:
                        throw new InvalidOperationException();
                }
            }

            public override System.Windows.Media.TextFormatting.TextSpan<CultureSpecificCharacterBufferRange> GetPrecedingText(int textParagraphCharacterIndexLimit)
            {
                TextRun textRun = paragraph.GetPrecedingTextRun(textParagraphCharacterIndexLimit);

                // A zero-length preceding run tells WPF there is no preceding text.
                if (textRun.Length == 0)
                    return new System.Windows.Media.TextFormatting.TextSpan<CultureSpecificCharacterBufferRange>(0, null);

                // Non-character runs report their length but no characters, so WPF can count them
                // without reading text.
                if (textRun.RunType != TextRunType.Characters)
                    return new System.Windows.Media.TextFormatting.TextSpan<CultureSpecificCharacterBufferRange>(textRun.Length, emptyCultureSpecificCharacterBufferRange);

                return new System.Windows.Media.TextFormatting.TextSpan<CultureSpecificCharacterBufferRange>(
                    textRun.Length,
                    new CultureSpecificCharacterBufferRange(textRun.Properties.Language.CompatibleCulture, new CharacterBufferRange(textRun.Paragraph.Text, textRun.OffsetToFirstChar, textRun.Length))
                );
            }

            /// <summary>
            /// Text effect indices are the paragraph's own character indices, unchanged.
            /// </summary>
            public override int GetTextEffectCharacterIndexFromTextSourceCharacterIndex(int textParagraphCharacterIndex) => textParagraphCharacterIndex;

            /// <summary>
            /// Returns the start of the first recorded object at or after the index, or -1. With
            /// starts 3 and 10, index 4 gives 10 and index 11 gives -1. Only objects WPF has
            /// already requested through GetTextRun are known.
            /// </summary>
            public int GetNextTextEmbeddedObjectCharacterIndex(int textParagraphCharacterIndex, out WpfTextEmbeddedObject wpfEmbeddedObject)
            {
                if (embeddedObjectOffsets == null)
                {
                    wpfEmbeddedObject = null;
                    return -1;
                }

                int index = embeddedObjectOffsets.BinarySearch(textParagraphCharacterIndex);

                if (index >= 0)
                {
                    wpfEmbeddedObject = embeddedObjects[index];
                    return embeddedObjectOffsets[index];
                }

                index = ~index;

                if (index < embeddedObjectOffsets.Count)
                {
                    wpfEmbeddedObject = embeddedObjects[index];
                    return embeddedObjectOffsets[index];
                }

                wpfEmbeddedObject = null;
                return -1;
            }
        }

        /// <summary>
        /// Adapts a library embedded object to WPF. Formatting and bounding boxes are forwarded,
        /// and drawing only records where WPF would place it.
        /// </summary>
        private sealed class WpfTextEmbeddedObject : TextEmbeddedObject
        {
            public ITextEmbeddedObject EmbeddedObject { get; }
            public Point DrawOrigin { get; private set; }
            public override CharacterBufferReference CharacterBufferReference { get; }
            public override int Length { get; }
            public override System.Windows.Media.TextFormatting.TextRunProperties Properties { get; }
            public override System.Windows.LineBreakCondition BreakBefore => ConvertLineBreakCondition(EmbeddedObject.BreakBefore);
            public override System.Windows.LineBreakCondition BreakAfter => ConvertLineBreakCondition(EmbeddedObject.BreakAfter);
            public override bool HasFixedSize => this.EmbeddedObject.HasFixedSize;

            internal WpfTextEmbeddedObject(CharacterBufferReference characterBufferReference, int length, System.Windows.Media.TextFormatting.TextRunProperties properties, ITextEmbeddedObject embeddedObject)
            {
                this.CharacterBufferReference = characterBufferReference;
                this.Length = length;
                this.Properties = properties;
                this.EmbeddedObject = embeddedObject;
            }

            public override TextEmbeddedObjectMetrics Format(double remainingParagraphWidth)
            {
                Size size = this.EmbeddedObject.Format(remainingParagraphWidth, out double baseline);
                return new TextEmbeddedObjectMetrics(size.Width, size.Height, baseline);
            }

            /// <summary>
            /// The sideways flag is not forwarded; only the direction reaches the wrapped object.
            /// </summary>
            public override System.Windows.Rect ComputeBoundingBox(bool rightToLeft, bool sideways) => this.EmbeddedObject.ComputeBoundingBox(rightToLeft);

            /// <summary>
            /// Nothing is rendered here. The origin is stored so FormatLine can append the object
            /// to the line at that point.
            /// </summary>
            public override void Draw(DrawingContext drawingContext, System.Windows.Point origin, bool rightToLeft, bool sideways) => DrawOrigin = origin;

            /// <summary>
            /// Maps each library break condition to the WPF value of the same name. Any other value
            /// throws.
            /// </summary>
            private static System.Windows.LineBreakCondition ConvertLineBreakCondition(LineBreakCondition value)
            {
                switch (value)
                {
                    case LineBreakCondition.BreakRestrained:
                        return System.Windows.LineBreakCondition.BreakRestrained;

                    case LineBreakCondition.BreakPossible:
                        return System.Windows.LineBreakCondition.BreakPossible;

                    case LineBreakCondition.BreakDesired:
                        return System.Windows.LineBreakCondition.BreakDesired;

                    case LineBreakCondition.BreakAlways:
                        return System.Windows.LineBreakCondition.BreakAlways;

                    default:
                        throw new InvalidOperationException();
                }
            }
        }

        #region Mutable Beta Classes

        /// <summary>
        /// A reusable, mutable IFontFamily used only as a lookup key while resolving canonical
        /// typefaces. IsCanonical is false.
        /// </summary>
        private sealed class TemporaryFontFamily : IFontFamily, IEquatable<IFontFamily>
        {
            #region IEquatable<IFontFamily> Implementation

            bool IEquatable<IFontFamily>.Equals(IFontFamily other) => FontFamilyExtensions.EqualsCore(this, other);

            #endregion

            #region identity fields

            private FontFamilyIdentifier id;
            private CanonicalFontFamily canonical;
            private bool canonicalIsNull;

            /// <summary>
            /// Clears the cached canonical result with each new id, so a later resolution cannot
            /// return the previous family's result.
            /// </summary>
            internal void SetId(Uri baseUri, string familyName)
            {
                this.id = FontFamilyIdentifier.CreateFriendly(baseUri, familyName);
                this.canonical = null;
                this.canonicalIsNull = false;
            }

            #endregion

            #region IFontFamily Implementation

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            ref FontFamilyIdentifier IFontFamily._id => ref this.id;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            CanonicalFontFamily IFontFamily._canonical
            {
                get => this.canonical;
                set => this.canonical = value;
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            bool IFontFamily._canonicalIsNull
            {
                get => this.canonicalIsNull;
                set => this.canonicalIsNull = value;
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            bool IFontFamily.IsCanonical => false;

            #endregion
        }

        /// <summary>
        /// A single reusable object that acts as both a typeface and a glyph typeface, so canonical
        /// lookups can be made without allocating a new key each time.
        /// </summary>
        private sealed class TemporaryTypeface : ITypeface, IEquatable<ITypeface>, IGlyphTypeface, IEquatable<IGlyphTypeface>
        {
            private readonly TemporaryFontFamily fontFamily = new TemporaryFontFamily();
            private TypefaceAxes axes;
            private CanonicalTypeface canonicalTypeface;
            private bool canonicalIsNull;
            private GlyphTypefaceIdentifier id;
            private CanonicalGlyphTypeface canonicalGlyphTypeface;

            /// <summary>
            /// Resolves the glyph typeface by id first and returns it if it has a font family.
            /// Otherwise it takes the first adjusted family name and resolves a typeface by that
            /// name and the same axes. The first lookup has no base Uri, and a non-composite result
            /// is accepted if its id matches, or if it is directory index 0 of a multi-directory
            /// collection while the font lies in the standard fonts directory. Otherwise the lookup
            /// is retried with the font's directory as base.
            /// </summary>
            internal CanonicalGlyphTypeface GetCanonical(GlyphTypefaceIdentifier id)
            {
                this.id = id;
                this.canonicalGlyphTypeface = null;
                GlyphTypefaceExtensions.GetCanonical(this);

                if (canonicalGlyphTypeface.FontFamily != null)
                    return canonicalGlyphTypeface;

                string familyName = null;

                // Only the first entry the enumeration yields is used.
                foreach (KeyValuePair<System.Globalization.CultureInfo, string> item in canonicalGlyphTypeface.AdjustedFamilyNames)
                {
                    familyName = item.Value;
                    break;
                }

                this.axes = canonicalGlyphTypeface.Axes;
                fontFamily.SetId(null, familyName);
                // Both canonical fields are reset before each typeface lookup, so
                // TypefaceExtensions.GetCanonical fills them for the current id rather than
                // reusing an earlier result.
                this.canonicalTypeface = null;
                this.canonicalIsNull = false;
                TypefaceExtensions.GetCanonical(this);

                if (!this.canonicalIsNull && !this.canonicalTypeface.IsComposite)
                {
                    CanonicalGlyphTypeface canonicalGlyphTypeface = (CanonicalGlyphTypeface)this.canonicalTypeface;

                    if (canonicalGlyphTypeface.Id.Equals(id))
                        return canonicalGlyphTypeface;

                    if (canonicalGlyphTypeface.FontDirectoryUriIndex == 0 && canonicalGlyphTypeface.FontFamily.Collection.FontDirectoryUris.Length > 1 && StandardFonts.Uri.Equals(FontUriHelper.GetDirectory(id.FontUri)))
                        return canonicalGlyphTypeface;
                }

                fontFamily.SetId(FontUriHelper.GetDirectory(id.FontUri), familyName);
                this.canonicalTypeface = null;
                this.canonicalIsNull = false;
                TypefaceExtensions.GetCanonical(this);
                // Here canonicalGlyphTypeface is the field from the first lookup, not the local
                // above. It is the fallback when the directory-based lookup finds nothing usable
                // or only a composite typeface.
                return this.canonicalIsNull || this.canonicalTypeface.IsComposite ? canonicalGlyphTypeface : (CanonicalGlyphTypeface)this.canonicalTypeface;
            }

            #region ITypeface Implementation

            bool IEquatable<ITypeface>.Equals(ITypeface other) => TypefaceExtensions.EqualsCore(this, other);

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            IFontFamily ITypeface.FontFamily => this.fontFamily;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            TypefaceAxes ITypeface.Axes => this.axes;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            IFontFamily ITypeface.FallbackFontFamily => null;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            CanonicalTypeface ITypeface._canonical
            {
                get => this.canonicalTypeface;
                set => this.canonicalTypeface = value;
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            bool ITypeface._canonicalIsNull
            {
                get => this.canonicalIsNull;
                set => this.canonicalIsNull = value;
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            bool ITypeface.IsCanonical => false;

            #endregion

            #region IGlyphTypeface Implementation

            bool IEquatable<IGlyphTypeface>.Equals(IGlyphTypeface other) => GlyphTypefaceExtensions.EqualsCore(this, other);

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            GlyphTypefaceIdentifier IGlyphTypeface._id => this.id;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            CanonicalGlyphTypeface IGlyphTypeface._canonical
            {
                get => this.canonicalGlyphTypeface;
                set => this.canonicalGlyphTypeface = value;
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            bool IGlyphTypeface.IsCanonical => false;

            #endregion
        }

        #endregion

        #region TextFormatterCreator

        /// <summary>
        /// Locates the WPF TextFormatter.Create overload that takes a TextFormattingMode through
        /// reflection and keeps creators for its Ideal and Display values. If that overload is not
        /// found, both stay null and Create falls back to the parameterless factory.
        /// </summary>
        private abstract class TextFormatterCreator
        {
            private static readonly TextFormatterCreator Ideal;
            private static readonly TextFormatterCreator Display;

            static TextFormatterCreator()
            {
                foreach (MethodInfo method in typeof(System.Windows.Media.TextFormatting.TextFormatter).GetMethods(BindingFlags.Public | BindingFlags.Static))
                {
                    if (method.Name != "Create")
                        continue;

                    ParameterInfo[] parameters = method.GetParameters();

                    if (parameters == null || parameters.Length != 1 || !parameters[0].ParameterType.IsEnum || parameters[0].ParameterType.FullName != "System.Windows.Media.TextFormattingMode")
                        continue;

                    Type enumType = parameters[0].ParameterType;
                    // The delegate type is built from the enum type found at run time, so it must
                    // be stored in a generic subclass instance created the same way.
                    Delegate del = Delegate.CreateDelegate(typeof(Func<,>).MakeGenericType(enumType, typeof(System.Windows.Media.TextFormatting.TextFormatter)), method);

                    foreach (object value in Enum.GetValues(enumType))
                    {
                        switch (value.ToString())
                        {
                            case "Ideal":
                                Ideal = (TextFormatterCreator)Activator.CreateInstance(typeof(TextFormatterCreator<>).MakeGenericType(enumType), value, del);
                                break;

                            case "Display":
                                Display = (TextFormatterCreator)Activator.CreateInstance(typeof(TextFormatterCreator<>).MakeGenericType(enumType), value, del);
                                break;
                        }
                    }

                    // Stops at the first Create overload that matches.
                    break;
                }
            }

            public static System.Windows.Media.TextFormatting.TextFormatter Create(bool useGDICompatibleFontMetrics)
            {
                if (useGDICompatibleFontMetrics)
                    return Display == null ? System.Windows.Media.TextFormatting.TextFormatter.Create() : Display.Create();

                return Ideal == null ? System.Windows.Media.TextFormatting.TextFormatter.Create() : Ideal.Create();
            }

            public abstract System.Windows.Media.TextFormatting.TextFormatter Create();
        }

        /// <summary>
        /// Keeps the enum value and the delegate strongly typed, so each Create is a direct
        /// delegate call with no reflection.
        /// </summary>
        private sealed class TextFormatterCreator<TTextFormattingMode> : TextFormatterCreator
        {
            private readonly TTextFormattingMode textFormattingMode;
            private readonly Func<TTextFormattingMode, System.Windows.Media.TextFormatting.TextFormatter> creator;

            public TextFormatterCreator(TTextFormattingMode textFormattingMode, Func<TTextFormattingMode, System.Windows.Media.TextFormatting.TextFormatter> creator)
            {
                this.textFormattingMode = textFormattingMode;
                this.creator = creator;
            }

            public override System.Windows.Media.TextFormatting.TextFormatter Create() => this.creator(this.textFormattingMode);
        }

        #endregion

        #endregion
    }
}
