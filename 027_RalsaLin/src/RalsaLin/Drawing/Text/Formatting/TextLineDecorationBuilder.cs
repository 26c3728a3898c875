/*
 * Turns the underline or strikethrough properties of a line's text runs into TextLineDecoration
 * values. Build walks the line's elements, and the glyph clusters within each, in visual
 * left-to-right order, accumulating the width of the current decoration. A new decoration starts
 * when the decoration changes incompatibly or the next glyph run does not continue where the
 * current one ends; only a colour change starts a new segment. The two nested builders supply
 * which property to read, when a decoration may continue, and its position and thickness.
 * Underlines average font metrics weighted by advance, while strikethroughs take them from one
 * font.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Media;

namespace RalsaLin.Drawing.Text.Formatting
{
	internal abstract class TextLineDecorationBuilder
	{
		/// <summary>
		/// Tolerance for the origin comparisons in CanTextDecorationContinue.
		/// </summary>
		private const double epsilon = 0.01;
		
		/// <summary>
		/// Finished colour segments of the decoration in progress. The first becomes its bounds and
		/// the rest its Segment array.
		/// </summary>
		private readonly List<TextLineDecoration.Segment> textLineDecorationSegments = new List<TextLineDecoration.Segment>();
		private readonly List<TextLineDecoration> textLineDecorations = new List<TextLineDecoration>();
		/// <summary>
		/// Left end of the current decoration or undecorated stretch; width is measured from here.
		/// </summary>
		private Point baselineOrigin;
		private GlyphRunFont font;
		private Color textColor;
		private Color segmentColor;
		private TextDecoration decoration;
		private double baseline;
		private double width;
		/// <summary>
		/// Width already given to finished segments of the current decoration. The open segment
		/// spans from here to width.
		/// </summary>
		private double segmentOffset;
		/// <summary>
		/// Shared with the subclasses. Underlines keep advance-weighted sums here until the
		/// decoration ends; strikethroughs keep the current font's metrics.
		/// </summary>
		private protected double position;
		private protected double thickness;

		/// <summary>
		/// Lines with no underlined run before their trailing whitespace get the shared empty array
		/// without walking glyphs.
		/// </summary>
		public static TextLineDecoration[] BuildUnderlines(TextLine line)
		{
			if (!HasUnderline(line))
			{
				return Empty<TextLineDecoration>.Array;
			}
			return new UnderlineBuilder().Build(line);
		}

		public static TextLineDecoration[] BuildStrikethroughs(TextLine line)
		{
			if (!HasStrikethrough(line))
			{
				return Empty<TextLineDecoration>.Array;
			}
			return new StrikethroughBuilder().Build(line);
		}

		/// <summary>
		/// Checks runs from the line start up to its trailing whitespace, stepping a whole run at a
		/// time.
		/// </summary>
		private static bool HasUnderline(TextLine line)
		{
			var characterIndex = line.OffsetToFirstChar;
			var textEnd = line.OffsetToFirstChar + line.Length - line.TrailingWhitespaceLength;

			while (characterIndex < textEnd)
			{
				var run = line.Paragraph.GetTextRun(characterIndex);
				if (run.Properties.Underline != null)
				{
					return true;
				}

				characterIndex += run.Length;
			}

			return false;
		}

		private static bool HasStrikethrough(TextLine line)
		{
			var characterIndex = line.OffsetToFirstChar;
			var textEnd = line.OffsetToFirstChar + line.Length - line.TrailingWhitespaceLength;
			while (characterIndex < textEnd)
			{
				var run = line.Paragraph.GetTextRun(characterIndex);
				if (run.Properties.Strikethrough != null)
				{
					return true;
				}
				characterIndex += run.Length;
			}
			return false;
		}

		/// <summary>
		/// SetBaselineOriginFontAndColor runs before each element's decorations because decoration
		/// colours are derived from the text colour it stores.
		/// </summary>
		private TextLineDecoration[] Build(TextLine line)
		{
			this.baseline = line.Baseline;
			var lineEnd = line.OffsetToFirstChar + line.Length - line.TrailingWhitespaceLength;

			var elementIndices = line.EnumerateVisuallyLeftToRight();
			foreach (var i in elementIndices)
			{
				var element = line[i];
				var glyphRun = element.Glyphs;
				var elementLength = element.Length;

				if (glyphRun.Properties.FlowDirection == FlowDirection.LeftToRight)
				{
					SetBaselineOriginFontAndColor(element.BaselineOrigin, glyphRun.Properties.Font, glyphRun.Properties.Color);

					var characterIndex = element.OffsetToFirstChar;

					int glyphIndex = 0;
					var clusterSizes = glyphRun.ClusterSizes;
					while (elementLength > 0)
					{
						var runDecoration = GetLeftToRightTextDecoration(line.Paragraph, characterIndex, elementLength, out int nextDecorationLength);
						SetTextDecoration(runDecoration);
						elementLength -= nextDecorationLength;

						while (nextDecorationLength > 0 && clusterSizes.MoveNext())
						{
							var glyphSize = clusterSizes.Current;
							// Clusters at or after lineEnd are trailing whitespace and add no
							// width, so decorations stop before it.
							if (characterIndex < lineEnd)
							{
								if (runDecoration != null && runDecoration.WordsOnly)
								{
									int codePoint = RalsaLin.UnicodeUtility.GetCodePoint(line.Paragraph.Text, characterIndex, out int nextCharacterIndex, out bool isSurrogatePair);
									// With WordsOnly, whitespace is undecorated. It is tested one
									// code point at a time.
									SetTextDecoration(UnicodeUtility.IsJustifyWhitespace(codePoint) ? null : runDecoration);
								}

								// Width grows by the cluster's advance, which the underline
								// builder also weights into its position and thickness.
								Advance(glyphRun.GetAdvance(glyphIndex, glyphSize.GlyphCount));
							}

							characterIndex += glyphSize.CharCount;
							glyphIndex += glyphSize.GlyphCount;
							nextDecorationLength -= glyphSize.CharCount;
						}
					}
				}
				else
				{
					// The origin of a right-to-left run is its right end. It is moved left by the
					// run's advance so clusters can be walked from the left.
					var originX = element.BaselineOrigin;
					originX.X -= glyphRun.Advance;
					SetBaselineOriginFontAndColor(originX, glyphRun.Properties.Font, glyphRun.Properties.Color);

					// Characters are consumed from the element end backwards, because reversed
					// clusters go from visual left to right.
					int characterIndex = element.OffsetToFirstChar + element.Length;
					int glyphIndex = glyphRun.Size.GlyphCount;
					var sizeEnumerator = glyphRun.ReversedClusterSizes;
					while (elementLength > 0)
					{
						var decoration = GeRightToLeftTextDecoration(line.Paragraph, characterIndex - elementLength, elementLength, out int nextDecorationLength);
						SetTextDecoration(decoration);
						elementLength -= nextDecorationLength;

						while (nextDecorationLength > 0 && sizeEnumerator.MoveNext())
						{
							GlyphRunSize glyphSize = sizeEnumerator.Current;
							// characterIndex is the cluster's end here, so <= still includes the
							// last cluster before lineEnd while excluding trailing whitespace.
							if (characterIndex <= lineEnd)
							{
								if (decoration != null && decoration.WordsOnly)
								{
									int codePoint = RalsaLin.UnicodeUtility.GetCodePoint(line.Paragraph.Text, characterIndex - glyphSize.CharCount, out int nextCharacterIndex, out bool isSurrogatePair);
									SetTextDecoration(UnicodeUtility.IsJustifyWhitespace(codePoint) ? null : decoration);
								}

								// The glyphs of this cluster end at glyphIndex.
								Advance(glyphRun.GetAdvance(glyphIndex - glyphSize.GlyphCount, glyphSize.GlyphCount));
							}

							characterIndex -= glyphSize.CharCount;
							glyphIndex -= glyphSize.GlyphCount;
							nextDecorationLength -= glyphSize.CharCount;
						}
					}
				}
			}

			EndTextLineDecoration();

			return this.textLineDecorations.ToArray();
		}

		/// <summary>
		/// Returns the decoration at offsetToFirstChar and how many characters from there share
		/// that same decoration instance, capped at length. With length 10 and runs of 4 and 3
		/// characters with decoration A then 5 with B, it returns A and 7. If all were A, it
		/// returns A and 10.
		/// </summary>
		private TextDecoration GetLeftToRightTextDecoration(TextParagraph paragraph, int offsetToFirstChar, int length, out int textDecorationLength)
		{
			TextDecoration decoration = null;
			textDecorationLength = 0;

			int index = offsetToFirstChar;
			int indexEnd = offsetToFirstChar + length;
			while (index < indexEnd)
			{
				var run = paragraph.GetTextRun(index);

				if (index == offsetToFirstChar)
				{
					decoration = GetTextDecoration(run.Properties);
					textDecorationLength = run.Length;
				}
				else
				{
					if (!ReferenceEquals(GetTextDecoration(run.Properties), decoration))
					{
						break;
					}
					textDecorationLength += run.Length;
				}

				index += run.Length;
			}

			if (textDecorationLength > length)
			{
				textDecorationLength = length;
			}

			return decoration;
		}

		/// <summary>
		/// Mirror of the left-to-right search. It starts at the run before the element end and
		/// steps backwards through preceding runs; offsetToFirstChar is the element start.
		/// </summary>
		private TextDecoration GeRightToLeftTextDecoration(TextParagraph paragraph, int offsetToFirstChar, int length, out int textDecorationLength)
		{
			TextDecoration decoration = null;
			textDecorationLength = 0;

			int elementEnd = offsetToFirstChar + length;
			int index = elementEnd;
			while (index >= offsetToFirstChar)
			{
				var run = paragraph.GetPrecedingTextRun(index);

				if (index == elementEnd)
				{
					decoration = GetTextDecoration(run.Properties);
					textDecorationLength = run.Length;
				}
				else
				{
					if (!ReferenceEquals(GetTextDecoration(run.Properties), decoration))
					{
						break;
					}
					textDecorationLength += run.Length;
				}
				index -= run.Length;
			}

			if (textDecorationLength > length)
			{
				textDecorationLength = length;
			}

			return decoration;
		}

		/// <summary>
		/// Moves to a new glyph run. A running decoration ends if the subclass rejects the jump
		/// from its expected end to the new origin. If it continues with a pen that takes its
		/// colour from the text, a text colour change starts a new segment. Without a decoration,
		/// the origin simply jumps to the new run.
		/// </summary>
		private void SetBaselineOriginFontAndColor(Point nextBaselineOrigin, GlyphRunFont nextFont, Color nextTextColor)
		{
			if (this.font == null)
			{
				this.baselineOrigin = nextBaselineOrigin;
			}
			else if (this.decoration != null)
			{
				var expectedBaselineOrigin = this.baselineOrigin;
				expectedBaselineOrigin.X += this.width;
				// This check uses the old font, and the decoration ends before SetFont, so
				// strikethrough metrics still come from the ended piece's font.
				if (!this.CanTextDecorationContinue(expectedBaselineOrigin, this.font, nextBaselineOrigin, nextFont))
				{
					EndTextLineDecoration();
					this.baselineOrigin = nextBaselineOrigin;
				}
				else if (this.decoration.Pen.Color.IsEmpty && nextTextColor != this.segmentColor)
				{
					EndTextLineDecorationSegment(nextTextColor);
				}
			}
			else
			{
				this.baselineOrigin = nextBaselineOrigin;
				this.width = 0;
			}

			if (!ReferenceEquals(nextFont, this.font))
			{
				SetFont(nextFont);
			}

			this.textColor = nextTextColor;
		}

		/// <summary>
		/// A compatible decoration changes only the segment colour, and only when it differs.
		/// Anything else, including null, closes the current decoration and opens value.
		/// </summary>
		private void SetTextDecoration(TextDecoration value)
		{
			if (this.decoration != null && this.decoration.IsCompatibleWith(value))
			{
				var nextSegmentColor = value.GetColor(this.textColor);
				if (nextSegmentColor != this.segmentColor)
				{
					EndTextLineDecorationSegment(nextSegmentColor);
				}
			}
			else
			{
				EndTextLineDecoration(value);
			}
		}

		private protected abstract TextDecoration GetTextDecoration(TextRunProperties runProperties);

		private protected abstract bool CanTextDecorationContinue(Point currentBaselineOrigin, GlyphRunFont font, Point nextBaselineOrigin, GlyphRunFont nextFont);

		/// <summary>
		/// Zero-width segments are dropped, so segmentOffset moves only when a segment is stored.
		/// The colour for the next segment is set either way.
		/// </summary>
		private void EndTextLineDecorationSegment(Color nextSegmentColor = default(Color))
		{
			var segmentWidth = this.width - this.segmentOffset;
			if (segmentWidth > 0)
			{
				this.textLineDecorationSegments.Add(new TextLineDecoration.Segment(this.segmentColor, segmentWidth));
				this.segmentOffset = this.width;
			}
			this.segmentColor = nextSegmentColor;
		}

		/// <summary>
		/// Ends the current decoration and begins nextDecoration where it stopped. The open segment
		/// is closed, position and thickness are finalized, and the first segment becomes the
		/// TextLineDecoration bounds, with any later ones as its segments.
		/// </summary>
		private void EndTextLineDecoration(TextDecoration nextDecoration = null)
		{
			if (this.decoration != null)
			{
				EndTextLineDecorationSegment(nextDecoration != null ? nextDecoration.GetColor(this.textColor) : Color.Empty);

				var resetPositionThickness = this.FinalizePositionAndThickness(width);

				if (this.textLineDecorationSegments.Count > 0)
				{
					var segment = this.textLineDecorationSegments[0];
					this.textLineDecorationSegments.RemoveAt(0);

					// Height is the larger of the font-derived thickness and the style's pen
					// width. The top edge is line.Baseline minus the origin's Y minus position.
					var decorationThickness = TextLineDecoration.GetPenWidth(this.decoration.Style, this.thickness, this.decoration.Pen.Width);
					this.textLineDecorations.Add(new TextLineDecoration(
						this.decoration.Pen.SetColorAndWidth(segment.Color, decorationThickness),
						this.decoration.Style,
						new Rect(this.baselineOrigin.X, this.baseline - this.baselineOrigin.Y - this.position, segment.Width, Math.Max(this.thickness, decorationThickness)), //Assuming decoration is horizontal.
						this.textLineDecorationSegments.Count == 0 ? null : this.textLineDecorationSegments.ToArray()));

					this.textLineDecorationSegments.Clear();
				}

				// Underline sums restart for each decoration; strikethrough metrics stay until the
				// font changes.
				if (resetPositionThickness)
				{
					this.position = 0;
					this.thickness = 0;
				}
			}
			else if (nextDecoration != null)
			{
				// No decoration was running, so the new one only takes its first segment colour.
				segmentColor = nextDecoration.GetColor(this.textColor);
			}

			this.decoration = nextDecoration;
			// The next decoration or undecorated stretch starts where this one ended.
			this.baselineOrigin.X += width;
			this.width = 0;
			this.segmentOffset = 0;
		}

		private protected abstract bool FinalizePositionAndThickness(double width);

		private protected GlyphRunFont Font
		{
			get
			{
				return this.font;
			}
		}

		private protected TextDecoration TextDecoration
		{
			get
			{
				return this.decoration;
			}
		}

		private protected virtual void SetFont(GlyphRunFont value)
		{
			this.font = value;
		}

		private protected virtual void Advance(double value)
		{
			this.width += value;
		}

		/// <summary>
		/// Underlines may continue across font changes as long as the next run starts within 0.01
		/// of the expected X and its baseline Y is not smaller. Position and thickness become
		/// averages weighted by advance.
		/// </summary>
		private sealed class UnderlineBuilder : TextLineDecorationBuilder
		{
			private double fontPosition;
			private double fontThickness;

			private protected override TextDecoration GetTextDecoration(TextRunProperties runProperties)
			{
				return runProperties.Underline;
			}

			private protected override bool CanTextDecorationContinue(Point currentBaselineOrigin, GlyphRunFont font, Point nextBaselineOrigin, GlyphRunFont nextFont)
			{
				return Point.AreClose(nextBaselineOrigin.X, currentBaselineOrigin.X, epsilon) && nextBaselineOrigin.Y >= currentBaselineOrigin.Y;
			}

			/// <summary>
			/// Turns the sums into averages. For example, 30 units at thickness 1 and 10 units at
			/// thickness 3 give (30 + 30) / 40 = 1.5.
			/// </summary>
			private protected override bool FinalizePositionAndThickness(double width)
			{
				this.position /= width;
				this.thickness /= width;
				return true;
			}

			private protected override void SetFont(GlyphRunFont value)
			{
				base.SetFont(value);
				// A negative thickness marks the cached font metrics as stale; Advance reloads
				// them on its next decorated call.
				this.fontThickness = -1;
			}

			private protected override void Advance(double value)
			{
				base.Advance(value);
				if (this.TextDecoration != null)
				{
					if (this.fontThickness < 0)
					{
						GetPositionAndThickness(this.Font, out this.fontPosition, out this.fontThickness);
					}

					this.position += this.fontPosition * value;
					this.thickness += this.fontThickness * value;
				}
			}

			/// <summary>
			/// Typeface metrics are scaled by the font size. For device fonts the position moves
			/// down by half the thickness.
			/// </summary>
			private void GetPositionAndThickness(GlyphRunFont font, out double position, out double thickness)
			{
				var typeface = font.Face.DeviceFontOrTypeface;
				position = typeface.UnderlinePosition * font.Size;
				thickness = typeface.UnderlineThickness * font.Size;
				if (font.Face.DeviceFont != null)
				{
					position += thickness / 2;
				}
			}
		}

		/// <summary>
		/// Strikethroughs continue only when the next run starts within 0.01 of the expected end
		/// point, baseline included, and uses the same font object. This way one font's metrics fit
		/// the whole piece.
		/// </summary>
		private sealed class StrikethroughBuilder : TextLineDecorationBuilder
		{
			private protected override TextDecoration GetTextDecoration(TextRunProperties runProperties)
			{
				return runProperties.Strikethrough;
			}

			private protected override bool CanTextDecorationContinue(Point currentBaselineOrigin, GlyphRunFont font, Point nextBaselineOrigin, GlyphRunFont nextFont)
			{
				return nextBaselineOrigin.IsCloseTo(currentBaselineOrigin, epsilon) && ReferenceEquals(nextFont, font);
			}

			/// <summary>
			/// Loads metrics for the current font once and keeps them across decorations. Returning
			/// false stops EndTextLineDecoration from resetting them.
			/// </summary>
			private protected override bool FinalizePositionAndThickness(double width)
			{
				if (this.thickness < 0)
				{
					GetPositionAndThickness(this.Font, out this.position, out this.thickness);
				}
				return false;
			}

			private protected override void SetFont(GlyphRunFont value)
			{
				base.SetFont(value);
				// Marks the metrics stale, so the next finished strikethrough reads them from the
				// new font.
				this.thickness = -1;
			}

			private void GetPositionAndThickness(GlyphRunFont font, out double position, out double thickness)
			{
				var typeface = font.Face.DeviceFontOrTypeface;
				position = typeface.StrikethroughPosition * font.Size;
				thickness = typeface.StrikethroughThickness * font.Size;
				if (font.Face.DeviceFont != null)
				{
					position += thickness / 2;
				}
			}
		}
	}
}
