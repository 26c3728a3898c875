/*
 * Represents one run of shown text in a page's content, holding its encoded string, its own text
 * matrix and the element transform. Geometry is derived on demand: TextRenderingTransform and
 * Bounds combine font size, horizontal scaling and rise with the text matrix and element
 * transform. The string's advance comes from a small cache keyed by the text format object. Split
 * breaks an array-form string into sibling elements at gaps wider than a space, adds them after
 * this one and removes the original. The format setters hand the previously used font back to
 * PdfFormatHelper.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Text;
using RalsaLin.Office.Pdf.Content.Text;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content {
	
	internal sealed class PdfTextContent : PdfVisualContentElement {

		/// <summary>
		/// Memoizes the string's advance for one text format object; NaN marks a value not yet
		/// computed, and a different format reference discards it.
		/// </summary>
		private struct DisplacementCache {
			
			private PdfTextFormatData textFormat;
			private double displacement;

			private void CheckTextFormat(PdfTextContent content) {
				// A default cache holds a null format, so after a reset the first call sees a
				// mismatch and recomputes whenever the element has a text format.
				if (!ReferenceEquals(this.textFormat, content.formatData.Text)) {
					this.displacement = Double.NaN;
					this.textFormat = PdfFormatHelper.GetCachedTextFormatData(content);
				}
			}

			public double GetDisplacement(PdfTextContent content) {
				this.CheckTextFormat(content);
				if (Double.IsNaN(this.displacement)) {
					Boolean rtl, spaces;
					this.displacement = content.encodedText.CalculateDisplacement(
						this.textFormat,
						out rtl,
						out spaces
					);
				}
				return this.displacement;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfEncodedContentString encodedText;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfMatrix textTransform;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfTextContent.DisplacementCache displacement;

		internal PdfTextContent(PdfContentElementCollection collection, PdfContentFormatData formatData, PdfEncodedContentString value)
			: base(collection, formatData) {
			this.encodedText = value;
		}

		public override PdfContentElementType ElementType {
			get { return PdfContentElementType.Text; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal Double Displacement {
			get { return this.displacement.GetDisplacement(this); }
		}

		internal override PdfContentFormatTypes FormatTypes {
			get {
				// Text is always reported; Fill and Stroke follow the rendering mode, and Device
				// is added only when one of them was, so an invisible run reports Text alone.
				var formatTypes = PdfContentFormatTypes.Text;
				switch (this.formatData.Text.RenderingMode) {
					case PdfRenderingMode.Fill:
					case PdfRenderingMode.FillClip:
						formatTypes |= PdfContentFormatTypes.Fill;
						break;
					case PdfRenderingMode.FillStroke:
					case PdfRenderingMode.FillStrokeClip:
						formatTypes |= PdfContentFormatTypes.Fill | PdfContentFormatTypes.Stroke;
						break;
					case PdfRenderingMode.Stroke:
					case PdfRenderingMode.StrokeClip:
						formatTypes |= PdfContentFormatTypes.Stroke;
						break;
				}
				// Ignore 3. Invisible text that does not change any formatting.
				if (formatTypes != PdfContentFormatTypes.Text)
					formatTypes |= PdfContentFormatTypes.Device;
				return formatTypes;
			}
		}

		public PdfEncodedContentString EncodedText {
			get { return this.encodedText; }
			set {
				// Empty strings are rejected, and the cache is reset because the advance depends
				// on the string.
				if (value.IsEmpty)
					throw new ArgumentException("Value is empty.");
				this.Set(ref this.encodedText, value);
				this.displacement = default(PdfTextContent.DisplacementCache);
			}
		}
		
		public PdfMatrix TextTransform {
			get { return this.textTransform; }
			set { this.Set(ref this.textTransform, value); }
		}
		
		public PdfPoint Location {
			get { return this.TextRenderingTransform.Offset; }
		}
		
		public PdfMatrix TextRenderingTransform {
			get {
				var format = this.formatData.Text;
				var size = format.Size;
				// Starts from [size*scaling 0 0 size 0 rise]; for example size 10, scaling 1 and
				// rise 2 give [10 0 0 10 0 2], which is then followed by the text matrix and the
				// element transform.
				var textMatrix = new PdfMatrix(
					size * format.HorizontalScaling,
					0, 0, size,
					0, format.Rise
				);
				textMatrix.Append(ref this.textTransform);
				textMatrix.Append(ref this.transform);
				return textMatrix;
			}
		}

		public override PdfQuad Bounds {
			get {
				var format = this.formatData.Text;
				var size = format.Size;
				
				var textMatrix = new PdfMatrix(
					size * format.HorizontalScaling,
					0, 0, size,
					0, format.Rise
				);
				
				PdfQuad bounds = default(PdfQuad);
				var font = format.Font;
				var fontDescriptor = font.FontDescriptor;
				PdfRectangle fontBBox;

				// The box comes from the font descriptor, or, for a Type 3 font without one, from
				// its own FontBBox; otherwise it stays null.
				if (fontDescriptor != null)
					fontBBox = fontDescriptor.FontBBox;
				else {
					var type3Font = font as PdfType3Font;
					fontBBox = type3Font != null ? type3Font.FontBBox : null;
				}
				// Font metrics are in thousandths of the font size; size 12 gives 0.012 per unit.
				var unit = size * 0.001;

				// Vertical text: the box is centered on the baseline at half the maximum glyph
				// width, falling back to the bbox width and then to 1000; with no metrics and size
				// 12 that is 6 on each side, running from 0 to the advance along y.
				if (font.IsVerticalWritingMode) {
					var maxWidth = fontDescriptor?.MaxWidth ?? 0;
					var displacement = this.Displacement;
					if (maxWidth == 0)
						maxWidth = fontBBox?.Width ?? 1000;
					maxWidth *= unit / 2;
					bounds.point0 = GetOffset(textMatrix, this.textTransform, new PdfPoint(-maxWidth, displacement));
					bounds.point1 = GetOffset(textMatrix, this.textTransform, new PdfPoint(+maxWidth, displacement));
					bounds.point2 = GetOffset(textMatrix, this.textTransform, new PdfPoint(+maxWidth, 0));
					bounds.point3 = GetOffset(textMatrix, this.textTransform, new PdfPoint(-maxWidth, 0));
				} else {
					// Horizontal text: the box spans descender to ascender, preferring the bbox
					// edges over descriptor Ascent and Descent, and runs from 0 to the advance
					// along x.
					var ascender = (fontBBox?.Top ?? fontDescriptor?.Ascent ?? 0) * unit;
					var descender = (fontBBox?.Bottom ?? fontDescriptor?.Descent ?? 0) * unit;
					var displacement = this.Displacement;
					bounds.point0 = GetOffset(textMatrix, this.textTransform, new PdfPoint(0, descender));
					bounds.point1 = GetOffset(textMatrix, this.textTransform, new PdfPoint(displacement, descender));
					bounds.point2 = GetOffset(textMatrix, this.textTransform, new PdfPoint(displacement, ascender));
					bounds.point3 = GetOffset(textMatrix, this.textTransform, new PdfPoint(0, ascender));
				}

				// Corners are computed without the element transform, which is applied to the
				// finished quad here.
				this.transform.Transform(ref bounds);
				return bounds;
			}
		}

		/// <summary>
		/// Lazily yields the displacement reported after each glyph, asking the enumerator for
		/// displacements but not Unicode; the enumerator is disposed when iteration ends or stops
		/// early.
		/// </summary>
		public IEnumerable<double> GetGlyphOffsets() {
			using (var enm = this.encodedText.GetEnumerator(
				this.formatData.Text, true, false
			)) {
				while (enm.MoveNext())
					yield return enm.Displacement;
			}
		}

		/// <summary>
		/// Returns the number of new elements, or 0 when the element is detached or its string is
		/// not an array.
		/// </summary>
		public int Split() {
			if (this.collection == null)
				return 0;
			var basicObject = this.encodedText.ValueOrEmpty;
			if (basicObject.ObjectType != PdfBasicObjectType.Array)
				return 0;
			var originalTextCount = 0;
			var textFormat = this.formatData.Text;
			var offset = 0.0;
			// Summed numeric adjustments are scaled by the negated displacement factor before
			// being compared with SpaceDisplacement.
			var unit = -textFormat.DisplacementFactor;
			var spaceSize = textFormat.SpaceDisplacement;
			double displacement;
			var font = textFormat.GetFont(out displacement);
			var isVertical =
				!font.IsSimple && ((PdfType0Font) font).IsVerticalWritingMode;
			var start = 0;
			var parent = this;
			// textMatrix tracks where the next piece starts, advancing by each emitted piece's
			// displacement and then by the gap.
			var textMatrix = textTransform;
			var array = (PdfArray) basicObject;
			var count = array.Count;
			for (var i = 0; i < count; i++) {
				var item = array[i];
				switch (item.ObjectType) {
					case PdfBasicObjectType.Number:
						offset += ((PdfNumber) item).Value;
						break;
					case PdfBasicObjectType.String:
						// Numbers between strings are summed and tested only when the next string
						// arrives; a gap not wider than a space is dropped without splitting.
						if (offset != 0) {
							offset *= unit;
							if (offset > spaceSize) {
								// The pending run from start up to the previous item becomes a new
								// element inserted after the last one added, sharing this
								// element's format data and transform.
								var length = this.encodedText.GetItemCount(i - 1, start);
								if (length > 0) {
									PdfFormatHelper.CacheFormatData(this);
									parent = this.collection.AddTextAfter(parent, this.encodedText.Substring(start, length), this.formatData);
									parent.transform = this.transform;
									parent.textTransform = textMatrix;
									parent.encodedText.AppendDisplacement(ref textMatrix, this.formatData.Text);
									start = i;
									originalTextCount++;
								}
								if (isVertical)
									textMatrix.TranslateVertical(offset);
								else
									textMatrix.TranslateHorizontal(offset);
							}
							offset = 0;
						}
						break;
				}
			}

			// start moves only after a split, so a value above 0 means a tail remains; it is
			// emitted without advancing textMatrix since nothing follows.
			if (start > 0) {
				var length = this.encodedText.GetItemCount(count - 1, start);
				if (length > 0) {
					PdfFormatHelper.CacheFormatData(this);
					parent = this.collection.AddTextAfter(parent, this.encodedText.Substring(start, length), this.formatData);
					parent.transform = this.transform;
					parent.textTransform = textMatrix;
					originalTextCount++;
				}
			}

			// The original is removed only when pieces replaced it; for example one wide gap
			// between two strings adds two elements and returns 2.
			if (originalTextCount > 0)
				this.collection.Remove(this);

			return originalTextCount;
		}

		/// <summary>
		/// Shifts the text matrix by an offset in text space, composes it with the rendering matrix
		/// and returns the resulting origin.
		/// </summary>
		private static PdfPoint GetOffset(PdfMatrix textRenderingMatrix, PdfMatrix textTransform, PdfPoint offset) {
			textTransform.Translate(offset);
			textRenderingMatrix.Append(ref textTransform);
			return textRenderingMatrix.Offset;
		}

		internal override PdfContentFormatData ContentFormatData {
			set {
				double size;
				// The font and size in effect before the new format is applied are passed to
				// SetTextFont afterwards.
				var oldFont = this.formatData.Text.GetFont(out size);
				base.ContentFormatData = value;
				PdfFormatHelper.SetTextFont(this, oldFont, size, true);
			}
		}

		internal override PdfTextFormatData TextData {
			set {
				double size;
				// Same order as ContentFormatData: the old font is read before the base setter
				// replaces the text data.
				var oldFont = this.formatData.Text.GetFont(out size);
				base.TextData = value;
				PdfFormatHelper.SetTextFont(this, oldFont, size, true);
			}
		}

		internal override PdfFont TextFont {
			get {
				var format = this.formatData.Text;

				var basicFont = format.Font;
				if (basicFont != null) {
					var size = format.Size;
					// hdpiScale corrects the size for a text matrix whose horizontal and vertical
					// factors differ: hScale 2, vScale 1 and size 12 give 0.5 and a font size of
					// 6. It stays 1 for a NaN or zero size or a zero factor.
					var hdpiScale = 1.0;
					if (!Double.IsNaN(size) && size != 0) {
						double hScale, vScale;
						this.textTransform.CalculateTextFactors(out hScale, out vScale);
						if (hScale != 0d && vScale != 0d)
							hdpiScale = vScale / (Math.Sign(size) * hScale);
					}
					// Bold simulation comes from the format data and italic simulation from an
					// oblique text matrix.
					var styles = Drawing.StyleSimulations.None;
					if (this.formatData.IsBoldSimulated)
						styles |= Drawing.StyleSimulations.BoldSimulation;
					if (this.textTransform.IsObliqueSimulated)
						styles |= Drawing.StyleSimulations.ItalicSimulation;

					return new PdfFont(size * hdpiScale, basicFont.ToFace(styles));
				}
				return null;
			}
		}
		
		public override String ToString() {
			var sb = StringBuilderCache.Acquire(16);
			this.AppendText(sb);
			return StringBuilderCache.ReleaseAndToString(sb);
		}

		internal PdfContentCharEnumerator GetEnumerator(bool calculateDisplacements = false, bool calculateUnicode = false) {
			return this.encodedText.GetEnumerator(this.formatData.Text, calculateDisplacements, calculateUnicode);
		}

		internal void AppendText(StringBuilder sb) {
			this.encodedText.AppendText(this.formatData.Text, sb);
		}

		private protected override PdfContentElement CloneCore(PdfContentElementCollection collection, PdfCloneContext context) {
			return this.Clone(collection, context);
		}

		internal PdfTextContent Clone(PdfContentElementCollection collection, PdfCloneContext context) {
			// The clone starts from the initial format and copies the string and text matrix;
			// CloneMembers then copies the rest from this element, and the displacement cache
			// starts empty.
			var clone = new PdfTextContent(collection, PdfContentFormatData.Initial, this.encodedText) {
				textTransform = this.textTransform
			};
			clone.CloneMembers(this, context);
			return clone;
		}
	}
}
