#nullable enable
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Text;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Content.Colors;
using RalsaLin.Office.Pdf.Content.Text;
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;

namespace RalsaLin.Office.Pdf.Rendering;

/// <summary>
/// Holds cached and resource-holding objects for <see cref="WpfRenderer"/>.
/// </summary>
[ExcludeFromCodeCoverage]
internal sealed class WpfRendererContext : IDisposable
{
    /// <summary>
    /// The default horizontal resolution in dots or pixels per inch.
    /// </summary>
    private const double DpiX = 300;

    /// <summary>
    /// The default vertical resolution in dots or pixels per inch.
    /// </summary>
    private const double DpiY = 300;

    /// <summary>
    /// Indicates if a default background is to be drawn.
    /// </summary>
    public readonly bool DrawDefaultBackground;

    /// <summary>
    /// Indicates if a form is to be drawn as image, which implies that the form is not rendered explicitly.
    /// </summary>
    public readonly bool DrawFormAsImage;

    /// <summary>
    /// The anticipated device for the drawing output.
    /// </summary>
    public readonly PdfOutputDeviceType OutputDevice;

    /// <summary>
    /// The renderer in this context.
    /// </summary>
    public readonly WpfRenderer Renderer;

    /// <summary>
    /// The GlyphRun builder in this context.
    /// </summary>
    public readonly WpfGlyphRunBuilder GlyphRunBuilder;

    /// <summary>
    /// The font package in this context.
    /// </summary>
    private WpfFontPackage fontPackage;

    /// <summary>
    /// Indicates if this object has been disposed.
    /// </summary>
    private bool isDisposed;

    /// <summary>
    /// Cache of <see cref="GlyphTypeface"/> objects.
    /// </summary>
    private readonly Dictionary<GlyphTypefaceKey, GlyphTypefaceValue> glyphTypefaceCache = new();

    /// <summary>
    /// Cache of <see cref="System.Windows.Media.Typeface"/> objects.
    /// </summary>
    private readonly Dictionary<GlyphTypefaceKey, Typeface> typefaceCache = new();

    /// <summary>
    /// Cache of <see cref="Brush"/> objects.
    /// </summary>
    private readonly Dictionary<BrushKey, Brush> brushCache = new();

    /// <summary>
    /// Cache of <see cref="Pen"/> objects.
    /// </summary>
    private readonly Dictionary<PenKey, Pen> penCache = new();

    /// <summary>
    /// Cache of <see cref="BitmapSource"/> objects.
    /// </summary>
    private readonly Dictionary<BitmapSourceKey, BitmapSource> bitmapSourceCache = new();

    /// <summary>
    /// Cache of <see cref="DrawingImage"/> objects.
    /// </summary>
    private readonly Dictionary<PdfContentKey, DrawingImage> drawingImageCache = [];

    /// <summary>
    /// Initializes a new instance of the <see cref="WpfRendererContext"/> class.
    /// </summary>
    /// <param name="validateFontFile">
    /// Indicates if each font file loaded by this context is to be validated.
    /// </param>
    /// <param name="drawDefaultBackground">
    /// Indicates if a default background is to be drawn.
    /// </param>
    /// <param name="outputDevice">
    /// The anticipated device for the drawing output.
    /// </param>
    internal WpfRendererContext(
        bool validateFontFile,
        bool drawDefaultBackground = false,
        PdfOutputDeviceType outputDevice = PdfOutputDeviceType.Screen)
    {
        DrawDefaultBackground = drawDefaultBackground;
        // This constructor never asks for forms to be drawn as images.
        DrawFormAsImage = false;
        OutputDevice = outputDevice;
        // The renderer and builder get this context before fontPackage is assigned, so the package
        // is not yet set while their constructors run.
        Renderer = new WpfRenderer(this);
        GlyphRunBuilder = new WpfGlyphRunBuilder(this);
        fontPackage = new WpfFontPackage(validateFontFile);
    }

    #region Cache access methods

