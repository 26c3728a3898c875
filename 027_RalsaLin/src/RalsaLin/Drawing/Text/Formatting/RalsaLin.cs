/*
 * Breaks paragraph text into lines by shaping it into glyph runs and measuring them against a
 * width. DefaultTextFormatter.FormatLine drives the work. GetShapeableTextLength picks the next
 * chunk that has one typeface, one device-font coverage and one bidi level, and stores its
 * properties in GlyphRunBuffer. ShapeText then fills the buffer with characters, glyph indices and
 * advances, and GlyphRunFits walks the resulting GlyphRun cluster by cluster, growing the line
 * metrics until the width is exceeded. GlyphRun is a view onto ranges of the shared buffer whose
 * integer font-unit advances are scaled to sizes through GlyphRunFont.Scale, while
 * GlyphRunPropertiesCache interns properties, fonts and faces so equal ones share one instance.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Collections;
using RalsaLin.Drawing.Text.Fonts;
using RalsaLin.Drawing.Text.Unicode;
using RalsaLin.Drawing.Text.Unicode.Utils;

namespace RalsaLin.Drawing.Text.Formatting
{
	/// <summary>
	/// Pairs a face with an em size; equality and hash cover only Face and Size, since Scale
	/// derives from both.
	/// </summary>
	internal sealed class GlyphRunFont : IEquatable<GlyphRunFont>
	{
		/// <summary>
		/// Cached line height; zero means not yet computed, so the getter fills it on first read.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double height;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double baseline;

		public GlyphRunFontFace Face { get; private set; }

		public double Size { get; private set; }

		/// <summary>
		/// Multiplier from font units to size units, set only by the face-and-size constructor.
		/// Example: Size 16 with UnitsPerEm 2048 gives 0.0078125.
		/// </summary>
		public double Scale { get; }

		internal GlyphRunFont()
		{
			Face = new GlyphRunFontFace();
			height = baseline = -1d;
		}

		internal GlyphRunFont(GlyphRunFontFace face, double size)
		{
			Face = face;
			Size = size;
			Scale = Size / Face.UnitsPerEm;
		}

		/// <summary>
		/// Computed lazily as the face's line spacing times Size and then kept; a field preset to a
		/// nonzero value, as the parameterless constructor does with -1, is returned as is.
		/// </summary>
		public double Height
		{
			get
			{
				if (height == 0d)
				{
					height = Face.DeviceFontOrTypeface.LineSpacing * Size;
				}

				return height;
			}
		}

		public double Baseline
		{
			get
			{
				if (baseline == 0d)
				{
					baseline = Face.DeviceFontOrTypeface.BaselineWithHalfLineGap * Size;
				}

				return baseline;
			}
		}

		/// <summary>
		/// Mutates face and size in place, which is why GlyphRunPropertiesCache stores fresh copies
		/// rather than the instances it is handed.
		/// </summary>
		internal void Set(CanonicalGlyphTypeface typeface, CanonicalCompositeTypeface deviceFont, string deviceFontName, double size)
		{
			Face.Set(typeface, deviceFont, deviceFontName);
			Size = size;
		}

		public override bool Equals(object obj) =>
			obj is GlyphRunFont other && Equals(other);

		public bool Equals(GlyphRunFont other) =>
			Face.Equals(other.Face) &&
			Size == other.Size;

		public override int GetHashCode() => Hash.Scramble(Hash.Multiply(Face.GetHashCode()) + Size.GetHashCode());
	}

	/// <summary>
	/// Interns glyph run properties so equal values resolve to one shared instance, and those
	/// shared instances in turn share cached fonts and faces.
	/// </summary>
	internal sealed class GlyphRunPropertiesCache
	{
		private readonly Dictionary<GlyphRunProperties, GlyphRunProperties> propertiesCache = new();
		private readonly Dictionary<GlyphRunFont, GlyphRunFont> fontCache = new();
		private readonly Dictionary<GlyphRunFontFace, GlyphRunFontFace> fontFaceCache = new();

		/// <summary>
		/// On a miss, builds a new instance around the cached font instead of storing value itself,
		/// so a later mutation of the caller's object (GlyphRunFont.Set changes face and size)
		/// cannot alter a dictionary key after it was hashed.
		/// </summary>
		internal GlyphRunProperties Cache(GlyphRunProperties value)
		{
			if (!propertiesCache.TryGetValue(value, out GlyphRunProperties result))
			{
				result = new GlyphRunProperties(Cache(value.Font), value.Language, value.Color, value.FlowDirection);
				propertiesCache.Add(result, result);
			}

			return result;
		}

		/// <summary>
		/// Same interning one level down: the stored font wraps the cached face, so cached fonts
		/// with equal faces reference one face object.
		/// </summary>
		private GlyphRunFont Cache(GlyphRunFont value)
		{
			if (!fontCache.TryGetValue(value, out GlyphRunFont result))
			{
				result = new GlyphRunFont(Cache(value.Face), value.Size);
				fontCache.Add(result, result);
			}

			return result;
		}

		private GlyphRunFontFace Cache(GlyphRunFontFace value)
		{
			if (!fontFaceCache.TryGetValue(value, out GlyphRunFontFace result))
			{
				result = new GlyphRunFontFace(value.Typeface, value.DeviceFont, value.DeviceFontName);
				fontFaceCache.Add(result, result);
			}

			return result;
		}
	}

	/// <summary>
	/// Lines are assembled in the inherited LineBuilder and glyphs in GlyphRunBuffer; bidiState
	/// keeps the bidi analysis of the last paragraph seen.
	/// </summary>
	internal class DefaultTextFormatter : TextFormatter
	{
		private readonly BidiState bidiState = new();

		/// <summary>
		/// Tried in order when a device font has no metrics for a character; the first one the font
		/// covers supplies the advance.
		/// </summary>
		internal static readonly ArrayList<char> DeviceFontFallbackChars = new ArrayList<char>(new[] { '?', '■', ' ' });

		public override TextFormattingMode Mode => TextFormattingMode.Default;

		/// <summary>
		/// Fills one line starting at firstCharIndex. currentMetrics grows with each fitted
		/// cluster, and lastBreakMetrics holds its state at the last break opportunity so an
		/// overflowing line can be cut back to it.
		/// </summary>
		public sealed override TextLine FormatLine(TextParagraph paragraph, int firstCharIndex, double paragraphWidth)
		{
			bool isFormattingInProgress = true;

			TextLineMetrics currentMetrics = new();
			TextLineMetrics lastBreakMetrics = new();

			// LineBuilder already holds elements for this paragraph and start, so they are
			// measured again rather than reshaped; firstCharIndex moves past each one that fits so
			// shaping resumes after them.
			if ((paragraph == LineBuilder.Paragraph) && (firstCharIndex == LineBuilder.OffsetToFirstChar))
			{
				if (LineBuilder.Length > 0)
				{
					for (int j = 0; (j < LineBuilder.ElementCount) && isFormattingInProgress; j++)
					{
						TextLineElement textLineElement = LineBuilder[j];

						switch (textLineElement.ElementType)
						{
							case TextLineElementType.Glyphs:
								{
									GlyphRun glyphRun = textLineElement.Glyphs;
									currentMetrics.ElementCount++;
									currentMetrics.GlyphRunCount++;

									isFormattingInProgress = GlyphRunFits(
										ref glyphRun,
										ref currentMetrics,
										ref lastBreakMetrics,
										paragraph,
										textLineElement.OffsetToFirstChar,
										textLineElement.Length,
										paragraphWidth);

									if (isFormattingInProgress)
									{
										firstCharIndex += textLineElement.Length;
									}
									else if (lastBreakMetrics.Length > 0)
									{
										// Break at the recorded position of the last valid break opportunity.
										currentMetrics = lastBreakMetrics;
									}

									break;
								}
							case TextLineElementType.EmbeddedObject:
								{
									// Embedded objects get no width test; they end any trailing
									// whitespace run and simply add their length.
									_ = textLineElement.EmbeddedObject;
									currentMetrics.ElementCount++;
									currentMetrics.EmbeddedObjectCount++;
									currentMetrics.TrailingWhitespaceLength = 0;
									currentMetrics.Length += textLineElement.Length;

									firstCharIndex += textLineElement.Length;
									break;
								}
						}
					}
				}
			}
			else
			{
				// Nothing to reuse, so an empty line is started in LineBuilder.
				LineBuilder.BeginLine(paragraph, firstCharIndex);
			}

			while (isFormattingInProgress)
			{
				// Zero comes back when the run at this index is not characters; the else branch
				// then decides whether the line ends there.
				int shapeableTextLength = GetShapeableTextLength(paragraph, firstCharIndex);
				if (shapeableTextLength > 0)
				{
					ShapeText(paragraph, firstCharIndex, shapeableTextLength);
					GlyphRun glyphRun = GlyphRunBuffer.ToGlyphRun();

					// The run counts as a new element only when Append reports true.
					if (LineBuilder.Append(default, glyphRun, true))
					{
						currentMetrics.ElementCount++;
						currentMetrics.GlyphRunCount++;
					}

					isFormattingInProgress = GlyphRunFits(
						ref glyphRun,
						ref currentMetrics,
						ref lastBreakMetrics,
						paragraph,
						firstCharIndex,
						shapeableTextLength,
						paragraphWidth);

					if (isFormattingInProgress)
					{
						firstCharIndex += shapeableTextLength;
					}
					else if (lastBreakMetrics.Length > 0)
					{
						// Break at the recorded position of the last valid break opportunity.
						currentMetrics = lastBreakMetrics;
					}
				}
				else
				{
					// The text here is not shapeable: an end of line or paragraph stops the line
					// with its run length as the newline length, and an embedded object is added
					// without a width check.
					TextRun textRun = SimpleTextFormatter.GetShapeableTextRun(paragraph, firstCharIndex, true);
					switch (textRun.RunType)
					{
						case TextRunType.EndOfLine:
						case TextRunType.EndOfParagraph:
							currentMetrics.NewlineLength = textRun.Length;
							isFormattingInProgress = false;
							break;
						case TextRunType.EmbeddedObject:
							currentMetrics.ElementCount++;
							currentMetrics.EmbeddedObjectCount++;
							currentMetrics.TrailingWhitespaceLength = 0;
							currentMetrics.Length += textRun.Length;
							firstCharIndex += textRun.Length;
							break;
						case TextRunType.Characters:
							// For character runs the line ends on a line or paragraph separator;
							// CR followed by LF counts as one two-character newline.
							switch (paragraph.Text[firstCharIndex])
							{
								case '\r':
									currentMetrics.NewlineLength =
										firstCharIndex + 1 < paragraph.Text.Length &&
										paragraph.Text[firstCharIndex + 1] == '\n'
											? 2
											: 1;
									isFormattingInProgress = false;
									break;
								case '\n':
								case '\u2028':
								case '\u2029':
									currentMetrics.NewlineLength = 1;
									isFormattingInProgress = false;
									break;
							}

							break;
					}
				}

				if (!isFormattingInProgress)
				{
					break;
				}
			}

			// A line with no measured glyphs, such as an empty one, takes height and baseline from
			// the paragraph's own typeface and size.
			if (currentMetrics.TextHeight == 0d)
			{
				CanonicalTypeface canonicalTypeface = paragraph.Properties.TextProperties.Typeface.GetCanonical();
				double size = paragraph.Properties.TextProperties.Size;
				currentMetrics.TextHeight = canonicalTypeface.LineSpacing * size;
				currentMetrics.TextBaseline = canonicalTypeface.BaselineWithHalfLineGap * size;
			}

			if (paragraph.Properties.LineHeight == 0d)
			{
				currentMetrics.Height = currentMetrics.TextHeight;
				currentMetrics.Baseline = currentMetrics.TextBaseline;
			}
			else
			{
				// A fixed LineHeight keeps the baseline at the same fraction of the height.
				// Example: TextBaseline 12 and TextHeight 16 with LineHeight 24 give Baseline 18.
				currentMetrics.Height = paragraph.Properties.LineHeight;
				currentMetrics.Baseline =
					(currentMetrics.TextBaseline / currentMetrics.TextHeight) *
					currentMetrics.Height;
			}

			// Bidirectional reordering happens only after the line is complete, followed by
			// alignment within paragraphWidth.
			TextLine result = LineBuilder.EndLine(ref currentMetrics, true);
			result.BidirectionalReorder();
			result.Align(paragraphWidth);
			return result;
		}

		/// <summary>
		/// Returns how many characters from charIndex form the next glyph run and, as a side
		/// effect, stores that run's typeface, device font, size, language, color and direction in
		/// GlyphRunBuffer for ShapeText to use.
		/// </summary>
		private int GetShapeableTextLength(TextParagraph paragraph, int charIndex)
		{
			TextRun textRun = SimpleTextFormatter.GetShapeableTextRun(paragraph, charIndex, true);
			if (textRun.RunType != TextRunType.Characters)
			{
				return 0;
			}

			CanonicalTypeface canonicalTypeface = textRun.Properties.Typeface.GetCanonical();
			// A composite typeface shapes with the typeface of its first font family at the same
			// axes; a device font is kept only when the typeface names one.
			CanonicalGlyphTypeface typeface =
				(canonicalTypeface.IsComposite
					? ((CanonicalCompositeFontFamily)canonicalTypeface.FontFamily).FirstFontFamily.Typefaces[canonicalTypeface.Axes]
					: canonicalTypeface) as CanonicalGlyphTypeface;
			CanonicalCompositeTypeface deviceFont = canonicalTypeface.DeviceFontName != null ? (CanonicalCompositeTypeface)canonicalTypeface : null;

			// Chunks start at up to 100 characters and then grow one grapheme cluster at a time
			// until a boundary is reached, so a cluster is never split across runs; growth also
			// stops if it would pass the end of the text run.
			int length = Math.Min(100, textRun.Length);

			while (true)
			{
				int clusterLength;
				if (GraphemeClusterSegmentation.IsBoundary(
					paragraph.Text,
					charIndex + length,
					out clusterLength) ||
					length + clusterLength > textRun.Length)
				{
					break;
				}

				length += clusterLength;
			}

			// Device fonts shape only characters they have metrics for. A covered first character
			// keeps the device font up to the first uncovered one, so "ab€c" with € uncovered
			// gives length 2. An uncovered first character drops the device font and runs to the
			// next covered one, so "€c" gives length 1 with the regular face.
			if (deviceFont != null && typeface != null)
			{
				CharacterMetricsDictionary deviceFontCharacterMetrics = deviceFont.DeviceFontCharacterMetrics;
				string s = paragraph.Text;
				for (int i = charIndex, to = charIndex + length; i < to; i++)
				{
					if (!deviceFontCharacterMetrics.ContainsKey(s[i]))
					{
						if (i == charIndex)
						{
							// Does not contain 1st character: fall back to a regular face for the first
							// unknown character.
							deviceFont = null;
							for (++i; i < to; ++i)
							{
								if (deviceFontCharacterMetrics.ContainsKey(s[i]))
								{
									length = i - charIndex;
									break;
								}
							}

							break;
						}
						else
						{
							length = i - charIndex;
							break;
						}
					}
				}
			}

			// GetBidiLevel may shorten length to the characters sharing one embedding level; an
			// odd level yields flow direction value 1, an even level value 0.
			GlyphRunBuffer.SetProperties(
				typeface,
				deviceFont,
				deviceFont != null ? deviceFont.DeviceFontName : null,
				textRun.Properties.Size,
				textRun.Properties.Language,
				textRun.Properties.Color,
				(FlowDirection)(bidiState.GetBidiLevel(paragraph, charIndex, length, out length) & 1));
			return length;
		}

		/// <summary>
		/// Appends characters, glyph indices and font-unit advances for the range to
		/// GlyphRunBuffer, using the face stored by GetShapeableTextLength; the capacity is
		/// reserved first because the adds below are unchecked.
		/// </summary>
		protected virtual void ShapeText(TextParagraph paragraph, int offsetToFirstChar, int length)
		{
			GlyphRunFontFace face = GlyphRunBuffer.Properties.Font.Face;
			ICharacterToGlyphProvider characterToGlyph = face.CharacterToGlyph;
			string s = paragraph.Text;
			GlyphRunBuffer.EnsureGlyphCapacity(length);

			// Device font path: one glyph per UTF-16 char, with advances taken from the device
			// metrics in ems, multiplied by UnitsPerEm and rounded to font units.
			if (face.DeviceFont != null)
			{
				GlyphRunBuffer.AddCharacters(s, offsetToFirstChar, length);
				CharacterMetricsDictionary characterMetrics = face.DeviceFont.DeviceFontCharacterMetrics;
				Dictionary<int, double> kerningPairs = face.DeviceFont.DeviceFontKerningPairs;

				GlyphFlags flags = GlyphFlags.None;
				for (int charIndex = offsetToFirstChar, finish = offsetToFirstChar + length; charIndex < finish; ++charIndex)
				{
					char ch = s[charIndex];
					double kern = 0d;
					// A pair kern applies unless the run's typography features set kern to 0. The
					// key packs the current char into the high 16 bits and the next into the low
					// ones: 'A' (0x41) then 'V' (0x56) gives 0x00410056.
					if (charIndex + 1 != finish)
					{
						TypographyFeatures features = paragraph.GetTextRun(charIndex).Properties.TypographyFeatures;
						if ((!features.TryGetValue(TypographyFeatureTag.kern, out uint kernValue) || kernValue != 0) &&
							kerningPairs != null &&
							kerningPairs.TryGetValue(((int)ch << 16) | s[charIndex + 1], out double pairKern))
						{
							kern = pairKern;
						}
					}

					// Without a character-to-glyph map, the char code itself is the glyph index;
					// characters missing from the metrics take the fallback width.
					GlyphRunBuffer.AddGlyphUnsafe(
						characterToGlyph != null ? characterToGlyph.TryGet(ch, out int value) ? value : 0 : ch,
						NumberUtility.Round(((characterMetrics.TryGetValue(ch, out CharacterMetrics metrics) ? metrics.AdvanceWidth : GetDeviceFontFallbackCharAdvanceWidth(characterMetrics)) + kern) * face.UnitsPerEm),
						default,
						flags);

					// Assigned after the add, so it is the glyph following a kerned pair that is
					// flagged unsafe to break.
					flags = kern == 0 ? GlyphFlags.None : GlyphFlags.UnsafeToBreak;
				}
			}
			else
			{
				// Regular face path: one glyph per code point. clusterIndex counts code points,
				// and both halves of a surrogate pair share one cluster index, so a pair maps to a
				// single glyph.
				IGlyphMetricsProvider advanceWidths = face.AdvanceWidths;
				GlyphRunBuffer.EnsureCharacterCapacity(length);
				for (int charIndex = offsetToFirstChar, clusterIndex = 0, finish = offsetToFirstChar + length; charIndex < finish; ++clusterIndex)
				{
					int codePoint = UnicodeUtility.GetCodePoint(s, charIndex, out int charCount, out bool isValid);
					if (isValid)
					{
						if (charCount == 1)
						{
							GlyphRunBuffer.AddCharacterUnsafe((char)codePoint, clusterIndex);
						}
						else
						{
							UnicodeUtility.GetSurrogates(codePoint, out char highSurrogate, out char lowSurrogate);
							GlyphRunBuffer.AddCharacterUnsafe(highSurrogate, clusterIndex);
							GlyphRunBuffer.AddCharacterUnsafe(lowSurrogate, clusterIndex);
						}

						// Code points the face lacks map to glyph 0.
						if (!characterToGlyph.TryGet(codePoint, out int glyphIndex))
						{
							glyphIndex = 0;
						}

						GlyphRunBuffer.AddGlyphUnsafe(glyphIndex, advanceWidths[glyphIndex]);
					}
					else
					{
						// An invalid code point is stored as its own char and shaped as glyph 0.
						GlyphRunBuffer.AddCharacterUnsafe((char)codePoint, clusterIndex);
						GlyphRunBuffer.AddGlyphUnsafe(0, advanceWidths[0]);
					}

					charIndex += charCount;
				}
			}
		}

		/// <summary>
		/// Adds clusters of glyphRun to currentMetrics while they fit within paragraphWidth and
		/// returns false at the first one that does not. A paragraphWidth of zero means no limit.
		/// </summary>
		private static bool GlyphRunFits(
			ref GlyphRun glyphRun,
			ref TextLineMetrics currentMetrics,
			ref TextLineMetrics lastBreakMetrics,
			TextParagraph paragraph,
			int charIndex,
			int charLength,
			double paragraphWidth)
		{
			bool isFormattingInProgress = true;
			bool isPaddedWidth = paragraphWidth == 0;
			bool isNotTextHeightSet = true;
			bool isFlowDirectionOpposite = glyphRun.Properties.FlowDirection != paragraph.Properties.FlowDirection;

			int glyphOffset = 0;
			foreach (GlyphRunSize clusterSize in glyphRun.ClusterSizes)
			{
				double clusterAdvance = glyphRun.GetAdvance(glyphOffset, clusterSize.GlyphCount);
				int codePoint = UnicodeUtility.GetCodePoint(paragraph.Text, charIndex, out _, out bool isValid);
				// Whitespace is judged by the first code point of each cluster.
				bool isWhitespace = isValid && UnicodeUtility.IsTrailWhitespace(codePoint);

				// Trailing whitespace in the run's own direction is kept out of Width, so spaces
				// may hang past the edge; it is folded into Width only once a later non-whitespace
				// cluster follows.
				if (isWhitespace && !isFlowDirectionOpposite)
				{
					currentMetrics.TrailingWhitespaceLength += clusterSize.CharCount;
					currentMetrics.TrailingWhitespaceWidth += clusterAdvance;
				}
				else
				{
					if (currentMetrics.TrailingWhitespaceLength > 0)
					{
						currentMetrics.Width += currentMetrics.TrailingWhitespaceWidth;
						currentMetrics.TrailingWhitespaceLength = 0;
						currentMetrics.TrailingWhitespaceWidth = 0d;
					}

					double newWidth = currentMetrics.Width + clusterAdvance;
					if (isPaddedWidth || newWidth <= paragraphWidth)
					{
						// The font's height and baseline are merged into the line at most once per
						// call, on the first fitting non-whitespace cluster.
						if (isNotTextHeightSet && !isWhitespace)
						{
							currentMetrics.TextHeight = Math.Max(currentMetrics.TextHeight, glyphRun.Properties.Font.Height);
							currentMetrics.TextBaseline = Math.Max(currentMetrics.TextBaseline, glyphRun.Properties.Font.Baseline);
							isNotTextHeightSet = false;
						}

						currentMetrics.Width = newWidth;
					}
					else
					{
						// A line that would otherwise be empty takes the overflowing cluster
						// anyway, so a cluster wider than the paragraph still gets a line rather
						// than none.
						if (currentMetrics.Length == 0)
						{
							currentMetrics.Length = clusterSize.CharCount;
							currentMetrics.NewlineLength =
								charIndex + clusterSize.CharCount == paragraph.Text.Length - 1
									? 1
									: 0;
							currentMetrics.Width = clusterAdvance;
							currentMetrics.TextHeight = glyphRun.Properties.Font.Height;
							currentMetrics.TextBaseline = glyphRun.Properties.Font.Baseline;
						}

						isFormattingInProgress = false;
						break;
					}
				}

				// Reached only for accepted clusters, whitespace included.
				currentMetrics.Length += clusterSize.CharCount;
				charIndex += clusterSize.CharCount;
				glyphOffset += clusterSize.GlyphCount;

				// Each accepted cluster that ends at a break opportunity records the metrics so
				// far; FormatLine falls back to them on overflow.
				if (paragraph.CanBreak(charIndex))
				{
					lastBreakMetrics = currentMetrics;
				}
			}

			return isFormattingInProgress;
		}

		/// <summary>
		/// Returns the advance of the first fallback character the metrics cover, or 0 when none is
		/// covered.
		/// </summary>
		private static double GetDeviceFontFallbackCharAdvanceWidth(CharacterMetricsDictionary characterMetrics)
		{
			for (int i = 0; i < DeviceFontFallbackChars.Count; ++i)
			{
				if (characterMetrics.TryGetValue(DeviceFontFallbackChars[i], out CharacterMetrics value))
				{
					return value.AdvanceWidth;
				}
			}

			return 0;
		}

		/// <summary>
		/// Runs the bidirectional algorithm once per paragraph and answers level queries on it
		/// until a different paragraph is passed in.
		/// </summary>
		private sealed class BidiState
		{
			private readonly BidiData bidiData = new();
			private readonly BidirectionalAlgorithm bidi = new();
			/// <summary>
			/// Holds the decoded code points of the paragraph text.
			/// </summary>
			private readonly ArrayList<int> codePoints = new();
			/// <summary>
			/// Maps each UTF-16 index to its code point index; both halves of a surrogate pair map
			/// to the same one.
			/// </summary>
			private readonly ArrayList<int> codePointIndices = new();
			private TextParagraph paragraph;
			private bool isBidirectional;

			/// <summary>
			/// Returns the embedding level at charIndex and, in bidiLength, how many UTF-16 chars
			/// from there share it, capped by length.
			/// </summary>
			public int GetBidiLevel(TextParagraph paragraph, int charIndex, int length, out int bidiLength)
			{
				if (paragraph != this.paragraph)
				{
					this.paragraph = paragraph;
					string s = paragraph.Text;
					codePoints.Clear();
					codePointIndices.Clear();

					int offset = 0;
					int clusterIndex = 0;
					while (offset < s.Length)
					{
						int codePoint = UnicodeUtility.GetCodePoint(s, offset, out int charCount, out _);
						codePoints.Add(codePoint);
						codePointIndices.Add(clusterIndex);
						if (charCount > 1)
						{
							codePointIndices.Add(clusterIndex);
						}

						offset += charCount;
						++clusterIndex;
					}

					bidiData.Init(new Slice<int>(codePoints.ItemsUnsafe, 0, codePoints.Count), (sbyte)paragraph.Properties.FlowDirection);
					// Left-to-right text in a left-to-right paragraph skips the algorithm and then
					// reports level 0 over the whole requested length.
					isBidirectional = bidiData.IsBidirectional || paragraph.Properties.FlowDirection != FlowDirection.LeftToRight;
					if (isBidirectional)
					{
						bidi.Process(bidiData);
					}
				}

				if (isBidirectional)
				{
					int l = codePointIndices[charIndex];
					Slice<sbyte> s = bidi.ResolvedLevels;
					int level = s[l];
					bidiLength = UnicodeUtility.IsBmp(codePoints[l]) ? 1 : 2;

					// Extends over consecutive code points with the same resolved level, counting
					// two chars for non-BMP ones. Example: levels 0, 0, 1 for two Latin letters
					// and a Hebrew letter, asked for length 3, give level 0 and bidiLength 2.
					for (;;)
					{
						if (bidiLength >= length)
						{
							break;
						}

						++l;
						if (s[l] != level)
						{
							break;
						}

						bidiLength += UnicodeUtility.IsBmp(codePoints[l]) ? 1 : 2;
					}

					return level;
				}
				else
				{
					bidiLength = length;
					return 0;
				}
			}
		}
	}

	/// <summary>
	/// View of a contiguous range of characters and glyphs in a GlyphRunBuffer that several runs
	/// may share. Advances and offsets are kept in integer font units and converted with
	/// Properties.Font.Scale.
	/// </summary>
	internal readonly struct GlyphRun
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly int offsetToFirstChar;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly int charCount;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly int offsetToFirstGlyph;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly int glyphCount;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly GlyphRunBuffer buffer;

		public GlyphRunProperties Properties { get; }

		internal GlyphRun(
			GlyphRunProperties properties,
			int offsetToFirstChar,
			int charCount,
			int offsetToFirstGlyph,
			int glyphCount,
			GlyphRunBuffer buffer)
		{
			Properties = properties;
			this.offsetToFirstChar = offsetToFirstChar;
			this.charCount = charCount;
			this.offsetToFirstGlyph = offsetToFirstGlyph;
			this.glyphCount = glyphCount;
			this.buffer = buffer;
		}

		public GlyphRunSize Size => new(charCount, glyphCount);

		public ClusterEnumerator ClusterSizes => new(this);

		public ReversedClusterEnumerator ReversedClusterSizes => new(this);

		public ArrayListSegment<char> Characters => buffer.GetCharacters(offsetToFirstChar, charCount);

		/// <summary>
		/// Entries are absolute glyph positions in the buffer, hence the subtraction of
		/// offsetToFirstGlyph in GetGlyphOffset and the absolute end position in the enumerators.
		/// </summary>
		private ArrayListSegment<int> ClusterMap => buffer.GetClusterMap(offsetToFirstChar, charCount);

		public ArrayListSegment<int> Indices => buffer.GetIndices(offsetToFirstGlyph, glyphCount);

		public ArrayListSegment<int> Advances => buffer.GetAdvances(offsetToFirstGlyph, glyphCount);

		public ArrayListSegment<GlyphOffset> Offsets => buffer.GetOffsets(offsetToFirstGlyph, glyphCount);

		internal ArrayListSegment<GlyphFlags> Flags => buffer.GetFlags(offsetToFirstGlyph, glyphCount);

		/// <summary>
		/// Example: 1229 font units at a scale of 0.0078125 give about 9.6.
		/// </summary>
		internal double Advance => buffer.GetAdvance(offsetToFirstGlyph, glyphCount) * Properties.Font.Scale;

		internal int GetGlyphOffset(int charOffset) => ClusterMap[charOffset] - offsetToFirstGlyph;

		public override string ToString() => new string(Characters.ToArray());

		/// <summary>
		/// Two runs merge only when they share properties and buffer, and the second starts exactly
		/// where the first ends in both characters and glyphs.
		/// </summary>
		internal bool CanAppend(ref GlyphRun value) =>
			value.Properties == Properties &&
			value.buffer == buffer &&
			value.offsetToFirstChar == offsetToFirstChar + charCount &&
			value.offsetToFirstGlyph == offsetToFirstGlyph + glyphCount;

		internal GlyphRun Append(ref GlyphRun value) =>
			new(Properties, offsetToFirstChar, charCount + value.charCount, offsetToFirstGlyph, glyphCount + value.glyphCount, buffer);

		internal double GetAdvance(int index, int count) =>
			buffer.GetAdvance(offsetToFirstGlyph + index, count) * Properties.Font.Scale;

		/// <summary>
		/// Converts the size-unit delta back to font units with rounding; at scale 0.0078125 a
		/// delta of 1 adds 128 units.
		/// </summary>
		internal void IncrementAdvance(int index, int count, double value) =>
			buffer.IncrementAdvance(offsetToFirstGlyph + index, count, NumberUtility.Round(value / Properties.Font.Scale));

		internal void IncrementOffset(int index, int count, double valueX, double valueY)
		{
			double s = Properties.Font.Scale;
			buffer.IncrementOffset(offsetToFirstGlyph + index, count, NumberUtility.Round(valueX / s), NumberUtility.Round(valueY / s));
		}

		/// <summary>
		/// Start offsets are relative to this run.
		/// </summary>
		internal GlyphRun Slice(int charStart, int charLength, int glyphStart, int glyphLength) =>
			new(Properties, offsetToFirstChar + charStart, charLength, offsetToFirstGlyph + glyphStart, glyphLength, buffer);

		/// <summary>
		/// Splits the run into clusters in character order: consecutive characters with the same
		/// cluster map value form one cluster, whose glyph count runs to the next distinct value or
		/// to the run's end. Example: map 5, 5, 6, 8 ending at glyph 9 yields (2 chars, 1 glyph),
		/// (1, 2), (1, 1).
		/// </summary>
		public struct ClusterEnumerator : IEnumerable<GlyphRunSize>, IEnumerator<GlyphRunSize>
		{
			private readonly ArrayListSegment<int> clusterMap;
			private readonly int offsetToAfterLastGlyph;
			private GlyphRunSize current;
			private int nextClusterIndex;

			internal ClusterEnumerator(GlyphRun glyphRun)
			{
				clusterMap = glyphRun.ClusterMap;
				offsetToAfterLastGlyph = glyphRun.offsetToFirstGlyph + glyphRun.glyphCount;
				current = default;
				nextClusterIndex = 0;
			}

			/// <summary>
			/// Returns a copy of this struct, so each foreach over ClusterSizes starts from its own
			/// state.
			/// </summary>
			public ClusterEnumerator GetEnumerator() => this;

			public GlyphRunSize Current => current;

			public bool MoveNext()
			{
				if (nextClusterIndex >= clusterMap.Count)
				{
					current = default;
					return false;
				}
				else
				{
					int charCount = 1;
					int glyphCount = 1;
					int glyphOffset = clusterMap[nextClusterIndex++];

					while (nextClusterIndex < clusterMap.Count)
					{
						int s = clusterMap[nextClusterIndex];
						if (s == glyphOffset)
						{
							++charCount;
						}
						else
						{
							glyphCount = s - glyphOffset;
							current = new GlyphRunSize(charCount, glyphCount);
							return true;
						}

						++nextClusterIndex;
					}

					glyphCount = offsetToAfterLastGlyph - glyphOffset;
					current = new GlyphRunSize(charCount, glyphCount);
					return true;
				}
			}

			IEnumerator<GlyphRunSize> IEnumerable<GlyphRunSize>.GetEnumerator() => this;

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => this;

			object System.Collections.IEnumerator.Current => Current;

			void System.Collections.IEnumerator.Reset()
			{
				current = default;
				nextClusterIndex = 0;
			}

			void IDisposable.Dispose() { }
		}

		/// <summary>
		/// Same clusters in reverse order; each glyph count reaches up to the start of the cluster
		/// yielded before it, beginning at the run's end. Map 5, 5, 6, 8 ending at 9 yields (1, 1),
		/// (1, 2), (2, 1).
		/// </summary>
		public struct ReversedClusterEnumerator : IEnumerable<GlyphRunSize>, IEnumerator<GlyphRunSize>
		{
			private readonly ArrayListSegment<int> clusterMap;
			private readonly int offsetToAfterLastGlyph;
			private GlyphRunSize current;
			private int nextClusterIndex;
			private int previousClusterMapValue;

			internal ReversedClusterEnumerator(GlyphRun glyphRun)
			{
				clusterMap = glyphRun.ClusterMap;
				offsetToAfterLastGlyph = glyphRun.offsetToFirstGlyph + glyphRun.glyphCount;
				current = default;
				nextClusterIndex = clusterMap.Count - 1;
				previousClusterMapValue = offsetToAfterLastGlyph;
			}

			public ReversedClusterEnumerator GetEnumerator() => this;

			public GlyphRunSize Current => current;

			public bool MoveNext()
			{
				if (nextClusterIndex < 0)
				{
					current = default;
					return false;
				}
				else
				{
					int charCount = 1;
					int glyphCount = 1;
					int glyphOffset = clusterMap[nextClusterIndex--];

					while (nextClusterIndex >= 0)
					{
						if (clusterMap[nextClusterIndex] == glyphOffset)
						{
							++charCount;
						}
						else
						{
							glyphCount = previousClusterMapValue - glyphOffset;
							current = new GlyphRunSize(charCount, glyphCount);
							previousClusterMapValue = glyphOffset;
							return true;
						}

						--nextClusterIndex;
					}

					glyphCount = previousClusterMapValue - glyphOffset;
					current = new GlyphRunSize(charCount, glyphCount);
					previousClusterMapValue = glyphOffset;
					return true;
				}
			}

			IEnumerator<GlyphRunSize> IEnumerable<GlyphRunSize>.GetEnumerator() => this;

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => this;

			object System.Collections.IEnumerator.Current => Current;

			void System.Collections.IEnumerator.Reset()
			{
				current = default;
				nextClusterIndex = clusterMap.Count - 1;
				previousClusterMapValue = offsetToAfterLastGlyph;
			}

			void IDisposable.Dispose() { }
		}
	}
}
