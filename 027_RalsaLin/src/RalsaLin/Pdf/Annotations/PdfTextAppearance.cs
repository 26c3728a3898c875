/*
 * Exposes an appearance's default appearance string (DA) as editable text formatting. The
 * constructor parses the DA bytes, taken from the appearance or, for field appearances, from the
 * form's DA entry, into formatData and textMatrix. The color, font and opacity setters change that
 * state through PdfFormatHelper and, only when something changed, call Write, which serializes the
 * state and stores it back as the appearance's DA. Resources come from the form's default
 * resources, else from one shared read-only empty set. Alignment is kept in Q and is written
 * without Write.
 */
using System;
using System.Diagnostics;
using RalsaLin.Binary;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Text;
using RalsaLin.IO;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Content.IO;
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Content.Text.Formatting;
using RalsaLin.Pdf.Forms;
using RalsaLin.Pdf.Objects;
using Stream = System.IO.Stream;
using MemoryStream = System.IO.MemoryStream;

namespace RalsaLin.Pdf.Annotations
{
    internal sealed class PdfTextAppearance : PdfContentFormatDataProvider, IPdfContentProvider, IPdfContentResourcesProvider
    {
        #region Static members

        /// <summary>
        /// Shared by every instance through a static field, so it is made read-only.
        /// </summary>
        private static PdfContentResources CreateDefaultResources()
        {
            var result = PdfContentResources.Create();
            result.SetReadOnly();
            return result;
        }

        #endregion

        #region Constructors