    /// <summary>
    /// Gets a <see cref="GlyphTypeface"/> object for the specified font and
    /// style simulations.
    /// </summary>
    /// <param name="font">
    /// The font for which the <see cref="GlyphTypeface"/> object is to be
    /// retrieved.
    /// </param>
    /// <param name="styleSimulations">
    /// The style simulations for which the <see cref="GlyphTypeface"/> object
    /// is to be retrieved.
    /// </param>
    /// <param name="isStandardLatin">
    /// Indicates if <paramref name="font"/> is a standard Latin font.
    /// </param>
    /// <returns>
    /// The <see cref="GlyphTypeface"/> object for <paramref name="font"/> and
    /// <paramref name="styleSimulations"/>.
    /// </returns>
    public GlyphTypeface? GetGlyphTypeface(
        PdfBasicFont font,
        StyleSimulations styleSimulations,
        out bool isStandardLatin)
    {
        // Both font lookups share this key, which matches a font object only by reference. Two
        // separate font objects with the same content get separate cache entries.
        var key = new GlyphTypefaceKey(font, styleSimulations);
        if (!glyphTypefaceCache.TryGetValue(key, out var value))
        {
            // The result is cached even when it holds no glyph typeface, so a font that cannot be
            // resolved is tried only once per context.
            glyphTypefaceCache.Add(key, value = key.CreateGlyphTypefaceValue(this));
        }
        isStandardLatin = value.isStandardLatin;
        return value.glyphTypeface;
    }

    /// <summary>
    /// Gets a <see cref="System.Windows.Media.Typeface"/> object for the
    /// specified font and style simulations.
    /// </summary>
    /// <param name="font">
    /// The font for which the
    /// <see cref="System.Windows.Media.Typeface">Typeface</see> object is to be
    /// retrieved.
    /// </param>
    /// <param name="styleSimulations">
    /// The style simulations for which the
    /// <see cref="System.Windows.Media.Typeface">Typeface</see> object is to be
    /// retrieved.
    /// </param>
    /// <returns>
    /// The <see cref="System.Windows.Media.Typeface">Typeface</see> object for
    /// <paramref name="font"/> and <paramref name="styleSimulations"/>.
    /// </returns>
    public Typeface GetTypeface(PdfBasicFont font, StyleSimulations styleSimulations)
    {
        var key = new GlyphTypefaceKey(font, styleSimulations);
        if (!typefaceCache.TryGetValue(key, out var typeface))
        {
            // Typefaces are cached separately from glyph typefaces but use the same key.
            typefaceCache.Add(key, typeface = key.CreateTypeface());
        }
        return typeface;
    }

    /// <summary>
    /// Gets the specified element's <see cref="Brush"/>.
    /// </summary>
    /// <param name="element">
    /// The <see cref="PdfVisualContentElement"/> for which the <see cref="Brush"/> object
    /// is to be returned.
    /// </param>
    /// <returns>
    /// The <see cref="Brush"/> object for <paramref name="element"/>.
    /// </returns>
    public Brush? GetBrush(PdfVisualContentElement element)
    {
        // No brush is returned when the element has no fill applied.
        if (element.FillIsApplied)
        {
            return GetBrush(new(element.FillColor, element.FillOpacity));
        }
        return null;
    }

    private Brush? GetBrush(BrushKey brushKey)
    {
        if (!brushCache.TryGetValue(brushKey, out var brush))
        {
            brushCache.Add(brushKey, brush = brushKey.CreateBrush());
        }
        return brush;
    }

    /// <summary>
    /// Gets the specified element's <see cref="Pen"/>.
    /// </summary>
    /// <param name="element">
    /// The <see cref="PdfVisualContentElement"/> for which the <see cref="Pen"/> object
    /// is to be returned.
    /// </param>
    /// <returns>
    /// The <see cref="Pen"/> object for <paramref name="element"/>.
    /// </returns>
    public Pen? GetPen(PdfVisualContentElement element)
    {
        // No pen is returned when the element has no stroke applied. Otherwise pens are cached per
        // stroke setting.
        if (element.StrokeIsApplied)
        {
            var penKey = new PenKey(element);
            if (!penCache.TryGetValue(penKey, out var pen))
            {
                penCache.Add(penKey, pen = penKey.CreatePen(this));
            }
            return pen;
        }
        return null;
    }

