/*
 * Builds WPF rendering resources from PDF content and caches them for the life of the context:
 * glyph typefaces, typefaces, brushes, pens, bitmaps and drawing images. Each public Get method
 * makes a small key struct, looks it up in its own dictionary, and on a miss builds the value
 * through the key and stores it. Empty results, such as a default glyph typeface or a null bitmap,
 * are cached too, so a failed build is not tried again for the same key. Brushes, pens, bitmaps
 * and drawing images are frozen before they are cached. The context owns a font package that loads
 * embedded font programs, and Dispose releases it.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Text;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Content.Text;
using StyleSimulations = RalsaLin.Drawing.StyleSimulations;
using Pen = System.Windows.Media.Pen;
using PenLineCap = System.Windows.Media.PenLineCap;
using PenLineJoin = System.Windows.Media.PenLineJoin;
using DashStyle = System.Windows.Media.DashStyle;
using FontStyles = System.Windows.FontStyles;
using FontWeights = System.Windows.FontWeights;
using FontStretches = System.Windows.FontStretches;

namespace RalsaLin.Pdf.Rendering
{
	internal sealed class WpfRendererContext : IDisposable
	{
		private const double DpiX = 300d;
		private const double DpiY = 300d;

		/// <summary>
		/// Identifies a font by object identity together with style simulations, so two distinct
		/// font objects with the same content get separate entries. Both the glyph typeface cache
		/// and the typeface cache use this key.
		/// </summary>
		private readonly struct GlyphTypefaceKey : IEquatable<GlyphTypefaceKey>
		{
			private readonly PdfBasicFont font;
			private readonly StyleSimulations styleSimulations;

			public GlyphTypefaceKey(
				PdfBasicFont font,
				StyleSimulations styleSimulations)
			{
				this.font = font;
				this.styleSimulations = styleSimulations;
			}

			public bool Equals(GlyphTypefaceKey other) =>
				this.styleSimulations == other.styleSimulations &&
				ReferenceEquals(this.font, other.font);

			public override bool Equals(object? obj) =>
				obj is GlyphTypefaceKey other && Equals(other);

			public override int GetHashCode() =>
				HashCode.Combine(this.font.GetHashCode(), this.styleSimulations.GetHashCode());

			/// <summary>
			/// Picks a glyph source in order: the FontFile2 program, then FontFile3 but only when
			/// its subtype is OpenType. With no descriptor or no usable program, Type1 fonts fall
			/// back to a standard Latin replacement. Any other font yields default, which is a null
			/// glyph typeface that is not flagged as standard Latin.
			/// </summary>
			public GlyphTypefaceValue CreateGlyphTypefaceValue(
				WpfRendererContext context)
			{
				var fontDescriptor = this.font.FontDescriptor;

				if (fontDescriptor == null)
				{
					if (this.font.Subtype != PdfObjectType.Type1)
					{
						return default;
					}

					return GlyphTypefaceValue.GetStandardLatin(this.font.BaseFont.Standard);
				}

				var embeddedFontProgram = fontDescriptor.FontFile2;

				if (embeddedFontProgram == null)
				{
					embeddedFontProgram = fontDescriptor.FontFile3;

					if (embeddedFontProgram != null &&
						embeddedFontProgram.Subtype != PdfObjectType.OpenType)
					{
						embeddedFontProgram = null;
					}
				}

				if (embeddedFontProgram == null)
				{
					if (this.font.Subtype != PdfObjectType.Type1)
					{
						return default;
					}

					return GlyphTypefaceValue.GetStandardLatin(this.font.BaseFont.Standard);
				}

				// The embedded program is loaded from its pack URI, and the style simulations are
				// passed along so WPF can synthesize bold or italic.
				return new(
					context.fontPackage!.GetGlyphTypeface(
						embeddedFontProgram.PackUri,
						this.styleSimulations));
			}

			public Typeface CreateTypeface() =>
				this.font.ToFace(this.styleSimulations, false).ToWpf();
		}

		/// <summary>
		/// Pairs a glyph typeface with a flag telling whether it replaces a standard font. A
		/// default value holds null and false.
		/// </summary>
		private readonly struct GlyphTypefaceValue
		{
			/// <summary>
			/// Static, so it is shared by every context. Slot i holds the replacement for standard
			/// font enum value i + 1.
			/// </summary>
			private static readonly GlyphTypeface?[] StandardLatinGlyphTypefaces = new GlyphTypeface?[12];

			public readonly GlyphTypeface? glyphTypeface;
			public readonly bool isStandardLatin;

			public GlyphTypefaceValue(GlyphTypeface? glyphTypeface)
			{
				this.glyphTypeface = glyphTypeface;
				this.isStandardLatin = false;
			}

			private GlyphTypefaceValue(
				GlyphTypeface? glyphTypeface,
				bool isStandardLatin)
			{
				this.glyphTypeface = glyphTypeface;
				this.isStandardLatin = isStandardLatin;
			}

			public static GlyphTypefaceValue GetStandardLatin(
				PdfStandardFontName baseFont)
			{
				// For example, enum value 1 maps to slot 0, and 12 maps to slot 11. A value of 0,
				// or any value above 12, falls outside the table and returns default.
				var index = (int)baseFont - 1;

				if (index >= 0 && index < StandardLatinGlyphTypefaces.Length)
				{
					var glyphTypeface = StandardLatinGlyphTypefaces[index];

					// The slot is filled lazily. If the replacement lookup fails or WPF cannot
					// produce a glyph typeface, the slot stays null and the lookup is repeated on
					// the next call.
					if (glyphTypeface == null &&
						PdfStandardFonts.TryGetReplacementFontFace(
							baseFont,
							out var family,
							out var italicized,
							out var bold))
					{
						var typeface = new Typeface(
							new FontFamily(family),
							italicized ? FontStyles.Italic : FontStyles.Normal,
							bold ? FontWeights.Bold : FontWeights.Normal,
							FontStretches.Normal);

						if (typeface.TryGetGlyphTypeface(out var value))
						{
							StandardLatinGlyphTypefaces[index] = glyphTypeface = value;
						}
					}

					// Reports standard Latin even when the glyph typeface is still null.
					return new(glyphTypeface, true);
				}

				return default;
			}
		}

		/// <summary>
		/// Equality compares the color space by reference, the color value structurally, and the
		/// opacity through PdfDoubleComparer.
		/// </summary>
		private readonly struct BrushKey : IEquatable<BrushKey>
		{
			private readonly PdfColorSpace colorSpace;
			private readonly PdfColorValue colorValue;
			private readonly double opacity;

			public BrushKey(
				PdfColor color,
				double opacity)
			{
				this.colorSpace = color.Space;
				this.colorValue = color.Value;
				this.opacity = opacity;
			}

			public bool Equals(BrushKey other) =>
				ReferenceEquals(this.colorSpace, other.colorSpace) &&
				PdfDoubleComparer.Default.Equals(this.opacity, other.opacity) &&
				this.colorValue.Equals(other.colorValue);

			public override bool Equals(object? obj) =>
				obj is BrushKey other && Equals(other);

			/// <summary>
			/// Exposed so PenKey can fold the brush fields into its own hash.
			/// </summary>
			public void AddHashCodes(ref HashCode hashCode)
			{
				hashCode.Add(this.colorSpace.GetHashCode());
				this.colorValue.AddHashCodes(ref hashCode); // structural equality
				hashCode.Add(PdfDoubleComparer.Default.GetHashCode(this.opacity));
			}

			public override int GetHashCode()
			{
				var hashCode = new HashCode();
				AddHashCodes(ref hashCode);
				return hashCode.ToHashCode();
			}

			/// <summary>
			/// Falls back to the shared transparent brush when the color space cannot convert the
			/// value to RGB.
			/// </summary>
			public Brush CreateBrush()
			{
				if (!this.colorSpace.TryConvertToRgb(
					this.colorValue,
					out var r,
					out var g,
					out var b))
				{
					return Brushes.Transparent;
				}

				var value = new SolidColorBrush(
					color: System.Windows.Media.Color.FromArgb(
						a: ToByte(this.opacity),
						r: ToByte(r),
						g: ToByte(g),
						b: ToByte(b)));
				value.Freeze();
				return value;
			}

			/// <summary>
			/// Expects a component in the range 0 to 1 and rounds half up. For example, 0.5 gives
			/// 127.5 + 0.5, which truncates to 128.
			/// </summary>
			private static byte ToByte(double value) =>
				(byte)((value * 255d) + 0.5d);
		}

		private readonly struct PenKey : IEquatable<PenKey>
		{
			/// <summary>
			/// Indexed by the numeric value of PdfLineCap, so the order must match that enum.
			/// PenLineJoins below follows the same rule for PdfLineJoin.
			/// </summary>
			private static readonly PenLineCap[] PenLineCaps = new[]
			{
				PenLineCap.Flat,
				PenLineCap.Round,
				PenLineCap.Square,
			};

			private static readonly PenLineJoin[] PenLineJoins = new[]
			{
				PenLineJoin.Miter,
				PenLineJoin.Round,
				PenLineJoin.Bevel,
			};

			private readonly BrushKey brushKey;
			private readonly double width;
			private readonly double miterLimit;
			private readonly PdfLineCap lineCap;
			private readonly PdfLineJoin lineJoin;
			private readonly PdfLineDashPattern dashPattern;

			public PenKey(PdfVisualContentElement element)
			{
				this.brushKey = new(element.StrokeColor, element.StrokeOpacity);
				this.width = element.StrokeWidth;
				this.lineCap = element.StrokeLineCap;
				this.lineJoin = element.StrokeLineJoin;
				this.miterLimit = element.StrokeMiterLimit;
				this.dashPattern = element.StrokeDashPattern;
			}

			public bool Equals(PenKey other) =>
				this.lineCap == other.lineCap &&
				this.lineJoin == other.lineJoin &&
				PdfDoubleComparer.Default.Equals(this.width, other.width) &&
				PdfDoubleComparer.Default.Equals(this.miterLimit, other.miterLimit) &&
				this.dashPattern == other.dashPattern &&
				this.brushKey.Equals(other.brushKey);

			public override bool Equals(object? obj) =>
				obj is PenKey other && Equals(other);

			public override int GetHashCode()
			{
				var hashCode = new HashCode();
				this.brushKey.AddHashCodes(ref hashCode);
				hashCode.Add(PdfDoubleComparer.Default.GetHashCode(this.width));
				hashCode.Add(this.lineCap.GetHashCode());
				hashCode.Add(this.lineJoin.GetHashCode());
				hashCode.Add(PdfDoubleComparer.Default.GetHashCode(this.miterLimit));
				hashCode.Add(this.dashPattern.GetHashCode());
				return hashCode.ToHashCode();
			}

			/// <summary>
			/// The brush comes from the context's brush cache, so a pen and a fill with the same
			/// color and opacity share one Brush. The pen width is passed through
			/// WpfRenderer.ConvertPenThickness, while dash scaling uses the unconverted width, with
			/// 0 replaced by 1 to avoid dividing by zero.
			/// </summary>
			public Pen CreatePen(WpfRendererContext context)
			{
				var thickness = WpfRenderer.ConvertPenThickness(this.width);
				var cap = PenLineCaps[(int)this.lineCap];
				var pen = new Pen(context.GetBrush(this.brushKey), thickness)
				{
					StartLineCap = cap,
					EndLineCap = cap,
					DashCap = cap,
					LineJoin = PenLineJoins[(int)this.lineJoin],
					MiterLimit = this.miterLimit,
					DashStyle = CreateDashStyle(
						this.dashPattern,
						width: this.width > 0d ? this.width : 1d)
				};
				pen.Freeze();
				return pen;
			}

			/// <summary>
			/// WPF expresses dash lengths and offset in multiples of the pen thickness, so each PDF
			/// value is divided by the width. For example, width 2 with array [6, 2] and phase 1
			/// gives dashes [3, 1] and offset 0.5. A solid pattern returns null, which means no
			/// dashing.
			/// </summary>
			private static DashStyle? CreateDashStyle(
				PdfLineDashPattern dashPattern,
				double width)
			{
				if (dashPattern == PdfLineDashPatterns.Solid)
				{
					return null;
				}

				return new(
					Array.ConvertAll(dashPattern.ArrayOrEmpty, d => d / width),
					dashPattern.Phase / width);
			}
		}

		/// <summary>
		/// The fill color counts toward the key only for image masks, which are painted in the
		/// current fill color. Any other image shares a single entry whatever the fill is.
		/// </summary>
		private readonly struct BitmapSourceKey : IEquatable<BitmapSourceKey>
		{
			private readonly PdfImage image;
			private readonly PdfColor? fillColor;

			public BitmapSourceKey(PdfImageContent imageContent) =>
				(image, fillColor) = (imageContent.Image, imageContent.Image.ImageMask ? imageContent.FillColor : null);

			public bool Equals(BitmapSourceKey other) =>
				ReferenceEquals(this.image, other.image) &&
				this.fillColor == other.fillColor;

			public override bool Equals(object? obj) =>
				obj is BitmapSourceKey other && Equals(other);

			public override int GetHashCode() =>
				HashCode.Combine(this.image.GetHashCode(), this.fillColor.GetHashCode());

			/// <summary>
			/// Writes the image into a memory stream and decodes it with OnLoad, so decoding
			/// finishes before the using block disposes the stream. Any exception yields null, and
			/// the caller caches that null.
			/// </summary>
			public static BitmapSource? CreateBitmapSource(PdfImageContent imageContent)
			{
				try
				{
					var bitmapImage = new BitmapImage();
					bitmapImage.BeginInit();
					bitmapImage.CacheOption = BitmapCacheOption.OnLoad;

					using (var stream = new MemoryStream())
					{
						imageContent.Save(stream);
						stream.Position = 0;
						bitmapImage.StreamSource = stream;
						bitmapImage.EndInit();
					}

					bitmapImage.Freeze();
					return bitmapImage;
				}
				catch (Exception)
				{
					return null;
				}
			}
		}

		public readonly bool DrawDefaultBackground;
		public readonly bool DrawFormAsImage;
		public readonly PdfOutputDeviceType OutputDevice;
		public readonly WpfRenderer Renderer;
		public readonly WpfGlyphRunBuilder GlyphRunBuilder;
		private WpfFontPackage? fontPackage;
		private bool isDisposed;
		/// <summary>
		/// None of these caches is ever evicted or cleared, so entries last as long as the context.
		/// </summary>
		private readonly Dictionary<GlyphTypefaceKey, GlyphTypefaceValue> glyphTypefaceCache = new();
		private readonly Dictionary<GlyphTypefaceKey, Typeface> typefaceCache = new();
		private readonly Dictionary<BrushKey, Brush> brushCache = new();
		private readonly Dictionary<PenKey, Pen> penCache = new();
		private readonly Dictionary<BitmapSourceKey, BitmapSource?> bitmapSourceCache = new();
		private readonly Dictionary<PdfContentKey, DrawingImage> drawingImageCache = new();

		/// <summary>
		/// Renderer and GlyphRunBuilder receive this context before the font package is assigned.
		/// validateFontFile is passed only to the font package.
		/// </summary>
		internal WpfRendererContext(
			bool validateFontFile,
			bool drawDefaultBackground = false,
			PdfOutputDeviceType outputDevice = PdfOutputDeviceType.Screen)
		{
			DrawDefaultBackground = drawDefaultBackground;
			DrawFormAsImage = false;
			OutputDevice = outputDevice;
			Renderer = new(this);
			GlyphRunBuilder = new(this);
			this.fontPackage = new(validateFontFile);
		}

		/// <summary>
		/// isStandardLatin tells the caller whether the returned typeface is a substitute for a
		/// standard font. The return value can be null.
		/// </summary>
		public GlyphTypeface? GetGlyphTypeface(
			PdfBasicFont font,
			StyleSimulations styleSimulations,
			out bool isStandardLatin)
		{
			var key = new GlyphTypefaceKey(font, styleSimulations);

			if (!this.glyphTypefaceCache.TryGetValue(key, out var value))
			{
				this.glyphTypefaceCache.Add(key, value = key.CreateGlyphTypefaceValue(this));
			}

			isStandardLatin = value.isStandardLatin;
			return value.glyphTypeface;
		}

		public Typeface GetTypeface(
			PdfBasicFont font,
			StyleSimulations styleSimulations)
		{
			var key = new GlyphTypefaceKey(font, styleSimulations);

			if (!this.typefaceCache.TryGetValue(key, out var value))
			{
				this.typefaceCache.Add(key, value = key.CreateTypeface());
			}

			return value;
		}

		/// <summary>
		/// A null result means no fill applies to the element.
		/// </summary>
		public Brush? GetBrush(PdfVisualContentElement element)
		{
			if (element.FillIsApplied)
			{
				return GetBrush(new BrushKey(element.FillColor, element.FillOpacity));
			}
			else
			{
				return null;
			}
		}

		private Brush GetBrush(BrushKey brushKey)
		{
			if (!this.brushCache.TryGetValue(brushKey, out var value))
			{
				this.brushCache.Add(brushKey, value = brushKey.CreateBrush());
			}

			return value;
		}

		/// <summary>
		/// A null result means no stroke applies. Otherwise the pen is cached under all of its
		/// stroke settings.
		/// </summary>
		public Pen? GetPen(PdfVisualContentElement element)
		{
			if (element.StrokeIsApplied)
			{
				var key = new PenKey(element);

				if (!penCache.TryGetValue(key, out var pen))
				{
					this.penCache.Add(key, pen = key.CreatePen(this));
				}

				return pen;
			}
			else
			{
				return null;
			}
		}

		public BitmapSource? GetBitmapSource(PdfImageContent imageContent)
		{
			var key = new BitmapSourceKey(imageContent);

			if (!this.bitmapSourceCache.TryGetValue(key, out var value))
			{
				this.bitmapSourceCache.Add(
					key,
					value = BitmapSourceKey.CreateBitmapSource(imageContent));
			}

			return value;
		}

		/// <summary>
		/// The empty DrawingImage is added to the cache before CreateDrawing runs. A nested request
		/// for the same key during drawing creation therefore finds this entry instead of starting
		/// another build. The image is frozen only after its drawing is set.
		/// </summary>
		public DrawingImage GetDrawingImage(PdfContentKey contentKey)
		{
			if (!this.drawingImageCache.TryGetValue(contentKey, out var value))
			{
				this.drawingImageCache.Add(contentKey, value = new());
				value.Drawing = contentKey.CreateDrawing(this);
				value.Freeze();
			}

			return value;
		}

		/// <summary>
		/// The isDisposed flag makes repeated calls harmless. Only the font package is released;
		/// the caches are left in place.
		/// </summary>
		public void Dispose()
		{
			if (!this.isDisposed)
			{
				this.fontPackage!.Dispose();
				this.fontPackage = null;
				this.isDisposed = true;
			}
		}
	}
}
