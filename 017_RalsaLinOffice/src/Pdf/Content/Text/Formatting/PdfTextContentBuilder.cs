/*
 * Turns laid-out text lines into PDF text elements and inserts each one after the previous element
 * in a content element collection. Lines are walked top to bottom. Each glyph run's glyphs are
 * appended as character codes to a shared string builder, and AddTextElement flushes the pending
 * glyphs as one positioned element whenever the font, the vertical offset or a reversed glyph
 * forces a break. BeginTextContent sets the per-run fields (origin, scale factor, font, pending
 * glyph index) that every flush reads, so it must run before a run's glyphs are appended. Clusters
 * that need replacement text are wrapped in Span marks, and format data is cached per font, size,
 * color and bold flag.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Text;
using RalsaLin.Office.Drawing.Text.Formatting;
using RalsaLin.Office.Pdf.Content.Marked;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Text.Formatting
{
	internal sealed class PdfTextContentBuilder : PdfContentFormatDataProvider
	{
		private readonly PdfBasicFontFaceCollection fontFaces;
		private readonly Dictionary<PdfContentFormatKey, PdfContentFormatData> contentFormats = new Dictionary<PdfContentFormatKey, PdfContentFormatData>();
		/// <summary>
		/// Collects character codes and displacements for the pending element; each flush turns
		/// them into one encoded string.
		/// </summary>
		private readonly PdfContentStringBuilder value;

		private ArrayListSegment<int> advances;

		private bool isLeftToRight;
		private bool isBoldSimulated;
		private bool isObliqueSimulated;

		private Color color;
		private double size;
		/// <summary>
		/// Converts font units to user space as unit factor / 1000 × size. For example, unit factor
		/// 1 and size 12 give 0.012, so an advance of 1000 becomes 12.
		/// </summary>
		private double factor;
		/// <summary>
		/// Start of the next flushed element; each flush moves it by that element's advance,
		/// rightward for left-to-right runs and leftward otherwise.
		/// </summary>
		private double originX;
		private double originY;

		/// <summary>
		/// Font, vertical offset and first glyph index of the glyphs appended since the last flush.
		/// </summary>
		private PdfBasicFontFace fontFace;
		private PdfBasicFont font;
		private int offsetY;
		private int glyphIndex;

		/// <summary>
		/// Horizontal skew for simulated oblique text: tan 20°, about 0.364.
		/// </summary>
		internal static readonly double obliqueSimulationComponentConstant = Math.Tan(20 * (Math.PI / 180));

		internal PdfTextContentBuilder(PdfContent content)
			: base(content.document, default)
		{
			fontFaces = new PdfBasicFontFaceCollection(document.FontFaces);
			value = new PdfContentStringBuilder(content.stringBuffer);
		}

		internal void Append(PdfFormattedText formattedText, PdfPoint topLeftOrigin, PdfContentElementCollection collection, PdfContentElement previousElement)
		{
			Point origin = new Point(topLeftOrigin.X, topLeftOrigin.Y);

			PdfFormattedText.LineCollection lines = formattedText.Lines;
			for (int i = 0; i < lines.Count; i++)
				origin = Append(lines[i], origin, collection, ref previousElement);
		}

		[SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")]
		internal Point Append(TextLine line, Point topLeftOrigin, PdfContentElementCollection collection, ref PdfContentElement previousElement)
		{
			// Steps down from the line's top-left corner to its baseline, because y grows upward
			// here while line metrics grow downward.
			Point origin = new Point(topLeftOrigin.X, topLeftOrigin.Y - line.Baseline);

			for (int i = 0; i < line.ElementCount; i++)
			{
				TextLineElement element = line[i];

				Point elementOrigin = element.BaselineOrigin;
				// Element offsets measure y downward, so the y part is subtracted.
				elementOrigin = new Point(origin.X + elementOrigin.X, origin.Y - elementOrigin.Y);

				switch (element.ElementType)
				{
					case TextLineElementType.GlyphRun:
						Append(element.Glyphs, elementOrigin, collection, ref previousElement);
						break;
				}
			}

			// The next line starts one line height lower at the same x.
			return new Point(topLeftOrigin.X, topLeftOrigin.Y - line.Height);
		}

		internal void AcceptFontFaceChanges()
		{
			fontFaces.AcceptChanges();
		}

		private void Append(GlyphRun glyphRun, Point origin, PdfContentElementCollection collection, ref PdfContentElement previousElement)
		{
			BeginTextContent(glyphRun, origin);

			bool isNonStandard = fontFace.IsNonStandard;

			ArrayListSegment<int> indices = glyphRun.Indices;
			ArrayListSegment<char> characters = glyphRun.Characters;
			ArrayListSegment<int> advances = glyphRun.Advances;

			ArrayListSegment<GlyphOffset> offsets = glyphRun.Offsets;

			int j = 0;
			int k = 0;

			foreach (GlyphRunSize clusterSize in glyphRun.ClusterSizes)
			{
				ArrayListSegment<char> chars = characters.Slice(j, clusterSize.CharCount);

				// Replacement text is needed when a cluster has several glyphs, or when a
				// non-standard face shows glyph 0; && binds before ||.
				bool addReplacementText = clusterSize.GlyphCount > 1 || isNonStandard && indices[k] == 0;
				if (addReplacementText)
				{
					// Flushes the earlier glyphs so they stay outside the Span mark.
					AddTextElement(font, offsetY, k, collection, ref previousElement);

					BeginReplacementTextMark(chars, k, collection, ref previousElement);

					// The Span carries the text, so the glyphs inside it are encoded without
					// characters of their own.
					chars = default;
				}

				for (int l = k + clusterSize.GlyphCount; k < l; k++)
				{
					GlyphOffset offset = offsets[k];

					byte? characterCodeHigh;
					byte characterCode;
					int width;
					bool isReversed;
					PdfBasicFont font = this.fontFace.GetFontCharacterCodeAndWidth(indices[k], chars, out characterCodeHigh, out characterCode, out width, out isReversed);

					// Starts a new element when the font or vertical offset changes, and before a
					// reversed glyph so that glyph gets its own mark.
					if (font != this.font || offset.Y != offsetY || isReversed)
						AddTextElement(font, offset.Y, k, collection, ref previousElement);

					if (isReversed)
						BeginReplacementTextMark(chars, k, collection, ref previousElement);

					// The two displacements sum to width minus advance. offset.X moves only this
					// glyph, while the gap between font width and layout advance carries to later
					// glyphs. For example, width 500, advance 520 and offset 10 give -10 and then
					// -10.
					value.AppendDisplacement(-offset.X);
					value.Append(characterCodeHigh, characterCode);
					value.AppendDisplacement(width - advances[k] + offset.X);

					// Flushes only the reversed glyph (up to k + 1) and closes its mark.
					if (isReversed)
						EndReplacementTextMark(k + 1, collection, ref previousElement);
				}

				// k now points past the cluster's last glyph, so the whole cluster is flushed
				// inside the Span.
				if (addReplacementText)
					EndReplacementTextMark(k, collection, ref previousElement);

				j += clusterSize.CharCount;
			}

			AddTextElement(font, offsetY, k, collection, ref previousElement);
		}

		private void BeginReplacementTextMark(ArrayListSegment<char> chars, int glyphIndex, PdfContentElementCollection collection, ref PdfContentElement previousElement)
		{
			PdfContentMarkProperties properties = PdfContentMarkProperties.Create(false);
			properties.ReplacementText = ArrayListSegment<char>.ToString(chars);

			PdfContentMark mark = AddMark(collection, PdfContentMarkType.Start, ref previousElement);
			mark.tag = new PdfContentMarkTag(PdfContentMarkTagRole.Span);
			mark.properties = properties;
		}

		private void EndReplacementTextMark(int glyphIndex, PdfContentElementCollection collection, ref PdfContentElement previousElement)
		{
			// Flushes pending glyphs up to glyphIndex first, so they fall inside the mark being
			// closed.
			AddTextElement(font, offsetY, glyphIndex, collection, ref previousElement);

			AddMark(collection, PdfContentMarkType.End, ref previousElement);
		}

		private static PdfContentMark AddMark(PdfContentElementCollection collection, PdfContentMarkType markType, ref PdfContentElement previousElement)
		{
			// Inserts after previousElement when there is one, then advances previousElement so
			// later insertions keep their order.
			PdfContentMark mark = previousElement != null ? collection.AddMarkAfter(previousElement, markType) : collection.AddMark(markType);
			previousElement = mark;
			return mark;
		}

		private void BeginTextContent(GlyphRun glyphRun, Point origin)
		{
			advances = glyphRun.Advances;

			GlyphRunProperties properties = glyphRun.Properties;
			isLeftToRight = properties.FlowDirection == FlowDirection.LeftToRight;
			color = properties.Color;

			GlyphRunFont font = properties.Font;
			GlyphRunFontFace face = font.Face;
			fontFace = fontFaces.Get(face.DeviceFont, face.Typeface);

			size = font.Size;
			double unitFactor = fontFace.UnitFactor;
			factor = unitFactor / 1000 * size;
			value.SetUnitFactor(unitFactor);

			// Bold and oblique are simulated only for faces without a device font.
			if (face.DeviceFont == null)
			{
				CanonicalGlyphTypeface typeface = face.Typeface;
				isBoldSimulated = typeface.IsBoldSimulated;
				isObliqueSimulated = typeface.IsObliqueSimulated;
			}
			else
			{
				isBoldSimulated = false;
				isObliqueSimulated = false;
			}

			originX = origin.X;
			originY = origin.Y;

			// With no font and glyph index 0, the first AddTextElement call has nothing to flush
			// and only sets the string form and the font.
			this.font = default;
			offsetY = 0;
			glyphIndex = 0;
		}

		private void AddTextElement(PdfBasicFont nextFont, int nextOffsetY, int nextGlyphIndex, PdfContentElementCollection collection, ref PdfContentElement previousElement)
		{
			// len is the count of pending glyphs; when it is zero, only the state below is
			// updated.
			int len = nextGlyphIndex - glyphIndex;
			if (len > 0)
			{
				bool reverse = false;

				PdfEncodedContentString encodedString;
				double advance = GetAdvance(nextGlyphIndex);

				double xPos;
				double yPos = originY + offsetY * factor;
				if (isLeftToRight)
				{
					encodedString = value.EndContentString(false, out int width);
					xPos = originX + width * factor;
					originX += advance;
				}
				else
				{
					// For right-to-left runs, strings of more than one glyph are reversed and the
					// element is placed to end at the origin. For example, originX 100, advance 24
					// and width 0 give xPos 76, and the origin becomes 76.
					encodedString = value.EndContentString(reverse = len > 1, out int width);
					xPos = originX - width * factor - advance;
					originX -= advance;
				}

				if (isBoldSimulated)
				{
					// Simulated bold shifts the text by 1% of the size on both axes, for example
					// 0.12 at size 12.
					double factor = 0.01 * size;
					xPos += factor;
					yPos += factor;
				}

				if (reverse)
					AddMark(collection, PdfContentMarkType.Start, ref previousElement).tag = new PdfContentMarkTag(PdfContentMarkTagRole.ReversedChars);

				// Uses the font of the glyphs being flushed, not nextFont.
				PdfContentFormatData format = GetContentFormat(new PdfContentFormatKey(font, size, color, isBoldSimulated));
				PdfTextContent element = previousElement != null ? collection.AddTextAfter(previousElement, encodedString, format) : collection.AddText(encodedString, format);
				element.textTransform = new PdfMatrix(1, 0, isObliqueSimulated ? obliqueSimulationComponentConstant : 0, 1, xPos, yPos);
				previousElement = element;

				if (reverse)
					AddMark(collection, PdfContentMarkType.End, ref previousElement);
			}

			// The string form for the next glyphs follows nextFont: simple for a null or simple
			// font, composite otherwise.
			value.SetStringForm(nextFont == null || nextFont.IsSimple ? PdfStringForm.Simple : PdfStringForm.Composite);

			font = nextFont;
			offsetY = nextOffsetY;
			glyphIndex = nextGlyphIndex;
		}

		private double GetAdvance(int nextGlyphIndex)
		{
			int advance = 0;
			// Sums the advances in [glyphIndex, nextGlyphIndex) and scales the total to user
			// space.
			for (int i = glyphIndex; i < nextGlyphIndex; i++)
				advance += advances[i];
			return advance * factor;
		}

		private PdfContentFormatData GetContentFormat(PdfContentFormatKey key)
		{
			if (!contentFormats.TryGetValue(key, out PdfContentFormatData value))
			{
				// On a miss, SetFormat fills this provider's FormatData, which is then cached
				// under the key.
				key.SetFormat(this);

				contentFormats.Add(key, value = FormatData);
			}

			return value;
		}
	}
}