    /// <summary>
    /// Gets a <see cref="BitmapSource"/> object for the specified
    /// <see cref="PdfImageContent"/> object.
    /// </summary>
    /// <param name="imageContent">
    /// The <see cref="PdfImageContent"/> object for which the
    /// <see cref="BitmapSource"/> object is to be returned.
    /// </param>
    /// <returns>
    /// The <see cref="BitmapSource"/> object for <paramref name="imageContent"/>.
    /// </returns>
    public BitmapSource? GetBitmapSource(PdfImageContent imageContent)
    {
        var bitmapSourceKey = new BitmapSourceKey(imageContent);
        if (!bitmapSourceCache.TryGetValue(bitmapSourceKey, out var bitmapSource))
        {
            // A null result is cached as well.
            bitmapSourceCache.Add(
                bitmapSourceKey,
                bitmapSource = BitmapSourceKey.CreateBitmapSource(imageContent));
        }
        return bitmapSource;
    }

    /// <summary>
    /// Gets a <see cref="DrawingImage"/> object for the specified
    /// <see cref="PdfContentKey"/> object.
    /// </summary>
    /// <param name="contentKey">
    /// The <see cref="PdfContentKey"/> object that represents the desired
    /// <see cref="PdfContent"/> object in its container.
    /// </param>
    /// <returns>
    /// The <see cref="DrawingImage"/> object for "contentKey".
    /// </returns>
    public DrawingImage GetDrawingImage(PdfContentKey contentKey)
    {
        if (!drawingImageCache.TryGetValue(contentKey, out var drawingImage))
        {
            // The entry is added before CreateDrawing runs. A nested request for the same content
            // key made while the drawing is being built finds this entry instead of recursing
            // again, and it gets the same DrawingImage, whose Drawing is set once the outer call
            // returns.
            drawingImageCache.Add(contentKey, drawingImage = new());
            drawingImage.Drawing = contentKey.CreateDrawing(this);
            // Freeze comes after Drawing is assigned, because a frozen DrawingImage can no longer
            // be modified.
            drawingImage.Freeze();
        }
        return drawingImage;
    }
    #endregion

    /// <summary>
    /// Releases the resources used by this <see cref="WpfRendererContext"/> object.
    /// </summary>
    public void Dispose()
    {
        // Repeated calls do nothing. Only the font package is released here, and the caches keep
        // their objects.
        if (!isDisposed)
        {
            fontPackage.Dispose();
            // The package reference is cleared so the released package cannot be reached through
            // this context.
            fontPackage = null!;
            isDisposed = true;
        }
    }

    #region Cache key/value structures

    #region GlyphTypefaceKey structure

    /// <summary>
    /// Identifies a cached typeface by font object identity plus style simulations. Equality uses
    /// reference comparison for the font.
    /// </summary>
    private readonly struct GlyphTypefaceKey : IEquatable<GlyphTypefaceKey>
    {
        private readonly PdfBasicFont font;
        private readonly StyleSimulations styleSimulations;

        internal GlyphTypefaceKey(
            PdfBasicFont font,
            StyleSimulations styleSimulations)
        {
            this.font = font;
            this.styleSimulations = styleSimulations;
        }

        public bool Equals(GlyphTypefaceKey other) =>
            styleSimulations == other.styleSimulations && ReferenceEquals(font, other.font);

        public override bool Equals(object? obj) =>
            (obj is GlyphTypefaceKey other) && Equals(other);

        public override int GetHashCode() =>
            HashCode.Combine(
                font.GetHashCode(),
                styleSimulations.GetHashCode());

        /// <summary>
        /// Creates a <see cref="GlyphTypefaceValue"/> object from the
        /// current state of this object.
        /// </summary>
        /// <param name="context">
        /// The context in which new <see cref="FontFamily"/> objects are to be
        /// created.
        /// </param>
        /// <returns>
        /// The <see cref="GlyphTypefaceValue"/> object for this object.
        /// </returns>
        public GlyphTypefaceValue CreateGlyphTypefaceValue(
            WpfRendererContext context)
        {
            var descriptor = font.FontDescriptor;
            if (descriptor is null)
            {
                // A font without a descriptor falls back to a standard Latin replacement only when
                // it is Type1. For any other subtype the result has no glyph typeface.
                if (font.Subtype != PdfObjectType.Type1)
                {
                    return default;
                }
                return GlyphTypefaceValue.GetStandardLatin(font.BaseFont.Standard);
            }
            // An embedded FontFile2 program is preferred. A FontFile3 program is used only when
            // its subtype is OpenType, and any other FontFile3 counts as no program.
            var fontProgram =
                descriptor.FontFile2 ??
                (descriptor.FontFile3?.Subtype == PdfObjectType.OpenType ? descriptor.FontFile3 : null);
            if (fontProgram is null)
            {
                // The same rule applies when the descriptor has no usable font program.
                if (font.Subtype != PdfObjectType.Type1)
                {
                    return default;
                }
                return GlyphTypefaceValue.GetStandardLatin(font.BaseFont.Standard);
            }
            // The font package must still be alive here, so glyph typefaces cannot be created
            // after Dispose.
            return new(context.fontPackage.GetGlyphTypeface(fontProgram.PackUri, styleSimulations));
        }

        /// <summary>
        /// Creates a <see cref="System.Windows.Media.Typeface"/> object
        /// from the current state of this object.
        /// </summary>
        public Typeface CreateTypeface() =>
            font.ToFace(styleSimulations, false).ToWpf();
    }
    #endregion

