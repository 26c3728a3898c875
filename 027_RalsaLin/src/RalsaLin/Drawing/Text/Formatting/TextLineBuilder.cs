/*
 * Collects the glyph runs and embedded objects of text being laid out and cuts them into finished
 * TextLine objects. Append adds elements, and a glyph run is merged into the previous element when
 * it continues exactly where that element ends. Each element stores its character range, its
 * baseline origin and an Index into glyphRuns or embeddedObjects, depending on its type. EndLine
 * takes the leading elements named by the metrics and splits a glyph run that crosses the line
 * end. Whatever the line does not take stays in the builder as the start of the next line, with
 * origins and indices rebased. BeginLine sets the paragraph and start offset, discarding leftovers
 * only when they hold characters.
 */
using System;
using System.Linq;
using System.Collections;
using System.Windows.Media;
using System.Windows;
using RalsaLin.Collections;

namespace RalsaLin.Drawing.Text.Formatting
{
	internal sealed class TextLineBuilder : ITextLine
	{
		/// <summary>
		/// Elements in logical order. For Glyphs elements Index points into glyphRuns; for embedded
		/// objects it points into embeddedObjects.
		/// </summary>
		private readonly ArrayList<TextLineElement> elements = new ArrayList<TextLineElement>();

		/// <summary>
		/// Paragraph offset of the first held character. EndLine advances it by each finished
		/// line's length, newline included.
		/// </summary>
		public int OffsetToFirstChar { get; private set; }

		public int Length { get; private set; }

		public TextParagraph Paragraph { get; private set; }

		public int ElementCount
		{
			get
			{
				return elements.Count;
			}
		}

		public TextLineElement this[int index]
		{
			get
			{
				return elements[index];
			}
		}

		/// <summary>
		/// Leftover content is cleared only when Length is above zero. With Length zero the lists
		/// and tracked advance are left as they are.
		/// </summary>
		public void BeginLine(TextParagraph paragraph, int offsetToFirstChar)
		{
			this.Paragraph = paragraph;
			this.OffsetToFirstChar = offsetToFirstChar;

			if (Length > 0)
			{
				this.elements.Clear();
				this.glyphRuns.Clear();
				this.embeddedObjects.Clear();
				this.lastGlyphRunAdvance = 0.0;
				this.Length = 0;
			}
		}

		private readonly ArrayList<GlyphRun> glyphRuns = new ArrayList<GlyphRun>();

		/// <summary>
		/// Total advance of the last Glyphs element. Append uses it to predict where a run must
		/// start to be merged into that element.
		/// </summary>
		private double lastGlyphRunAdvance;

		/// <summary>
		/// Returns false when value was merged into the last element and true when it became a new
		/// element. Merging needs the last element to be glyphs, the new origin at that element's
		/// end (or isBaselineOriginInitial), and the run's own CanAppend.
		/// </summary>
		public bool Append(Point baselineOrigin, GlyphRun value, bool isBaselineOriginInitial = false)
		{
			var addedChars = value.Characters.Count;
			var lastElementIndex = elements.Count - 1;
			if (lastElementIndex >= 0)
			{
				var lastElement = elements[lastElementIndex];
				if (lastElement.ElementType == TextLineElementType.Glyphs)
				{
					var lastGlyphRun = lastElement.Glyphs;
					// The expected origin is the last origin moved by the accumulated advance,
					// rightward for left-to-right and leftward otherwise. Origin (10, 20) with
					// advance 15 gives (25, 20), or (-5, 20) for right-to-left.
					if (isBaselineOriginInitial ||
						baselineOrigin.IsCloseTo(new Point(lastElement.BaselineOrigin.X + (lastGlyphRun.Properties.FlowDirection == FlowDirection.LeftToRight ? this.lastGlyphRunAdvance : -this.lastGlyphRunAdvance), lastElement.BaselineOrigin.Y), 1E-11))
					{
						if (lastGlyphRun.CanAppend(ref value))
						{
							// The merged element keeps its start offset, origin and glyph run
							// slot; only its length grows.
							this.elements[lastElementIndex] = new TextLineElement(lastElement.OffsetToFirstChar, lastElement.Length + addedChars, TextLineElementType.Glyphs, lastElement.BaselineOrigin, lastElement.Index, this);
							this.glyphRuns[lastElement.Index] = lastGlyphRun.Append(ref value);
							this.lastGlyphRunAdvance += value.Advance;
							this.Length += addedChars;
							return false;
						}
					}
				}
			}

			// A new element starts at the current end of the held text, and its Index is the slot
			// the run is about to take.
			this.elements.Add(new TextLineElement(OffsetToFirstChar + Length, addedChars, TextLineElementType.Glyphs, baselineOrigin, glyphRuns.Count, this));
			this.glyphRuns.Add(value);
			this.lastGlyphRunAdvance = value.Advance;
			this.Length += addedChars;
			return true;
		}

