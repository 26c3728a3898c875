/*
 * Holds one formatted line: its character range, its metrics and its elements, which are glyph
 * runs or embedded objects, each placed by a baseline origin. BidirectionalReorder sets the
 * horizontal origins by walking elements in visual order, and Align shifts them or widens
 * whitespace to fit the paragraph width; both use VisualLeftToRightEnumerator, which walks in the
 * paragraph direction and reverses blocks of opposite-direction elements. Draw renders the glyph
 * runs at their origins, then underlines and strikethroughs built on the first draw. Elements are
 * replaced in the array whenever their position changes.
 */
namespace RalsaLin.Drawing.Text.Formatting
{
	using System.Collections.Generic;
	using System.Diagnostics;
	using RalsaLin.Collections;

	sealed class TextLine : ITextLine, IEnumerable<TextLineElement>
	{
		/// <summary>
		/// Entries are replaced whole when origins change; element positions within the array stay
		/// the same.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly TextLineElement[] elements;

		/// <summary>
		/// Looked up by index through ITextLine, as is embeddedObjects.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly GlyphRun[] glyphRuns;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly TextLineEmbeddedObject[] embeddedObjects;

		/// <summary>
		/// Null until the first Draw builds it, after which it is reused; an empty array means
		/// nothing to draw, and the same holds for strikethroughs.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		TextLineDecoration[] underlines;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		TextLineDecoration[] strikethroughs;

		public int OffsetToFirstChar
		{
			get;
		}

		public int Length
		{
			get;
		}

		public int TrailingWhitespaceLength
		{
			get;
		}

		public int NewlineLength
		{
			get;
		}

		/// <summary>
		/// Settable because justification overwrites it with the paragraph width.
		/// </summary>
		public double Width
		{
			get;
			private set;
		}

		public double TrailingWhitespaceWidth
		{
			get;
		}

		public double TextHeight
		{
			get;
		}

		public double TextBaseline
		{
			get;
		}

		public double Height
		{
			get;
		}

		public double Baseline
		{
			get;
		}

		public TextParagraph Paragraph
		{
			get;
		}

		internal TextLine(
			int offsetToFirstChar,
			int length,
			int trailingWhitespaceLength,
			int newlineLength,
			double width,
			double trailingWhitespaceWidth,
			double textHeight,
			double textBaseline,
			double height,
			double baseline,
			TextParagraph paragraph,
			TextLineElement[] elements,
			GlyphRun[] glyphRuns,
			TextLineEmbeddedObject[] embeddedObjects)
		{
			OffsetToFirstChar = offsetToFirstChar;
			Length = length;
			TrailingWhitespaceLength = trailingWhitespaceLength;
			NewlineLength = newlineLength;
			Width = width;
			TrailingWhitespaceWidth = trailingWhitespaceWidth;
			TextHeight = textHeight;
			TextBaseline = textBaseline;
			Height = height;
			Baseline = baseline;
			Paragraph = paragraph;
			this.elements = elements;
			this.glyphRuns = glyphRuns;
			this.embeddedObjects = embeddedObjects;
		}

		TextLine ITextLine.Line => this;

		public int ElementCount => elements.Length;

		public TextLineElement this[int index] => elements[index];

		public override string ToString()
		{
			return Paragraph.Text.Substring(OffsetToFirstChar, Length);
		}