        /// <summary>
        /// When there is no DA at all, contents stays null and the formatting keeps whatever state
        /// the base constructor gave it.
        /// </summary>
        internal PdfTextAppearance(PdfDocument document, PdfAppearance appearance)
            : base(document, null)
        {
            this.appearance = appearance;
            var da = (this.appearance.DA ?? (this.appearance is PdfFieldAppearance ? this.document.Form.DAEntry : (PdfString)null));
            if (da != null)
            {
                // The DA bytes are copied into a fresh stream as decoded data so that the content
                // reader, which reads this object's Contents, can parse them as operators.
                var contentBody = PdfStream.Create();
                using (var stream = contentBody.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
                {
                    var data = da.Value;
                    stream.Write(data.Array, data.Offset, data.Count);
                }
                this.contents = contentBody;
                // The context collects the text state while the content is read. It is disposed in
                // finally, so it is released even if reading throws.
                var context = new PdfTextAppearanceFromContentContext(document);
                try
                {
                    PdfContentProviderHelper.ReadContent(this, context, new PdfContentReaderSettings(null), null, PdfInvalidContentOperationAction.ReportInvalid);
                    formatData = context.FormatData;
                    textMatrix = context.TextMatrix;
                }
                finally
                {
                    context.Dispose();
                }
                document.formatCache.ClearIfNeeded();
            }
        }

        #endregion

        #region Properties

        /// <summary>
        /// Falls back to the shared empty set while the form has no default resources.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfContentResources Resources => document.Form.DefaultResources ?? defaultResources;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfContentResources IPdfContentResourcesProvider.Resources => document.Form.DefaultResources ?? defaultResources;

        #endregion

        #region Methods

        /// <summary>
        /// Applies a face and size, returning true if the rendering mode, stroke settings, text
        /// matrix or font changed; the cached fontFace is replaced only then. Bold simulation
        /// switches to fill-plus-stroke rendering, copies the fill color and alpha to the stroke,
        /// and sets the stroke width to 2% of the size, so size 12 gives 0.24. Turning bold off
        /// clears only the Stroke bit.
        /// </summary>
        private bool SetFont(PdfFontFace value, double size)
        {
            var changed = false;

            // Calculating the current style simulations.
            var canonicalTypeface = value.GetCanonical();
            var etxBold = canonicalTypeface.IsBoldSimulated;
            var etxOblique = canonicalTypeface.IsObliqueSimulated;
            // Updating the style simulations.
            if (etxBold != formatData.IsBoldSimulated)
            {
                if (etxBold)
                {
                    var renderingMode = formatData.Text.RenderingMode;
                    if (PdfFormatHelper.SetTextRenderingMode(this, renderingMode.Set(PdfRenderingModes.Fill | PdfRenderingModes.Stroke, true), true))
                        changed = true;
                    if (PdfFormatHelper.SetStrokeColor(this, formatData.Fill.Color, true))
                        changed = true;
                    if (PdfFormatHelper.SetStrokeAlpha(this, formatData.Fill.Alpha, true))
                        changed = true;
                    if (PdfFormatHelper.SetStrokeWidth(this, 0.02 * size, true))
                        changed = true;
                }
                else
                {
                    var renderingMode = formatData.Text.RenderingMode;
                    if (PdfFormatHelper.SetTextRenderingMode(this, renderingMode.Set(PdfRenderingModes.Stroke, false), true))
                        changed = true;
                }
            }
            // Rebuilds the matrix keeping its scale and offset, forcing the second component to 0
            // and setting the third to the oblique constant or to 0.
            if (etxOblique != textMatrix.IsObliqueSimulated)
            {
                var value2 = new PdfMatrix(
                    textMatrix.M11,
                    0,
                    etxOblique ? PdfTextContentBuilder.obliqueSimulationComponentConstant : 0,
                    textMatrix.M22,
                    textMatrix.OffsetX,
                    textMatrix.OffsetY);
                if (value2 != textMatrix)
                {
                    textMatrix = value2;
                    changed = true;
                }
            }

            // Collecting basic font.
            PdfBasicFont basicFont = null;
            bool basicFontIsIndirect = false;
            PdfBasicFontResourceDictionary basicFontResourceDictionary = null;
            var proposedFontResourceKeyName = GetProposedFontResourceKeyName(canonicalTypeface);
            PdfName resourceName = null;
            // If the form's font resources already hold the proposed name, that font is reused;
            // otherwise a font is taken from the document's font faces.
            if (proposedFontResourceKeyName != null)
            {
                resourceName = PdfName.Create(proposedFontResourceKeyName);
                basicFontResourceDictionary = Resources.Fonts;
                var resourceDictionary = basicFontResourceDictionary.Dictionary;
                if (resourceDictionary != null && resourceDictionary.ContainsKey(resourceName))
                {
                    string resourceKeyName;
                    basicFont = basicFontResourceDictionary.Get(resourceName, 0, out resourceKeyName);
                }
            }
            if (basicFont == null)
                basicFont = document.FontFaces.GetNotSubsetFont(value);
            else
                basicFontIsIndirect = true;
            {
                var value2 = basicFont;
                if (PdfFormatHelper.SetTextFont(this, value2, size, true))
                {
                    // Without a proposed name, no resource key is assigned.
                    if (proposedFontResourceKeyName != null)
                        value2.ResourceKey = basicFontIsIndirect ? new PdfResourceKey(resourceName, basicFontResourceDictionary) : new PdfResourceKey(resourceName);
                    changed = true;
                }
            }

            if (changed)
                fontFace = value;

            return changed;
        }

        /// <summary>
        /// Prefers the device font name. Otherwise, for a glyph typeface, it takes the Win32 family
        /// name without spaces plus a style suffix, so family "Foo Bar" with ItalicSimulation gives
        /// "FooBar,Italic". Other styles add no suffix, and other typefaces give null.
        /// </summary>
        private static string GetProposedFontResourceKeyName(CanonicalTypeface canonicalTypeface)
        {
            var result = canonicalTypeface.DeviceFontName;
            if (result != null)
                return result;
            {
                if (canonicalTypeface is CanonicalGlyphTypeface value)
                {
                    result = value.Win32FontFamily?.FamilyName;
                    if (result != null)
                    {
                        result = result.Replace(" ", "");
                        switch (value.Win32Styles)
                        {
                            case StyleSimulations.BoldSimulation:
                                result += ",Bold";
                                break;
                            case StyleSimulations.ItalicSimulation:
                                result += ",Italic";
                                break;
                            case StyleSimulations.BoldItalicSimulation:
                                result += ",BoldItalic";
                                break;
                        }
                    }
                }
            }

            return result;
        }

        /// <summary>
        /// Makes sure a font exists first, using the default face and, if no size is set, the
        /// default size. It then writes the current state as content and reads the decoded bytes of
        /// contents back into a literal string, which becomes the appearance's DA.
        /// </summary>
        private void Write()
        {
            if (formatData.Text.Font == null)
                SetFont(appearance.DefaultFontFace, double.IsNaN(formatData.Text.Size) ? appearance.DefaultFontSize : formatData.Text.Size);
            if (contents == null)
                contents = PdfStream.Create();
            var form = document.Form;
            {
                var defaultResources = form.DefaultResources;
                // The form's default resources are created if missing. If they are indirect or
                // have indirect children, they are replaced by a direct clone, so font and
                // graphics-state entries are written into direct objects.
                if (defaultResources == null)
                    form.DefaultResources = defaultResources = PdfContentResources.Create();
                else
                {
                    if (defaultResources.IsValueOfIndirectOrHasIndirectChild() && defaultResources.CloneChildrenToDirect(out var newResources))
                        form.DefaultResources = defaultResources = newResources;
                }
                var output = new MemoryStream();
                var writerSettings = new PdfContentWriterSettings();
                writerSettings.NewLineOnOperation = false;
                // No content can reach int.MaxValue bytes, so the stream is never compressed, and
                // with NewLineOnOperation off the DA stays on one line.
                writerSettings.MinCompressionSize = int.MaxValue;
                using (var context = new PdfToBasicContentContext(new PdfContentWriter(this, output, writerSettings), defaultResources))
                {
                    new PdfTextAppearanceToContentContext(context, true, defaultResources.GraphicsStates, document).Write(ref formatData, ref textMatrix);
                }
            }
            {
                PdfString da = null;
                if (contents != null)
                {
                    var contents_ = contents;
                    using (var daStream = contents_.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                    {
                        da = PdfString.Create(PdfStringForm.Literal, new ByteArraySegment(daStream.AsMemory(true).ToArray()));
                    }
                }
                appearance.DA = da;
            }
            document.formatCache.ClearIfNeeded();
        }

        /// <exclude/>
        public override string ToString()
        {
            var da = (appearance.DA ?? (appearance is PdfFieldAppearance ? document.Form.DAEntry : null));
            return da == null ? string.Empty : da.ToString();
        }

        /// <summary>
        /// The size falls back in steps: the DA size, the appearance default when that size is NaN
        /// or 0, and finally 12 if the default is also 0.
        /// </summary>
        internal void InitializeFormattedText(PdfFormattedText formattedText)
        {
            formattedText.Color = Color;
            var fontSize = FontSize;
            if (fontSize == 0)
                fontSize = appearance.DefaultFontSize;
            if (fontSize == 0)
                fontSize = 12;
            formattedText.FontSize = fontSize;
            formattedText.FontFace = FontFace;
            formattedText.Opacity = Opacity;
        }

        #endregion

        #region PdfContentStreamWriter

        /// <summary>
        /// Fill color takes precedence when both fill and stroke rendering are active. With neither
        /// active, a default PdfColor is returned.
        /// </summary>
        public PdfColor Color
        {
            get
            {
                var renderingMode = formatData.Text.RenderingMode;
                if (renderingMode.IsSet(PdfRenderingModes.Fill))
                    return formatData.Fill.Color;
                if (renderingMode.IsSet(PdfRenderingModes.Stroke))
                    return formatData.Stroke.Color;
                return new PdfColor();
            }
        }

        /// <summary>
        /// Updates fill, stroke or both, according to the active rendering mode bits. If neither
        /// bit is set, nothing changes and Write is not called.
        /// </summary>
        public bool SetColor(PdfColor value)
        {
            var renderingMode = formatData.Text.RenderingMode;
            var changed = false;
            if (renderingMode.IsSet(PdfRenderingModes.Fill) && PdfFormatHelper.SetFillColor(this, value, true))
                changed = true;
            if (renderingMode.IsSet(PdfRenderingModes.Stroke) && PdfFormatHelper.SetStrokeColor(this, value, true))
                changed = true;

            if (changed)
                Write();
            return changed;
        }

        public double FontSize
        {
            get
            {
                var value = formatData.Text.Size;
                return !double.IsNaN(value) ? value : appearance.DefaultFontSize;
            }
        }

        /// <summary>
        /// Rejects the value when PdfNumber.Verify returns a negative result. With a font already
        /// set, only the size is changed; otherwise the default face is applied through SetFont,
        /// which also applies its style simulations.
        /// </summary>
        public bool SetFontSize(double value)
        {
            if (PdfNumber.Verify(value) < 0)
                throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");
            var changed =
                formatData.Text.Font != null ?
                    PdfFormatHelper.SetTextFont(this, formatData.Text.Font, value, true) :
                    SetFont(appearance.DefaultFontFace, value);
            if (changed)
            {
                Write();
                return true;
            }
            return false;
        }

        /// <summary>
        /// Cached in fontFace, which SetFont refreshes on change. Otherwise it is derived from the
        /// DA font plus the bold and oblique simulation flags, or from the appearance default when
        /// the DA has no font.
        /// </summary>
        public PdfFontFace FontFace
        {
            get
            {
                if (fontFace == null)
                {
                    var value = formatData.Text.Font;
                    if (value == null)
                        fontFace = appearance.DefaultFontFace;
                    else
                    {
                        var styleSimulations = StyleSimulations.None;
                        if (formatData.IsBoldSimulated)
                            styleSimulations |= StyleSimulations.BoldSimulation;
                        if (textMatrix.IsObliqueSimulated)
                            styleSimulations |= StyleSimulations.ItalicSimulation;
                        fontFace = value.ToFace(styleSimulations, true);
                    }
                }
                return fontFace;
            }
        }

        public bool SetFontFace(PdfFontFace value)
        {
            if (value == null)
                throw new ArgumentNullException(nameof(value));
            var fontSize = formatData.Text.Size;
            if (SetFont(value, double.IsNaN(fontSize) ? appearance.DefaultFontSize : fontSize))
            {
                Write();
                return true;
            }
            return false;
        }

        public PdfFont Font => new PdfFont(FontSize, FontFace);

        public bool SetFont(PdfFont value)
        {
            if (value == null)
                throw new ArgumentNullException(nameof(value));
            if (SetFont(value.Face, value.Size))
            {
                Write();
                return true;
            }
            return false;
        }

        public PdfTextAlignment Alignment
        {
            get
            {
                // Uses the appearance's Q, then the form's Q for field appearances, then 0. Any
                // value other than 0, 1 or 2 reads as Left.
                switch ((int?)appearance.Q ?? (appearance is PdfFieldAppearance ? (int?)document.Form.QEntry : null) ?? 0)
                {
                    case 0:
                        return PdfTextAlignment.Left;
                    case 1:
                        return PdfTextAlignment.Center;
                    case 2:
                        return PdfTextAlignment.Right;
                    default:
                        return PdfTextAlignment.Left;
                }
            }
        }

        /// <summary>
        /// Compares against the effective alignment, so a value already inherited from the form is
        /// not written. Q lies outside the DA string, so Write is not needed.
        /// </summary>
        public bool SetAlignment(PdfTextAlignment value)
        {
            if (value != Alignment)
            {
                int pValue;
                switch (value)
                {
                    case PdfTextAlignment.Left:
                        pValue = 0;
                        break;
                    case PdfTextAlignment.Center:
                        pValue = 1;
                        break;
                    case PdfTextAlignment.Right:
                        pValue = 2;
                        break;
                    default:
                        throw new ArgumentException("Left, Center and Right alignments are supported for annotation's appearance text.", nameof(value));
                }
                appearance.Q = pValue;
                return true;
            }
            return false;
        }

        /// <summary>
        /// With AlphaSource set, the stored alpha is inverted, so a fill alpha of 0.3 reads as 0.7.
        /// With neither fill nor stroke rendering active, the result is NaN.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal double Opacity
        {
            get
            {
                var renderingMode = formatData.Text.RenderingMode;
                if (renderingMode.IsSet(PdfRenderingModes.Fill))
                {
                    var value = formatData.Fill.Alpha;
                    return (formatData.DeviceIndependent.AlphaSource ? 1 - value : value);
                }
                if (renderingMode.IsSet(PdfRenderingModes.Stroke))
                {
                    var value = formatData.Stroke.Alpha;
                    return (formatData.DeviceIndependent.AlphaSource ? 1 - value : value);
                }
                return double.NaN;
            }
        }

        /// <summary>
        /// Applies the same inversion as Opacity, so a value read from Opacity and written back
        /// leaves the alpha unchanged.
        /// </summary>
        internal bool SetOpacity(double value)
        {
            if ((value < 0) || (value > 1))
                throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentOutOfRange(0, 1));
            var renderingMode = formatData.Text.RenderingMode;
            var changed = false;
            if (renderingMode.IsSet(PdfRenderingModes.Fill))
            {
                if (PdfFormatHelper.SetFillAlpha(this, (formatData.DeviceIndependent.AlphaSource ? 1 - value : value), true))
                    changed = true;
            }
            if (renderingMode.IsSet(PdfRenderingModes.Stroke))
            {
                if (PdfFormatHelper.SetStrokeAlpha(this, (formatData.DeviceIndependent.AlphaSource ? 1 - value : value), true))
                    changed = true;
            }

            if (changed)
                Write();
            return changed;
        }

        /// <summary>
        /// The first and third components get twice the border width, or four times for Engraved
        /// and Beveled styles; the other two get the width itself. A Beveled width of 1.5 gives 6,
        /// 1.5, 6, 1.5. A width of zero or less gives zero on all sides.
        /// </summary>
        internal Thickness Padding
        {
            get
            {
                var borderWidth = appearance.BorderWidthCore;
                if (borderWidth > 0)
                {
                    switch (appearance.BorderStyleCore)
                    {
                        case PdfBorderStyle.Engraved:
                        case PdfBorderStyle.Beveled:
                            return new Thickness(borderWidth * 4, borderWidth, borderWidth * 4, borderWidth);
                        default:
                            return new Thickness(borderWidth * 2, borderWidth, borderWidth * 2, borderWidth);
                    }
                }
                return new Thickness(0);
            }
        }

        #endregion

        #region PdfContentProvider

        /// <summary>
        /// The setter ignores assignments; contents is replaced only inside this class.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfBasicContainer IPdfContentProvider.Contents { get => contents; set { } }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IPdfContentProvider.IsSelfContained => true;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IPdfContentProvider.CanBreak => false;
        /// <summary>
        /// Resources are supplied through IPdfContentResourcesProvider rather than stored by this
        /// provider, which is why SetResources does nothing.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IPdfContentProvider.HasInheritedResources => true;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfDocument IPdfContentProvider.Document => document;
        PdfContentEditMode IPdfContentProvider.EditMode => PdfContentEditMode.Explicit;
        void IPdfContentProvider.SetResources(PdfContentResources value) { }

        #endregion

        #region Data

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfAppearance appearance;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfContentResources defaultResources = CreateDefaultResources();
        /// <summary>
        /// Holds the oblique-simulation component that SetFont rewrites and that FontFace reads.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfMatrix textMatrix;
        /// <summary>
        /// Null until a DA is parsed or Write first runs.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfStream contents;
        /// <summary>
        /// Cached result of FontFace, replaced by SetFont whenever it reports a change.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFontFace fontFace;

        #endregion
    }
}