		private readonly ArrayList<TextLineEmbeddedObject> embeddedObjects = new ArrayList<TextLineEmbeddedObject>();

		/// <summary>
		/// Each embedded object counts as one character and is never merged with neighbours.
		/// </summary>
		public void Append(Point baselineOrigin, TextLineEmbeddedObject value)
		{
			this.elements.Add(new TextLineElement(OffsetToFirstChar + Length, 1, TextLineElementType.EmbeddedObject, baselineOrigin, embeddedObjects.Count, this));
			this.embeddedObjects.Add(value);
			this.Length += 1;
		}

		/// <summary>
		/// metrics gives how many elements, glyph runs, embedded objects and characters belong to
		/// the line. Whatever it does not cover carries over to the next line.
		/// </summary>
		public TextLine EndLine(ref TextLineMetrics metrics, bool isBaselineOriginInitial)
		{
			var elements = metrics.ElementCount > 0 ? new TextLineElement[metrics.ElementCount] : Empty<TextLineElement>.Array;
			GlyphRun[] glyphRuns;
			TextLineEmbeddedObject[] embeddedObjects;

			// When the line takes all held characters, no split is needed and the lists are copied
			// whole.
			var endsLine = metrics.Length == this.Length;
			if (endsLine)
			{
				this.lastGlyphRunAdvance = 0.0;
				glyphRuns = this.glyphRuns.ToArray();
				embeddedObjects = this.embeddedObjects.ToArray();
			}
			else
			{
				// The last element may reach past the line end. Splitting it first leaves the
				// line's part as a separate element and glyph run.
				this.SplitGlyphRunElement(metrics.ElementCount, metrics.Length, isBaselineOriginInitial);
				glyphRuns = this.glyphRuns.ToArray(0, metrics.GlyphRunCount);
				embeddedObjects = this.embeddedObjects.ToArray(0, metrics.EmbeddedObjectCount);
			}

			// The line is built before its elements because each element is created with its
			// owning line. The array is filled just after.
			var line = new TextLine(OffsetToFirstChar, metrics.Length + metrics.NewlineLength, metrics.TrailingWhitespaceLength + metrics.NewlineLength, metrics.NewlineLength, metrics.Width, metrics.TrailingWhitespaceWidth, metrics.TextHeight, metrics.TextBaseline, metrics.Height, metrics.Baseline, this.Paragraph, elements, glyphRuns, embeddedObjects);

			for (var i = 0; i < metrics.ElementCount; i++)
			{
				// this.elements is the builder's list; the unqualified elements is the new line's
				// array.
				var element = this.elements[i];
				elements[i] = new TextLineElement(element.OffsetToFirstChar, element.Length, element.ElementType, element.BaselineOrigin, element.Index, line);
			}

			if (endsLine)
			{
				this.glyphRuns.Clear();
				this.embeddedObjects.Clear();
				this.elements.Clear();
				this.Length = 0;
			}
			else
			{
				this.glyphRuns.RemoveRange(0, metrics.GlyphRunCount);
				this.embeddedObjects.RemoveRange(0, metrics.EmbeddedObjectCount);
				this.elements.RemoveRange(0, metrics.ElementCount);

				// Carried elements move left by the line's width plus its trailing whitespace
				// width, so they are placed from the next line's start. With
				// isBaselineOriginInitial their origins are unchanged.
				var horizontalOffset = (!isBaselineOriginInitial) ? new Vector(-(metrics.Width + metrics.TrailingWhitespaceWidth), 0) : default;
				for (var i = 0; i < this.elements.Count; i++)
				{
					var element = this.elements[i];
					// Indices drop by the number of entries removed from the front of the matching
					// list. For example, index 5 becomes 2 after three glyph runs go to the line.
					this.elements[i] = new TextLineElement(element.OffsetToFirstChar, element.Length, element.ElementType, element.BaselineOrigin + horizontalOffset, element.Index - (element.ElementType == TextLineElementType.Glyphs ? metrics.GlyphRunCount : metrics.EmbeddedObjectCount), this);
				}

				// Length counts only held characters, so it falls by metrics.Length.
				// OffsetToFirstChar below moves by the line length, which includes the newline.
				this.Length -= metrics.Length;
			}

			this.OffsetToFirstChar += line.Length;

			return line;
		}