		/// <summary>
		/// Walks elements in visual order with a running x: a same-as-paragraph-direction
		/// (left-to-right) element's origin is where it starts, an opposite element's origin is
		/// where it ends. For example, in a left-to-right paragraph a left-to-right element of
		/// advance 10 followed by a right-to-left element of advance 20 get origins 0 and 30.
		/// Right-to-left paragraphs start at minus the trailing whitespace width.
		/// </summary>
		internal void BidirectionalReorder()
		{
			double offset = Paragraph.Properties.FlowDirection == FlowDirection.LeftToRight ? 0 : -TrailingWhitespaceWidth;

			foreach (int elementIndex in EnumerateVisuallyLeftToRight())
			{
				var element = elements[elementIndex];
				bool baselineOriginUpdated = element.FlowDirection == FlowDirection.LeftToRight;

				if (baselineOriginUpdated)
				{
					elements[elementIndex] = new TextLineElement(element.OffsetToFirstChar, element.Length, element.ElementType, new Point(offset, element.BaselineOrigin.Y), element.Index, element.Line);
				}
				// A glyph element advances by its glyphs, an embedded object by its own width.
				offset += element.ElementType == TextLineElementType.EmbeddedObject ? element.EmbeddedObject.EmbeddedObject.ComputeBoundingBox(!baselineOriginUpdated).Width : element.Glyphs.Advance;
				if (!baselineOriginUpdated)
				{
					elements[elementIndex] = new TextLineElement(element.OffsetToFirstChar, element.Length, element.ElementType, new Point(offset, element.BaselineOrigin.Y), element.Index, element.Line);
				}
			}
		}

		/// <summary>
		/// Right-to-left paragraphs swap Left and Right, and a justified line that ends the
		/// paragraph falls back to the paragraph's start side. Left needs no work. Otherwise the
		/// slack is paragraphWidth minus Width; it is negative when the line is wider, which shifts
		/// elements the other way.
		/// </summary>
		internal void Align(double paragraphWidth)
		{
			var alignment = Paragraph.Properties.TextAlignment;
			var flowDirection = Paragraph.Properties.FlowDirection;
			if (flowDirection == FlowDirection.RightToLeft)
			{
				switch (alignment)
				{
					case TextAlignment.Left:
						alignment = TextAlignment.Right;
						break;
					case TextAlignment.Right:
						alignment = TextAlignment.Left;
						break;
				}
			}

			if (alignment == TextAlignment.Justify && OffsetToFirstChar + Length == Paragraph.Text.Length)
			{
				alignment = flowDirection == FlowDirection.LeftToRight ? TextAlignment.Left : TextAlignment.Right;
			}

			if (alignment == TextAlignment.Left)
			{
				return;
			}

			double whitespaceAllowance = paragraphWidth - Width;
			if (whitespaceAllowance == 0)
			{
				return;
			}

			if (alignment == TextAlignment.Justify)
			{
				// Count and spread justification whitespace.

				string text = Paragraph.Text;
				// Trailing whitespace is excluded, so it neither counts toward nor receives
				// justification space.
				int whitespaceLimit = OffsetToFirstChar + Length - TrailingWhitespaceLength;
				int whitespaceCount = 0;
				// Steps by code point, so a surrogate pair counts once; only code points flagged
				// as Unicode and as justify whitespace count.
				for (int i = OffsetToFirstChar; i < whitespaceLimit; )
				{
					int ch = UnicodeUtility.GetCodePoint(text, i, out int charCount, out bool unicode);
					if (unicode && UnicodeUtility.IsJustifyWhitespace(ch))
					{
						whitespaceCount++;
					}
					i += charCount;
				}

				if (whitespaceCount == 0)
				{
					return;
				}

				// Each counted whitespace receives an equal share, e.g. 12 units of slack over 3
				// spaces adds 4 to each.
				double whitespaceUnit = whitespaceAllowance / whitespaceCount;
				double distributedWhitespace = 0;
				foreach (int elementIndex in EnumerateVisuallyLeftToRight())
				{
					var element = elements[elementIndex];
					bool leftToRight = element.FlowDirection == FlowDirection.LeftToRight;

					// A left-to-right element moves by the space given out before it, while an
					// opposite-direction element moves after its own spaces are added, matching
					// its origin being its end.
					if (leftToRight)
					{
						OffsetBaselineOrigin(elementIndex, new Vector(distributedWhitespace, 0));
					}

					if (element.ElementType == TextLineElementType.GlyphRun)
					{
						GlyphRun glyphs = element.Glyphs;
						int charIndex = element.OffsetToFirstChar;
						int glyphIndex = 0;
						// Pairs each cluster's first character with its first glyph and widens
						// that glyph when the character is justify whitespace, stopping at the
						// trailing whitespace.
						foreach (GlyphRunSize cluster in glyphs.ClusterSizes)
						{
							if (charIndex >= whitespaceLimit)
							{
								break;
							}

							int codePoint = UnicodeUtility.GetCodePoint(text, charIndex, out int charCount, out bool unicode);
							if (unicode && UnicodeUtility.IsJustifyWhitespace(codePoint))
							{
								glyphs.IncrementAdvance(glyphIndex, 1, whitespaceUnit);
								distributedWhitespace += whitespaceUnit;
							}
							charIndex += cluster.CharCount;
							glyphIndex += cluster.GlyphCount;
						}
					}

					if (!leftToRight)
					{
						OffsetBaselineOrigin(elementIndex, new Vector(distributedWhitespace, 0));
					}
				}

				// Since justification can alter glyph advances, and updates to those aren't tracked,
				// set width explicitly to the paragraph width.

				Width = paragraphWidth;
			}
			else
			{
				// Right shifts by the whole slack and Center by half, e.g. a line of width 80 in
				// 100 shifts 20 or 10.
				var whitespaceOffset = new Vector(whitespaceAllowance / (alignment == TextAlignment.Right ? 1 : 2), 0);
				for (int i = 0; i < elements.Length; i++)
				{
					OffsetBaselineOrigin(i, whitespaceOffset);
				}
			}
		}