    #region GlyphTypefaceValue structure

    private readonly struct GlyphTypefaceValue
    {
        /// <summary>
        /// Standard Latin font cache.
        /// </summary>
        private static readonly GlyphTypeface[] standardLatinGlyphTypefaces =
            new GlyphTypeface[12];

        public readonly GlyphTypeface? glyphTypeface;
        public readonly bool isStandardLatin;

        internal GlyphTypefaceValue(GlyphTypeface? glyphTypeface)
        {
            this.glyphTypeface = glyphTypeface;
            isStandardLatin = false;
        }

        private GlyphTypefaceValue(
            GlyphTypeface? glyphTypeface,
            bool isStandardLatin)
        {
            this.glyphTypeface = glyphTypeface;
            this.isStandardLatin = isStandardLatin;
        }

        public static GlyphTypefaceValue GetStandardLatin(PdfStandardFontName baseFont)
        {
            // The standard font enum is mapped to a zero-based slot, so enum value 1 uses slot 0.
            // A value of 0 or anything past the 12 slots gives default, which means no glyph
            // typeface and isStandardLatin false.
            var index = (int)baseFont - 1;
            if (index >= 0 && index < standardLatinGlyphTypefaces.Length)
            {
                var glyphTypeface = standardLatinGlyphTypefaces[index];
                if (glyphTypeface is null)
                {
                    if (PdfStandardFonts.TryGetReplacementFontFace(
                            baseFont,
                            out var familyName,
                            out var isOblique,
                            out var isBold))
                    {
                        var typeface = new Typeface(
                            new FontFamily(familyName),
                            isOblique ? FontStyles.Italic : FontStyles.Normal,
                            isBold ? FontWeights.Bold : FontWeights.Normal,
                            FontStretches.Normal);

                        // If no glyph typeface is found, the slot stays null and the lookup is
                        // tried again on the next call. This array is static, so a resolved
                        // typeface is shared by every context.
                        if (typeface.TryGetGlyphTypeface(out glyphTypeface))
                        {
                            standardLatinGlyphTypefaces[index] = glyphTypeface;
                        }
                    }
                }
                // This value is marked standard Latin even when no replacement glyph typeface
                // could be found.
                return new(glyphTypeface, true);
            }
            return default;
        }
    }
    #endregion

    #region BrushKey structure