		/// <summary>
		/// Cuts the last of the line's elements at the line end when it is a glyph run extending
		/// beyond it. Example: OffsetToFirstChar 100, length 12 and an element at 108 with Length
		/// 10 give splitLength 4. The line keeps characters 108 to 111, and a new element holds 112
		/// to 117.
		/// </summary>
		private void SplitGlyphRunElement(int elementCount, int length, bool isBaselineOriginInitial)
		{
			if (elementCount > 0)
			{
				int index = elementCount - 1;
				var lastElement = elements[index];
				if (lastElement.ElementType == TextLineElementType.Glyphs)
				{
					var splitLength = OffsetToFirstChar + length - lastElement.OffsetToFirstChar;
					if (splitLength < lastElement.Length)
					{
						var glyphRun = lastElement.Glyphs;
						var glyphRunSize = glyphRun.Size;
						// GetGlyphOffset maps the character split point to a glyph index, so both
						// halves get matching character and glyph ranges.
						var splitGlyphOffset = glyphRun.GetGlyphOffset(splitLength);
						var glyphRun1 = glyphRun.Slice(0, splitLength, 0, splitGlyphOffset);
						var glyphRun2 = glyphRun.Slice(splitLength, glyphRunSize.CharCount - splitLength, splitGlyphOffset, glyphRunSize.GlyphCount - splitGlyphOffset);
						glyphRuns[lastElement.Index] = glyphRun1;
						glyphRuns.Insert(lastElement.Index + 1, glyphRun2);

						var element1 = new TextLineElement(lastElement.OffsetToFirstChar, splitLength, lastElement.ElementType, lastElement.BaselineOrigin, lastElement.Index, this);
						// The second half starts one first-half advance away, rightward or
						// leftward by flow direction, unless origins are initial.
						var element2 = new TextLineElement(lastElement.OffsetToFirstChar + splitLength, lastElement.Length - splitLength, lastElement.ElementType, lastElement.BaselineOrigin + (!isBaselineOriginInitial ? new Vector(glyphRun1.Properties.FlowDirection == FlowDirection.LeftToRight ? glyphRun1.Advance : -glyphRun1.Advance, 0) : default(Vector)), lastElement.Index + 1, this);
						elements[index] = element1;
						elements.Insert(elementCount, element2);

						// The new glyph run was inserted into glyphRuns, so later Glyphs elements
						// shift their Index by one. Embedded object indices are unaffected.
						for (var i = elementCount + 1; i < elements.Count; i++)
						{
							lastElement = elements[i];
							if (lastElement.ElementType == TextLineElementType.Glyphs)
							{
								elements[i] = new TextLineElement(lastElement.OffsetToFirstChar, lastElement.Length, lastElement.ElementType, lastElement.BaselineOrigin, lastElement.Index + 1, this);
							}
						}

						// When the split-off half is now the last element, later merges measure
						// from its origin, so the tracked advance becomes its own.
						if (elementCount == elements.Count - 1 && element2.Index == glyphRuns.Count - 1)
						{
							this.lastGlyphRunAdvance = glyphRun2.Advance;
						}
					}
				}
			}
		}

		/// <summary>
		/// The builder is not a finished line, so it reports no TextLine.
		/// </summary>
		TextLine ITextLine.Line
		{
			get
			{
				return null;
			}
		}

		GlyphRun ITextLine.GetGlyphRun(int index)
		{
			return glyphRuns[index];
		}

		TextLineEmbeddedObject ITextLine.GetEmbeddedObject(int index)
		{
			return embeddedObjects[index];
		}
	}
}