		/// <summary>
		/// Each element's baseline origin is shifted by the line origin's x and by origin.Y plus
		/// the line baseline; only glyph runs are drawn here, embedded objects are not.
		/// </summary>
		internal void Draw(DrawingContext drawingContext, Point origin)
		{
			double y = origin.Y + Baseline;
			for (int i = 0; i < elements.Length; i++)
			{
				var element = elements[i];
				Point baseline = element.BaselineOrigin;
				baseline.Offset(origin.X, y);

				if (element.ElementType == TextLineElementType.GlyphRun)
				{
					drawingContext.DrawGlyphRun(element.Glyphs, baseline);
				}
			}

			DrawUnderline(drawingContext, origin);
			DrawStrikethrough(drawingContext, origin);
		}

		void DrawUnderline(DrawingContext drawingContext, Point origin)
		{
			if (underlines == null)
			{
				underlines = TextLineDecorationBuilder.BuildUnderlines(this);
			}

			int count = underlines.Length;
			if (count == 0)
			{
				return;
			}

			for (int i = 0; i < count; i++)
			{
				underlines[i].Draw(drawingContext, origin);
			}
		}

		void DrawStrikethrough(DrawingContext drawingContext, Point origin)
		{
			if (strikethroughs == null)
			{
				strikethroughs = TextLineDecorationBuilder.BuildStrikethroughs(this);
			}

			int count = strikethroughs.Length;
			if (count == 0)
			{
				return;
			}

			for (int i = 0; i < count; i++)
			{
				strikethroughs[i].Draw(drawingContext, origin);
			}
		}

		/// <summary>
		/// Rebuilds the element with its origin moved, carrying every other field over unchanged.
		/// </summary>
		void OffsetBaselineOrigin(int elementIndex, Vector offset)
		{
			var element = elements[elementIndex];
			elements[elementIndex] = new TextLineElement(element.OffsetToFirstChar, element.Length, element.ElementType,
				element.BaselineOrigin + offset, element.Index, element.Line);
		}

		internal VisualLeftToRightEnumerator EnumerateVisuallyLeftToRight()
		{
			return new VisualLeftToRightEnumerator(this);
		}

		public ArrayEnumerator<TextLineElement> GetEnumerator()
		{
			return new ArrayEnumerator<TextLineElement>(elements, elements.Length);
		}

		IEnumerator<TextLineElement> IEnumerable<TextLineElement>.GetEnumerator()
		{
			return GetEnumerator();
		}

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

		GlyphRun ITextLine.GetGlyphRun(int index)
		{
			return glyphRuns[index];
		}

		TextLineEmbeddedObject ITextLine.GetEmbeddedObject(int index)
		{
			return embeddedObjects[index];
		}

