/*
 * Holds a paragraph's text together with its font, color, alignment and flow settings in a
 * TextParagraphBuilder, and lays it out into lines on demand. Three lazy values sit on top of the
 * builder: the TextFormatter, the TextParagraph built from the builder, and the LineCollection
 * made by formatting that paragraph one line at a time against per-line width limits. Each setter
 * or append that changes the text or its properties clears the cached paragraph and lines, so the
 * next read of Lines, Width or Height formats again. LineCollection caches its own width, height
 * and baseline and also answers fit queries and comb spacing over the formatted glyphs. Dispose
 * releases the formatter and the font package, after which formatter access throws.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Reflection;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Text;
using RalsaLin.Drawing.Text.Formatting;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content
{
	/// <summary>
	///   Represents a text paragraph with formatting properties.
	/// </summary>
	internal sealed class PdfFormattedText : IDisposable, IPdfContentObject, IWpfFontPackageProvider
	{
		/// <summary>
		/// The text and its properties live here; paragraph and lines are derived from it and must
		/// be cleared after each change to it.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly TextParagraphBuilder paragraphBuilder;  // Not null.

		/// <summary>
		/// Limit applied to every line while maxTextWidths is null; it starts at 0.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double maxTextWidth;

		/// <summary>
		/// Per-line limits: line i uses entry i, and lines beyond the array reuse the last entry.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double[] maxTextWidths;

		/// <summary>
		/// Created lazily by Formatter or replaced by the TextFormattingMode setter, and disposed
		/// in both the setter and Dispose.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private TextFormatter formatter;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private bool disposed;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private TextParagraph paragraph;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private LineCollection lines;

		/// <summary>
		/// Created on the first request through IWpfFontPackageProvider and released in Dispose.
		/// </summary>
		private WpfFontPackage fontPackage;





		/// <summary>
		///   Initializes a new instance of the <see cref="PdfFormattedText"/> class.
		/// </summary>
		public PdfFormattedText() =>
			paragraphBuilder = new TextParagraphBuilder()
				.SetProperties(
					typeface: new PdfFontFace("Helvetica"),
					size: 12,
					language: Drawing.Text.Language.EnglishUnitedStates,
					color: new PdfColor().ToDrawingColor(1),
					typographyFeatures: TypographyFeatures.Default,
					underline: null,
					strikethrough: null,
					flowDirection: FlowDirection.LeftToRight,
					textAlignment: Drawing.TextAlignment.Left,
					indent: 0,
					lineHeight: 0);





		public PdfTextFormattingMode TextFormattingMode
		{
			// Reading the mode creates a default formatter if none exists, and throws after
			// Dispose.
			get => (PdfTextFormattingMode)Formatter.Mode;
			set
			{
				if (disposed)
					throw new ObjectDisposedException(nameof(PdfFormattedText));
				// The old formatter is disposed before its replacement is created. Only lines are
				// cleared, because the mode affects line breaking but not the paragraph built from
				// the builder.
				formatter?.Dispose();
				formatter = TextFormatter.Create((Drawing.Text.Formatting.TextFormattingMode)value, this, double.NaN);

				lines = null;
			}
		}

		public double MaxTextWidth
		{
			get => maxTextWidth;
			set
			{
				// The negated comparison also rejects NaN, since NaN fails every comparison.
				// Setting a single width discards any per-line widths.
				if (!(value >= 0))
					throw new ArgumentOutOfRangeException(nameof(value), "Argument is less than zero.");
				maxTextWidth = value;
				maxTextWidths = null;
				lines = null;
			}
		}

		public double[] MaxTextWidths
		{
			// Returns a copy so callers cannot change the stored limits, while the setter stores
			// the caller's array itself.
			get => (double[])maxTextWidths?.Clone();
			[param: DisallowNull]
			set
			{
				// Both null and empty arrays are rejected, so GetMaxTextWidth never indexes an
				// empty array.
				if (value == null || value.Length == 0)
					throw new ArgumentNullException(nameof(value));
				maxTextWidths = value;
				lines = null;
			}
		}

		private double GetMaxTextWidth(int line)
		{
			if (maxTextWidths != null)
				return maxTextWidths[Math.Min(line, maxTextWidths.Length - 1)];
			return maxTextWidth;
		}

		public PdfTextAlignment TextAlignment
		{
			get => (PdfTextAlignment)paragraphBuilder.Properties.TextAlignment;
			set
			{
				paragraphBuilder.SetTextAlignment((Drawing.TextAlignment)value);
				paragraph = null;
				lines = null;
			}
		}

		public double LineHeight
		{
			get => paragraphBuilder.Properties.LineHeight;
			set
			{
				// Zero is allowed; negative values and NaN are rejected.
				if (!(value >= 0))
					throw new ArgumentOutOfRangeException(nameof(value), "Argument is less than zero.");
				paragraphBuilder.SetLineHeight(value);
				paragraph = null;
				lines = null;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal FlowDirection FlowDirection
		{
			get => paragraphBuilder.Properties.FlowDirection;
			set
			{
				paragraphBuilder.SetFlowDirection(value);
				paragraph = null;
				lines = null;
			}
		}

		/// <include file='../../_Text.xml' path='/t/m[@n="setright_to_left"]'/>
		[Obfuscation]
		internal void SetRightToLeft() =>
			FlowDirection = FlowDirection.RightToLeft;

		public PdfFont Font
		{
			// Builds a new PdfFont from the current size and face on each read.
			get => new PdfFont(FontSize, FontFace);
			set
			{
				if (value == null)
					throw new ArgumentNullException(nameof(value));
				// The face is set before the size, and each setter clears caches only when its
				// value differs from the current one.
				FontFace = value.Face;
				FontSize = value.Size;
			}
		}

		public PdfFontFace FontFace
		{
			get => (PdfFontFace)paragraphBuilder.TextProperties.Typeface;
			set
			{
				// Compares by reference: assigning the current face instance does nothing, and
				// null is rejected once it differs from the current face.
				if ((object)value != FontFace)
				{
					if (value == null)
						throw new ArgumentNullException(nameof(value));
					paragraphBuilder.SetTypeface(value, true);
					paragraph = null;
					lines = null;
				}
			}
		}

		public double FontSize
		{
			get => paragraphBuilder.TextProperties.Size;
			set
			{
				if (value != FontSize)
				{
					// A result of zero or less from PdfNumber.Verify fails the check, and so does
					// NaN.
					if (!(PdfNumber.Verify(value) > 0))
						throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than or equal to zero.");
					paragraphBuilder.SetSize(value, true);
					paragraph = null;
					lines = null;
				}
			}
		}

		public PdfFontFamily FontFamily
		{
			get => (PdfFontFamily)paragraphBuilder.TextProperties.Typeface.FontFamily;
			// The family, style, weight and stretch setters each derive a new face from the
			// current one and assign it through FontFace, so the same change check and cache
			// clearing apply to all four.
			set => FontFace = FontFace.SetFamily(value ?? throw new ArgumentNullException(nameof(value)));
		}

		public PdfFontStyle FontStyle
		{
			get => FontFace.Style;
			set => FontFace = FontFace.SetStyle(value);
		}

		public PdfFontWeight FontWeight
		{
			get => FontFace.Weight;
			set => FontFace = FontFace.SetWeight(value);
		}

		public PdfFontStretch FontStretch
		{
			get => FontFace.Stretch;
			set => FontFace = FontFace.SetStretch(value);
		}

		public PdfLanguage Language
		{
			get => new PdfLanguage(paragraphBuilder.TextProperties.Language.IetfLanguageTag);
			set
			{
				// The language is looked up from the string form of the PdfLanguage value.
				paragraphBuilder.SetLanguage(Drawing.Text.Language.GetLanguage(value.ToString()), true);
				paragraph = null;
				lines = null;
			}
		}

		public double Opacity
		{
			get => paragraphBuilder.TextProperties.Color.Opacity;
			set
			{
				// Only the opacity of the current color changes. The value must lie in 0 to 1
				// inclusive, and NaN is rejected.
				var color = paragraphBuilder.TextProperties.Color;
				if (!(value >= 0) || !(value <= 1))
					throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentOutOfRange(0, 1));
				paragraphBuilder.SetColor(color.SetOpacity(value), false);
				paragraph = null;
				lines = null;
			}
		}

		public PdfColor Color
		{
			get => PdfColor.FromDrawingColor(paragraphBuilder.TextProperties.Color);
			set
			{
				// Only device gray, RGB or CMYK colors are accepted, and the current opacity is
				// carried over into the new color.
				if (!value.Space.IsDeviceFamily)
					throw new ArgumentException("Color's space is not device color space (PdfColorSpace.DeviceGray, PdfColorSpace.DeviceRGB, or PdfColorSpace.DeviceCMYK).");
				paragraphBuilder.SetColor(value.ToDrawingColor(Opacity), true);
				paragraph = null;
				lines = null;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal TypographyFeatures TypographyFeatures
		{
			get => paragraphBuilder.TextProperties.TypographyFeatures;
			set
			{
				paragraphBuilder.SetTypographyFeatures(value, true);
				paragraph = null;
				lines = null;
			}
		}

		/// <include file='../../_Text.xml' path='/t/m[@n="setdiscretionaryligatures"]'/>
		[Obfuscation]
		internal void SetDiscretionaryLigatures() =>
			TypographyFeatures = new(new TypographyFeature(TypographyFeatureTag.dlig));

		/// <summary>
		/// Replaces the whole feature set with a single entry that sets kerning to 0, instead of
		/// adding to the features already set.
		/// </summary>
		[Obfuscation]
		internal void SetNoKerning() =>
			TypographyFeatures = new(new TypographyFeature(TypographyFeatureTag.kern, 0u));





		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private TextFormatter Formatter
		{
			get
			{
				if (disposed)
					throw new ObjectDisposedException(nameof(PdfFormattedText));
				// Created with default settings on first use.
				return formatter ??= TextFormatter.Create(this, false, double.NaN);
			}
		}

		#region generatedBy CsPropertyList.tt CodeTemplate

		#pragma warning disable 1591 // Missing XML comment for publicly visible type or member ...

		/// <summary>
		/// Built once from the builder and reused until a text or property change clears it.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private TextParagraph Paragraph =>
			paragraph ??= paragraphBuilder.ToParagraph();

		#pragma warning restore 1591

		#endregion

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal LineCollection Lines
		{
			get
			{
				if (lines == null)
				{
					// An empty builder gives an empty collection without creating a formatter or a
					// paragraph, so Width, Height and Baseline all read 0.
					if (paragraphBuilder.IsEmpty)
					{
						lines = new(Empty<TextLine>.Array);
					}
					else
					{
						var formatter = Formatter;
						var linesList = new List<TextLine>();
						var paragraph = Paragraph;

						// Each line starts where the previous one ended, and the loop only
						// advances when the formatted line has a positive Length.
						for (int index = 0; index < paragraph.Text.Length;)
						{
							var line = formatter.FormatLine(paragraph, index, GetMaxTextWidth(linesList.Count));
							linesList.Add(line);
							index += line.Length;
						}

						lines = new(linesList.ToArray());
					}
				}
				return lines;
			}
		}

		#region generatedBy CsPropertyList.tt CodeTemplate

		#pragma warning disable 1591 // Missing XML comment for publicly visible type or member ...

		/// <summary>
		/// Reading Length builds the paragraph but does not format any lines.
		/// </summary>
		public int Length => Paragraph.Text.Length;

		#pragma warning restore 1591

		#endregion

		#region generatedBy CsPropertyList.tt CodeTemplate

		#pragma warning disable 1591 // Missing XML comment for publicly visible type or member ...

		/// <summary>
		/// Width and Height format the whole paragraph on first read and then reuse the cached
		/// collection.
		/// </summary>
		public double Width => Lines.Width;

		#pragma warning restore 1591

		#endregion

		#region generatedBy CsPropertyList.tt CodeTemplate

		#pragma warning disable 1591 // Missing XML comment for publicly visible type or member ...

		public double Height => Lines.Height;

		#pragma warning restore 1591

		#endregion

		#region generatedBy CsPropertyList.tt CodeTemplate

		#pragma warning disable 1591 // Missing XML comment for publicly visible type or member ...

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal double Baseline => Lines.Baseline;

		#pragma warning restore 1591

		#endregion





		#region generatedBy MethodPublicList.tt CodeTemplate

		#pragma warning disable 1591 // Missing XML comment for publicly visible type or member ...

		/// <inherit/>
		/// <param name="value">The <see cref="string"/> to append.</param>
		/// <returns>This <see cref="PdfFormattedText"/>.</returns>
		/// <include file='../../_Text.xml' path='/t/m[@n="append_appendline_append"]'/>
		/// <seealso cref="AppendLine(string)"/>
		public PdfFormattedText Append(string value)
		{
			// Each method that changes the text clears both the paragraph and the lines, and
			// returns this for chaining.
			paragraphBuilder.Append(value);
			paragraph = null;
			lines = null;
			return this;
		}

		#pragma warning restore 1591

		#endregion

		#region generatedBy MethodPublicList.tt CodeTemplate

		#pragma warning disable 1591 // Missing XML comment for publicly visible type or member ...

		/// <inherit/>
		/// <returns>This <see cref="PdfFormattedText"/>.</returns>
		/// <include file='../../_Text.xml' path='/t/m[@n="append_appendline_append"]'/>
		/// <seealso cref="AppendLine(string)"/>
		public PdfFormattedText AppendLine()
		{
			paragraphBuilder.AppendLine();
			paragraph = null;
			lines = null;
			return this;
		}

		#pragma warning restore 1591

		#endregion

		#region generatedBy MethodPublicList.tt CodeTemplate

		#pragma warning disable 1591 // Missing XML comment for publicly visible type or member ...

		/// <inherit/>
		/// <param name="value">The <see cref="string"/> to append.</param>
		/// <returns>This <see cref="PdfFormattedText"/>.</returns>
		/// <include file='../../_Text.xml' path='/t/m[@n="append_appendline_append"]'/>
		/// <seealso cref="AppendLine()"/>
		public PdfFormattedText AppendLine(string value)
		{
			paragraphBuilder.Append(value).AppendLine();
			paragraph = null;
			lines = null;
			return this;
		}

		#pragma warning restore 1591

		#endregion

		#region generatedBy MethodPublicList.tt CodeTemplate

		#pragma warning disable 1591 // Missing XML comment for publicly visible type or member ...

		/// <inherit/>
		/// <returns>This <see cref="PdfFormattedText"/>.</returns>
		public PdfFormattedText Clear()
		{
			paragraphBuilder.Clear();
			paragraph = null;
			lines = null;
			return this;
		}

		#pragma warning restore 1591

		#endregion





		/// <include file='../../Text/_Text.xml' path='doc/member[@name="Text.FormatLine(Int32,Double)"]/*'/>
		public PdfFormattedTextLine FormatLine(int firstCharIndex, double maxLineWidth)
		{
			// Formats one line without using or updating Lines. The start index must fall inside
			// the text, so every index is rejected while the paragraph is empty.
			if (maxLineWidth < 0)
				throw new ArgumentOutOfRangeException(nameof(maxLineWidth), "Argument is less than zero.");

			var paragraph = Paragraph;
			if (firstCharIndex < 0 || firstCharIndex >= paragraph.Text.Length)
				throw new ArgumentOutOfRangeException(nameof(firstCharIndex), Messages.ArgumentOutOfRange(0, paragraph.Text.Length - 1));

			return new(Formatter.FormatLine(paragraph, firstCharIndex, maxLineWidth));
		}





		/// <summary>
		///   Releases all resources used by the current instance.
		/// </summary>
		public void Dispose()
		{
			// The flag makes repeated calls harmless; once it is set, Formatter and the
			// TextFormattingMode setter throw.
			if (!disposed)
			{
				disposed = true;

				formatter?.Dispose();
				formatter = null;

				if (fontPackage != null)
				{
					fontPackage.Dispose();
					fontPackage = null;
				}
			}
		}





		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		WpfFontPackage IWpfFontPackageProvider.FontPackage
		{
			// Created on first request and then reused until Dispose.
			get => fontPackage ??= new WpfFontPackage(false);
		}

		#region generatedBy CsToString.tt CodeTemplate

		#pragma warning disable 1591 // Missing XML comment for publicly visible type or member ...

		/// <inherit/>
		/// <include file='../../_Text.xml' path='/t/m[@n="tostring"]'/>
		public override string ToString() =>
			paragraphBuilder.ToString();

		#pragma warning restore 1591

		#endregion

		#region generatedBy IPdfContentObject.tt CodeTemplate

		#pragma warning disable 1591 // Missing XML comment for publicly visible type or member ...

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfSize IPdfContentObject.Size => new(Width, Height);

		void IPdfContentObject.AdjustTransform(ref PdfMatrix transform)
		{
			// Right-aligned text shifts the matrix by the full width and centered text by half of
			// it, e.g. 120 or 60 for a block 120 wide; any other alignment leaves the matrix
			// unchanged.
			switch (TextAlignment)
			{
				case PdfTextAlignment.Right:
					transform.TranslateHorizontal(Width);
					break;

				case PdfTextAlignment.Center:
					transform.TranslateHorizontal(Width / 2);
					break;
			}
		}

		void IPdfContentObject.Draw(PdfContentGroup content, ref PdfMatrix transform) =>
			content.DrawText(this, transform);

		#pragma warning restore 1591

		#endregion





		/// <summary>
		///   Represents a collection of lines.
		/// </summary>
		[DebuggerDisplay("Count = {Count}")]
		internal sealed class LineCollection
		{
			/// <summary>
			/// The lines in paragraph order; the measures below are computed on first read and
			/// cached.
			/// </summary>
			private readonly TextLine[] items;

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private double? width;

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private double? height;

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private double? baseline;




			public LineCollection(TextLine[] items) =>
				this.items = items;




			public int Count => items.Length;

			public TextLine this[int index] => items[index];

			public double Width
			{
				get
				{
					// The width is the widest line, e.g. lines of 90, 120 and 75 give 120; an
					// empty collection gives 0.
					if (width == null)
					{
						double maxWidth = 0;
						if (items.Length != 0)
						{
							maxWidth = items[0].Width;
							for (int i = 1; i < items.Length; i++)
							{
								double lineWidth = items[i].Width;
								if (lineWidth > maxWidth)
									maxWidth = lineWidth;
							}
						}
						width = maxWidth;
					}
					return width.Value;
				}
			}

			public double Height
			{
				get
				{
					if (height == null)
					{
						// The height is the sum of all line heights, or 0 when there are no lines.
						double total = 0;
						for (int i = 0; i < items.Length; i++)
						{
							total += items[i].Height;
						}
						height = total;
					}
					return height.Value;
				}
			}

			public double Baseline
			{
				get
				{
					if (baseline == null)
					{
						// The baseline is the first line's baseline, or 0 when there are no lines.
						baseline = items.Length != 0 ? items[0].Baseline : 0;
					}
					return baseline.Value;
				}
			}

			/// <summary>
			///   Gets the height of the lines collection from the specified line to the end.
			/// </summary>
			/// <param name="topIndex">
			///   The zero-based index of the first line that is counted.
			/// </param>
			/// <returns>
			///   The height of the lines collection from the specified line to the end.
			/// </returns>
			public double GetHeight(int topIndex)
			{
				// Index 0 reuses the cached total. Any other index sums from that line to the end,
				// and an index at or past Count gives 0.
				if (topIndex == 0)
					return Height;

				double height = 0;
				for (int i = topIndex; i < Count; i++)
				{
					height += this[i].Height;
				}
				return height;
			}

			/// <summary>
			///   Determines whether the lines collection fits into the height determined by the
			///   specified maximum height and returns the total length of such characters.
			/// </summary>
			/// <param name="maxHeight">
			///   The maximum height of the lines collection.
			/// </param>
			/// <param name="maxCharLength">
			///   When this method returns, contains the total length of the characters that fit into
			///   the height determined by the specified maximum height.
			///   This parameter is passed uninitialized.
			/// </param>
			/// <returns>
			///   <see langword="true"/> if <see cref="Height"/> &lt;= <paramref name="maxHeight"/>;
			///   otherwise, <see langword="false"/>.
			/// </returns>
			public bool FitsHeight(double maxHeight, out int maxCharLength)
			{
				// Adds lines from the top and stops at the first one that overflows, so only whole
				// fitting lines count; e.g. heights 14, 14, 14 with maxHeight 30 return false with
				// the lengths of the first two lines.
				maxCharLength = 0;

				double height = 0;
				for (int i = 0; i < Count; i++)
				{
					var line = this[i];
					height += line.Height;
					if (height > maxHeight)
						return false;
					maxCharLength += line.Length;
				}

				return true;
			}

			/// <summary>
			///   Determines whether the lines collection fits into the width determined by the
			///   specified maximum width and returns the total length of such characters.
			/// </summary>
			/// <param name="maxWidth">
			///   The maximum width of the lines collection.
			/// </param>
			/// <param name="maxCharLength">
			///   When this method returns, contains the total length of the characters that fit into
			///   the width determined by the specified maximum width.
			///   This parameter is passed uninitialized.
			/// </param>
			/// <returns>
			///   <see langword="true"/> if <see cref="Width"/> &lt;= <paramref name="maxWidth"/>;
			///   otherwise, <see langword="false"/>.
			/// </returns>
			public bool FitsWidth(double maxWidth, out int maxCharLength)
			{
				// Only the first line is measured, so the collection must hold at least one line.
				var line = this[0];

				// Fast path.
				if (line.Width < maxWidth)
				{
					maxCharLength = line.Length;
					return true;
				}

				// Slow path.
				maxCharLength = 0;

				for (int i = 0; i < line.ElementCount; i++)
				{
					var element = line[i];
					var glyphs = element.Glyphs;
					double x = element.BaselineOrigin.X;
					// An element whose right edge stays below maxWidth counts whole. The first one
					// that reaches the limit is walked cluster by cluster from its baseline
					// origin; e.g. with maxWidth 100 and an element at 60 with clusters of 15, the
					// clusters ending at 75 and 90 count, and the one ending at 105 returns false.
					if (x + glyphs.Advance < maxWidth)
					{
						maxCharLength += element.Length;
					}
					else
					{
						int glyphIndex = 0;
						foreach (var size in glyphs.ClusterSizes)
						{
							x += glyphs.GetAdvance(glyphIndex, size.GlyphCount);
							if (x < maxWidth)
							{
								glyphIndex += size.GlyphCount;
								maxCharLength += size.CharCount;
							}
							else
							{
								return false;
							}
						}
					}
				}

				return false;
			}

			/// <summary>
			/// Spaces the clusters of the first element of the first line into fixed-width cells.
			/// Each cluster's advance is raised to clusterAdvanceWidth and its glyphs are offset
			/// along x by half the added space, which centers them; e.g. a cell of 20 and a cluster
			/// of 12 add 8 and offset by 4, while a cluster wider than the cell gets a negative
			/// increment. Returns the number of clusters.
			/// </summary>
			public int ToComb(double clusterAdvanceWidth)
			{
				var element = this[0][0];
				var glyphs = element.Glyphs;
				int glyphIndex = 0;
				int clusterCount = 0;

				foreach (var size in glyphs.ClusterSizes)
				{
					double advance = clusterAdvanceWidth - glyphs.GetAdvance(glyphIndex, size.GlyphCount);
					glyphs.IncrementAdvance(glyphIndex, size.GlyphCount, advance);
					glyphs.IncrementOffset(glyphIndex, size.GlyphCount, advance / 2, 0);

					glyphIndex += size.GlyphCount;
					clusterCount++;
				}

				return clusterCount;
			}
		}
	}
}