    /// <summary>
    /// Identifies a fill or stroke brush by colour space, colour value and opacity.
    /// </summary>
    private readonly struct BrushKey : IEquatable<BrushKey>
    {
        private readonly PdfColorSpace colorSpace;
        private readonly PdfColorValue colorValue;
        private readonly double opacity;

        internal BrushKey(PdfColor color, double opacity)
        {
            colorSpace = color.Space;
            colorValue = color.Value;
            this.opacity = opacity;
        }

        /// <summary>
        /// Opacity is compared through PdfDoubleComparer, and the hash below uses the same comparer
        /// so that keys that compare equal also hash equal. The colour space is matched by
        /// reference.
        /// </summary>
        public bool Equals(BrushKey other) =>
            ReferenceEquals(colorSpace, other.colorSpace) &&
            PdfDoubleComparer.Default.Equals(opacity, other.opacity) &&
            colorValue.Equals(other.colorValue);

        public override bool Equals(object? obj) =>
            (obj is BrushKey other) && Equals(other);

        internal void AddHashCodes(ref HashCode hashCode)
        {
            hashCode.Add(colorSpace.GetHashCode());
            colorValue.AddHashCodes(ref hashCode);
            hashCode.Add(PdfDoubleComparer.Default.GetHashCode(opacity));
        }

        public override int GetHashCode()
        {
            var hashCode = new HashCode();
            AddHashCodes(ref hashCode);
            return hashCode.ToHashCode();
        }

        /// <summary>
        /// Creates a <see cref="System.Windows.Media.Brush"/> object from the
        /// current state of this object.
        /// </summary>
        public Brush? CreateBrush()
        {
            if (!colorSpace.TryConvertToRgb(
                colorValue,
                out var r,
                out var g,
                out var b))
            {
                // A colour that cannot be converted to RGB is drawn as transparent. That brush is
                // cached under this key like any other.
                return Brushes.Transparent;
            }
            // Opacity becomes the alpha channel. ToByte rounds to the nearest byte, so 0.5 gives
            // 127.5 + 0.5 = 128, and 1.0 gives 255.5, which truncates to 255.
            var brush = new SolidColorBrush(Color.FromArgb(
                ToByte(opacity),
                ToByte(r),
                ToByte(g),
                ToByte(b)));
            // The brush is frozen because the cached instance is handed out to every caller.
            brush.Freeze();
            return brush;
        }

        /// <summary>
        /// Converts the specified 0.0-1.0 range value to a byte.
        /// </summary>
        /// <param name="value">
        /// The double-precision floating-point 0.0-1.0 range value to be
        /// converted to a byte.
        /// </param>
        /// <returns>
        /// The byte value that corresponds to <paramref name="value"/>.
        /// </returns>
        private static byte ToByte(double value) => (byte)((value * 255) + 0.5);
    }
    #endregion

    #region PenKey structure

    /// <summary>
    /// Identifies a pen by its stroke brush, width, miter limit, cap, join and dash pattern.
    /// </summary>
    private readonly struct PenKey : IEquatable<PenKey>
    {
        private static readonly PenLineCap[] penLineCaps =
        {
            PenLineCap.Flat,
            PenLineCap.Round,
            PenLineCap.Square
        };

        private static readonly PenLineJoin[] penLineJoins =
        {
            PenLineJoin.Miter,
            PenLineJoin.Round,
            PenLineJoin.Bevel
        };

        private readonly BrushKey brushKey;
        private readonly double width;
        private readonly double miterLimit;
        private readonly PdfLineCap lineCap;
        private readonly PdfLineJoin lineJoin;
        private readonly PdfLineDashPattern dashPattern;

        internal PenKey(PdfVisualContentElement element)
        {
            brushKey = new(element.StrokeColor, element.StrokeOpacity);
            width = element.StrokeWidth;
            lineCap = element.StrokeLineCap;
            lineJoin = element.StrokeLineJoin;
            miterLimit = element.StrokeMiterLimit;
            dashPattern = element.StrokeDashPattern;
        }

        public bool Equals(PenKey other) =>
            lineCap == other.lineCap &&
            lineJoin == other.lineJoin &&
            PdfDoubleComparer.Default.Equals(width, other.width) &&
            PdfDoubleComparer.Default.Equals(miterLimit, other.miterLimit) &&
            dashPattern == other.dashPattern &&
            brushKey.Equals(other.brushKey);

        public override bool Equals(object? obj) =>
            (obj is PenKey other) && Equals(other);

        public override int GetHashCode()
        {
            var hashCode = new HashCode();
            brushKey.AddHashCodes(ref hashCode);
            hashCode.Add(PdfDoubleComparer.Default.GetHashCode(width));
            hashCode.Add(lineCap.GetHashCode());
            hashCode.Add(lineJoin.GetHashCode());
            hashCode.Add(PdfDoubleComparer.Default.GetHashCode(miterLimit));
            hashCode.Add(dashPattern.GetHashCode());
            return hashCode.ToHashCode();
        }

        /// <summary>
        /// Creates a <see cref="Pen"/> object from the current state of this object.
        /// </summary>
        /// <param name="context">
        /// The current rendering context.
        /// </param>
        public Pen CreatePen(WpfRendererContext context)
        {
            var lineWidth = WpfRenderer.ConvertPenThickness(width);
            // The cap and join arrays are indexed by the PDF enum value. Their order must follow
            // the enum order of PdfLineCap and PdfLineJoin.
            var penLineCap = penLineCaps[(int)lineCap];
            // The pen's brush comes from the shared brush cache, so a fill and a stroke with the
            // same colour and opacity use one Brush.
            var pen = new Pen(context.GetBrush(brushKey), lineWidth)
            {
                StartLineCap = penLineCap,
                EndLineCap = penLineCap,
                DashCap = penLineCap,
                LineJoin = penLineJoins[(int)lineJoin],
                MiterLimit = miterLimit,
                DashStyle = CreateDashStyle(dashPattern, width > 0 ? width : 1)
            };
            // The pen is frozen because it is cached and shared.
            pen.Freeze();
            return pen;
        }

        /// <summary>
        /// Creates a <see cref="DashStyle"/> object from the specified
        /// <see cref="PdfLineDashPattern"/> and line width.
        /// </summary>
        /// <param name="dashPattern">
        /// The <see cref="PdfLineDashPattern"/> object.
        /// </param>
        /// <param name="width">
        /// The width to be applied when creating the returned
        /// <see cref="DashStyle"/> object.
        /// </param>
        private static DashStyle? CreateDashStyle(
            PdfLineDashPattern dashPattern,
            double width)
        {
            // A null DashStyle draws a solid line.
            if (dashPattern == PdfLineDashPatterns.Solid)
            {
                return null;
            }
            return new(
                Array.ConvertAll(
                    dashPattern.ArrayOrEmpty,
                    d => d / width),
                dashPattern.Phase / width);
        }
    }
    #endregion