		/// <summary>
		/// Yields element indices in visual left-to-right order. Being a struct, GetEnumerator
		/// returns a copy of its current state, so each EnumerateVisuallyLeftToRight call gives a
		/// fresh walk.
		/// </summary>
		internal struct VisualLeftToRightEnumerator : IEnumerable<int>, IEnumerator<int>
		{
			readonly FlowDirection paragraphFlowDirection;
			readonly TextLineElement[] elements;
			/// <summary>
			/// nextIndex is the next element in paragraph order; oppositeDirectionCount is the size
			/// of the opposite-direction block being emitted, 0 otherwise;
			/// nextOppositeDirectionIndex is the next block element to emit, moving against the
			/// paragraph direction.
			/// </summary>
			int current;
			int nextIndex;
			int oppositeDirectionCount;
			int nextOppositeDirectionIndex;

			internal VisualLeftToRightEnumerator(TextLine line)
			{
				paragraphFlowDirection = line.Paragraph.Properties.FlowDirection;
				elements = line.elements;
				current = -1;
				oppositeDirectionCount = 0;
				nextIndex = paragraphFlowDirection == FlowDirection.LeftToRight ? 0 : elements.Length - 1;
				nextOppositeDirectionIndex = nextIndex;
			}

			public VisualLeftToRightEnumerator GetEnumerator()
			{
				return this;
			}

			public int Current => current;

			/// <summary>
			/// For a left-to-right paragraph with directions L, R, R, R, L the calls yield 0, then
			/// 3, 2, 1 as a reversed block, then 4. A lone opposite element is emitted in place,
			/// and a right-to-left paragraph starts at the last element and steps by -1.
			/// </summary>
			public bool MoveNext()
			{
				// Elements are walked in the paragraph direction; a group of two or more elements with the
				// opposite direction is walked backwards as a block.
				int step = paragraphFlowDirection == FlowDirection.LeftToRight ? 1 : -1;

				// Finishes once nextIndex leaves the array, which also ends an empty line on the
				// first call in either direction.
				if (nextIndex < 0 || nextIndex >= elements.Length)
				{
					current = -1;
					return false;
				}

				if (oppositeDirectionCount != 0)
				{
					current = nextOppositeDirectionIndex;
					// When the block's first element in paragraph order has been emitted, resume
					// after the whole block.
					if (nextOppositeDirectionIndex == nextIndex)
					{
						nextIndex += step * oppositeDirectionCount;
						oppositeDirectionCount = 0;
					}
					else
					{
						nextOppositeDirectionIndex -= step;
					}
					return true;
				}

				current = nextIndex;
				if (elements[current].FlowDirection == paragraphFlowDirection)
				{
					nextIndex += step;
					return true;
				}

				oppositeDirectionCount = 1;
				for (int i = nextIndex + step;
					i >= 0 && i < elements.Length && elements[i].FlowDirection != paragraphFlowDirection;
					i += step)
				{
					oppositeDirectionCount++;
				}

				if (oppositeDirectionCount == 1)
				{
					oppositeDirectionCount = 0;
					nextIndex += step;
				}
				else
				{
					// Emits the far end of the block first, then works back toward nextIndex on
					// later calls.
					nextOppositeDirectionIndex = nextIndex + step * (oppositeDirectionCount - 1);
					current = nextOppositeDirectionIndex;
					nextOppositeDirectionIndex -= step;
				}
				return true;
			}

			IEnumerator<int> IEnumerable<int>.GetEnumerator()
			{
				return this;
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this;
			}

			object System.Collections.IEnumerator.Current => current;

			/// <summary>
			/// Restores the state the constructor sets up.
			/// </summary>
			void System.Collections.IEnumerator.Reset()
			{
				current = -1;
				oppositeDirectionCount = 0;
				nextIndex = paragraphFlowDirection == FlowDirection.LeftToRight ? 0 : elements.Length - 1;
				nextOppositeDirectionIndex = nextIndex;
			}

			void System.IDisposable.Dispose()
			{ }
		}
	}
}