    #region BitmapSourceKey structure

    /// <summary>
    /// Identifies a decoded bitmap by image object identity and, for masks, by fill colour.
    /// </summary>
    private readonly struct BitmapSourceKey : IEquatable<BitmapSourceKey>
    {
        private readonly PdfImage image;
        private readonly PdfColor? fillColor;

        internal BitmapSourceKey(PdfImageContent imageContent)
        {
            image = imageContent.Image;
            // The fill colour is part of the key only for image masks, because a mask is painted
            // in the fill colour. All other images share one entry whatever the current fill is.
            fillColor = image.ImageMask ? imageContent.FillColor : null;
        }

        public bool Equals(BitmapSourceKey other) =>
            ReferenceEquals(image, other.image) &&
            fillColor == other.fillColor;

        public override bool Equals(object? obj) =>
            (obj is BitmapSourceKey other) && Equals(other);

        public override int GetHashCode() =>
            HashCode.Combine(image.GetHashCode(), fillColor.GetHashCode());

        /// <summary>
        /// Creates a <see cref="BitmapSource"/> object from the specified
        /// <see cref="PdfImageContent"/> object.
        /// </summary>
        /// <param name="imageContent">
        /// The <see cref="PdfImageContent"/> object from which the
        /// <see cref="BitmapSource"/> object is to be created.
        /// </param>
        /// <returns>
        /// The <see cref="BitmapSource"/> object for
        /// <paramref name="imageContent"/>.
        /// </returns>
        [SuppressMessage(
            "Design",
            "CA1031: Do not catch general exception types",
            Justification = "Error tolerant rendering")]
        public static BitmapSource? CreateBitmapSource(PdfImageContent imageContent)
        {
            try
            {
                var bitmapImage = new BitmapImage();
                bitmapImage.BeginInit();
                // OnLoad reads the whole image during EndInit, so the memory stream can be
                // disposed when the using block ends.
                bitmapImage.CacheOption = BitmapCacheOption.OnLoad;
                using (var stream = new MemoryStream())
                {
                    imageContent.Save(stream);
                    // The stream is rewound after Save so decoding starts at the first byte.
                    stream.Position = 0;
                    bitmapImage.StreamSource = stream;
                    bitmapImage.EndInit();
                }
                // The bitmap is frozen because it is cached and shared.
                bitmapImage.Freeze();
                return bitmapImage;
            }
            catch (Exception)
            {
                // Any failure while saving or decoding gives null so rendering can go on. The null
                // is cached, so a broken image is not decoded again.
                return null;
            }
        }
    }
    #endregion
    #endregion
}
