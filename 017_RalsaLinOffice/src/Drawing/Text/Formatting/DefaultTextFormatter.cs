/*
 * Breaks a paragraph into lines. FormatLine takes the text a chunk at a time from
 * GetShapeableTextLength, shapes each chunk with ShapeText into the shared GlyphRunBuffer, and
 * appends the result to LineBuilder. GlyphRunFits then measures each chunk cluster by cluster
 * against the width. GetShapeableTextLength must run before ShapeText, because it loads the font,
 * size and flow direction into the buffer that ShapeText reads. BidiState keeps the bidi analysis
 * of the last paragraph it saw, so lines from the same paragraph reuse it.
 */
namespace RalsaLin.Office.Drawing.Text.Formatting {
	using Collections;
	using Fonts;
	using OpenType;
	using System;
	using System.Windows;
	using Unicode;
	using Unicode.Utils;

	internal class DefaultTextFormatter : TextFormatter {
		/// <summary>
		/// Tried in order when a device font has no metric for a character; the first one found
		/// supplies the advance width.
		/// </summary>
		internal static readonly ArrayList<char> DeviceFontFallbackChars = new ArrayList<char>(new[] {'?', '■', ' '});

		/// <summary>
		/// Holds the resolved bidi levels of the most recent paragraph, so the analysis runs once
		/// per paragraph rather than once per chunk.
		/// </summary>
		private readonly BidiState bidiState = new BidiState();
		public override TextFormattingMode Mode { get { return TextFormattingMode.Default; } }

		public sealed override TextLine FormatLine(TextParagraph paragraph, int firstCharIndex, double paragraphWidth) {
			var loop = true;
			TextLineMetrics currentMetrics = new TextLineMetrics();
			TextLineMetrics lastBreakMetrics = new TextLineMetrics();
			// If LineBuilder already holds elements for this paragraph and start index, they are
			// replayed to rebuild the metrics instead of being shaped again. Otherwise a new line
			// is started.
			if (this.LineBuilder.Paragraph == paragraph && this.LineBuilder.OffsetToFirstChar == firstCharIndex) {
				if (this.LineBuilder.Length > 0) {
					for (var i = 0; i < this.LineBuilder.ElementCount && loop; i++) {
						var element = this.LineBuilder[i];
						switch (element.ElementType) {
							case TextLineElementType.Glyphs:
								var glyphRun = element.Glyphs;
								currentMetrics.ElementCount++;
								currentMetrics.GlyphRunCount++;
								loop = GlyphRunFits(ref glyphRun, ref currentMetrics, ref lastBreakMetrics, paragraph, element.OffsetToFirstChar, element.Length, paragraphWidth);
								if (loop) {
									firstCharIndex += element.Length;
								} else if (lastBreakMetrics.Length > 0)
									currentMetrics = lastBreakMetrics;
								break;
							case TextLineElementType.EmbeddedObject:
								_ = element.EmbeddedObject;
								currentMetrics.ElementCount++;
								currentMetrics.EmbeddedObjectCount++;
								// An embedded object ends any trailing whitespace, so that
								// whitespace is no longer excluded from the line.
								currentMetrics.TrailingWhitespaceLength = 0;
								currentMetrics.Length += element.Length;
								firstCharIndex += element.Length;
								break;
						}
					}
				}
			} else {
				this.LineBuilder.BeginLine(paragraph, firstCharIndex);
			}
			// Shapes and measures one chunk per pass. It stops when a chunk overflows or a newline
			// or end of paragraph is reached.
			while (loop) {
				var length = this.GetShapeableTextLength(paragraph, firstCharIndex);
				if (length > 0) {
					this.ShapeText(paragraph, firstCharIndex, length);
					var glyphRun = this.GlyphRunBuffer.ToGlyphRun();
					if (this.LineBuilder.Append(new Point(), glyphRun, true)) {
						currentMetrics.ElementCount++;
						currentMetrics.GlyphRunCount++;
					}
					// The full length is passed here, but GlyphRunFits counts only the clusters
					// that fit into currentMetrics.Length.
					loop = GlyphRunFits(ref glyphRun, ref currentMetrics, ref lastBreakMetrics, paragraph, firstCharIndex, length, paragraphWidth);
					if (loop)
						firstCharIndex += length;
					else if (lastBreakMetrics.Length > 0)
						currentMetrics = lastBreakMetrics;
				} else {
					// No shapeable characters here: the run is a line or paragraph end, an
					// embedded object, or a character that starts a new line.
					var shapeableRun = SimpleTextFormatter.GetShapeableTextRun(paragraph, firstCharIndex, true);
					switch (shapeableRun.RunType) {
						case TextRunType.EndOfLine:
						case TextRunType.EndOfParagraph:
							currentMetrics.NewlineLength = shapeableRun.Length;
							loop = false;
							break;
						case TextRunType.EmbeddedObject:
							currentMetrics.ElementCount++;
							currentMetrics.EmbeddedObjectCount++;
							currentMetrics.TrailingWhitespaceLength = 0;
							currentMetrics.Length += shapeableRun.Length;
							firstCharIndex += shapeableRun.Length;
							break;
						case TextRunType.Characters:
							switch (paragraph.Text[firstCharIndex]) {
								case '\r':
									// A CR followed directly by LF is consumed as a single
									// two-character newline.
									currentMetrics.NewlineLength = firstCharIndex + 1 < paragraph.Text.Length && paragraph.Text[firstCharIndex + 1] == '\n' ? 2 : 1;
									loop = false;
									break;
								case '\n':
								case '\u2028':
								case '\u2029':
									currentMetrics.NewlineLength = 1;
									loop = false;
									break;
							}
							break;
					}
				}
			}
			// A zero TextHeight means no glyph set a height, for example on an empty line, so the
			// paragraph's own typeface is used.
			if (currentMetrics.TextHeight == 0.0) {
				var typeface = paragraph.Properties.TextProperties.Typeface.GetCanonical();
				var emSize = paragraph.Properties.TextProperties.Size;
				currentMetrics.TextHeight = typeface.LineSpacing * emSize;
				currentMetrics.TextBaseline = typeface.BaselineWithHalfLineGap * emSize;
			}
			if (paragraph.Properties.LineHeight == 0.0) {
				currentMetrics.Height = currentMetrics.TextHeight;
				currentMetrics.Baseline = currentMetrics.TextBaseline;
			} else {
				currentMetrics.Height = paragraph.Properties.LineHeight;
				// The baseline keeps its proportion within the new height. For example, TextHeight
				// 20, TextBaseline 16 and LineHeight 30 give Baseline 16 / 20 * 30 = 24.
				currentMetrics.Baseline = currentMetrics.TextBaseline / currentMetrics.TextHeight * currentMetrics.Height;
			}
			var result = this.LineBuilder.EndLine(ref currentMetrics, true);
			result.BidirectionalReorder();
			result.Align(paragraphWidth);
			return result;
		}

		/// <summary>
		/// Returns how many characters from charIndex can be shaped as one chunk, or 0 if the run
		/// there is not plain characters. As a side effect it loads the chunk's font, size,
		/// language, color and direction into GlyphRunBuffer.
		/// </summary>
		private int GetShapeableTextLength(TextParagraph paragraph, int charIndex) {
			var run = SimpleTextFormatter.GetShapeableTextRun(paragraph, charIndex, true);
			if (run.RunType != TextRunType.Characters)
				return 0;
			var typeface = run.Properties.Typeface.GetCanonical();
			// A composite typeface is resolved to the matching typeface of its first font family.
			var glyphTypeface = (typeface.IsComposite ? ((CanonicalCompositeFontFamily)typeface.FontFamily).FirstFontFamily.Typefaces[typeface.Axes] : typeface) as CanonicalGlyphTypeface;
			var deviceFont = typeface.DeviceFontName != null ? (CanonicalCompositeTypeface)typeface : null;
			// Each chunk starts at no more than 100 characters. It is then extended while its end
			// would split a grapheme cluster, but never past the end of the run.
			var length = Math.Min(100, run.Length);
			for (;;) {
				int unused;
				if (GraphemeClusterSegmentation.IsBoundary(paragraph.Text, charIndex + length, out unused) || length + unused > run.Length)
					break;
				length += unused;
			}
			if (deviceFont != null && glyphTypeface != null) {
				var characterMetrics = deviceFont.DeviceFontCharacterMetrics;
				var text = paragraph.Text;
				for (int i = charIndex, n = charIndex + length; i < n; i++) {
					// If the first character is missing from the device font, the device font is
					// dropped and the chunk runs up to the next character the device font has.
					// Otherwise the chunk ends just before the first missing character.
					if (!characterMetrics.ContainsKey(text[i])) {
						if (i == charIndex) {
							deviceFont = null; // we don't use device font
							++i;
							for (; i < n; i++) {
								if (characterMetrics.ContainsKey(text[i])) {
									length = i - charIndex;
									break;
								}
							}
						} else
							length = i - charIndex;
						break;
					}
				}
			}
			// The bidi step can shorten length to a span with a single embedding level. Bit 0 of
			// that level picks the direction: an even level is LeftToRight and an odd level is
			// RightToLeft.
			this.GlyphRunBuffer.SetProperties(glyphTypeface, deviceFont, deviceFont?.DeviceFontName, run.Properties.Size, run.Properties.Language, run.Properties.Color, (FlowDirection)(this.bidiState.GetBidiLevel(paragraph, charIndex, length, out length) & 1));
			return length;
		}

		/// <summary>
		/// Fills GlyphRunBuffer with one glyph per character (device fonts) or per code point
		/// (outline fonts), with no glyph substitution or positioning beyond device-font kerning.
		/// </summary>
		protected virtual void ShapeText(TextParagraph paragraph, int offsetToFirstChar, int length) {
			var font = this.GlyphRunBuffer.Properties.Font.Face;
			ICharacterToGlyphProvider ctg = font.CharacterToGlyph;
			string characters = paragraph.Text;
			this.GlyphRunBuffer.EnsureGlyphCapacity(length);
			// Device-font metrics are fractions of an em, so each advance is multiplied by
			// UnitsPerEm and rounded to buffer units.
			if (font.DeviceFont != null) {
				this.GlyphRunBuffer.AddCharacters(characters, offsetToFirstChar, length, 0);
				var characterMetrics = font.DeviceFont.DeviceFontCharacterMetrics;
				var deviceFontKerningPairs = font.DeviceFont.DeviceFontKerningPairs;
				var flags = GlyphFlags.None;
				for (int i = offsetToFirstChar, n = offsetToFirstChar + length; i < n; i++) {
					var character = characters[i];
					double kern = 0;
					if (i + 1 != n) {
						var features = paragraph.GetTextRun(i).Properties.TypographyFeatures;
						uint kernFlag;
						// Kerning applies unless the run's kern feature is set to 0. The pair key
						// packs the two characters as high<<16 | low, so 'A' followed by 'V' gives
						// 0x00410056.
						if ((!features.TryGetValue(TypographyFeatureTag.kern, out kernFlag) || kernFlag != 0) && deviceFontKerningPairs != null)
							deviceFontKerningPairs.TryGetValue(character << 16 | characters[i + 1], out kern);
					}
					// Without a character-to-glyph provider, the character code itself serves as
					// the glyph index. A character without a metric takes the fallback advance.
					this.GlyphRunBuffer.AddGlyphUnsafe(ctg != null ? ctg.TryGet(character, out var glyphIndex) ? glyphIndex : 0 : character, NumberUtility.Round(((characterMetrics.TryGetValue(character, out var characterMetric) ? characterMetric.AdvanceWidth : DefaultTextFormatter.GetDeviceFontFallbackCharAdvanceWidth(characterMetrics)) + kern) * font.UnitsPerEm), new GlyphOffset(), flags);
					// The glyph after a kerned pair is marked unsafe to break, which keeps the
					// pair together.
					flags = kern == 0 ? GlyphFlags.None : GlyphFlags.UnsafeToBreak; // glyphs are joined per kerning pair, if used
				}
			} else {
				var advanceWidths = font.AdvanceWidths;
				this.GlyphRunBuffer.EnsureCharacterCapacity(length);
				int charactersOffset = offsetToFirstChar, glyphsIndex = 0, n = offsetToFirstChar + length;
				while (charactersOffset < n) {
					// A surrogate pair adds both UTF-16 units under the same glyph index but adds
					// only one glyph. This makes a two-character, one-glyph cluster.
					var codePoint = RalsaLin.Office.UnicodeUtility.GetCodePoint(characters, charactersOffset, out var charLength, out bool notEof);
					if (notEof) {
						if (charLength == 1)
							this.GlyphRunBuffer.AddCharacterUnsafe((char)codePoint, glyphsIndex);
						else {
							RalsaLin.Office.UnicodeUtility.GetSurrogates(codePoint, out char s1, out char s2);
							this.GlyphRunBuffer.AddCharacterUnsafe(s1, glyphsIndex);
							this.GlyphRunBuffer.AddCharacterUnsafe(s2, glyphsIndex);
						}
						// Code points that the font cannot map use glyph 0.
						if (!ctg.TryGet(codePoint, out var glyphIndex))
							glyphIndex = 0;
						this.GlyphRunBuffer.AddGlyphUnsafe(glyphIndex, advanceWidths[glyphIndex], new GlyphOffset(), GlyphFlags.None);
					} else {
						this.GlyphRunBuffer.AddCharacterUnsafe((char) codePoint, glyphsIndex);
						this.GlyphRunBuffer.AddGlyphUnsafe(0, advanceWidths[0], new GlyphOffset(), GlyphFlags.None);
					}
					charactersOffset += charLength;
					++glyphsIndex;
				}
			}
		}

		/// <summary>
		/// Adds the clusters of glyphRun to currentMetrics while they fit in paragraphWidth. It
		/// returns false at the first cluster that does not fit. A paragraphWidth of 0 means no
		/// limit, so every cluster fits. After each cluster that ends at a break opportunity, it
		/// copies the metrics into lastBreakMetrics.
		/// </summary>
		private static bool GlyphRunFits(ref GlyphRun glyphRun, ref TextLineMetrics currentMetrics, ref TextLineMetrics lastBreakMetrics, TextParagraph paragraph, int charIndex, int charLength, double paragraphWidth) {
			var loop = true;
			var explicitWidth = paragraphWidth == 0;
			var firstGlyphRunOnLine = true;
			var sameFlowDirection = glyphRun.Properties.FlowDirection == paragraph.Properties.FlowDirection;
			var glyphIndex = 0;
			foreach (var charSize in glyphRun.ClusterSizes) {
				var glyphAdvance = glyphRun.GetAdvance(glyphIndex, charSize.GlyphCount);
				var codePoint = RalsaLin.Office.UnicodeUtility.GetCodePoint(paragraph.Text, charIndex, out _, out var notEof);
				var isTrailWhitespace = notEof && UnicodeUtility.IsTrailWhitespace(codePoint);
				// Trailing whitespace is kept apart from Width and is added back only when a later
				// visible cluster follows. Spaces at the end of a line therefore never cause an
				// overflow. Whitespace in a run whose direction differs from the paragraph's is
				// measured as ordinary width.
				if (isTrailWhitespace && sameFlowDirection) {
					currentMetrics.TrailingWhitespaceLength += charSize.CharCount;
					currentMetrics.TrailingWhitespaceWidth += glyphAdvance;
				} else {
					if (currentMetrics.TrailingWhitespaceLength > 0) {
						currentMetrics.Width += currentMetrics.TrailingWhitespaceWidth;
						currentMetrics.TrailingWhitespaceLength = 0;
						currentMetrics.TrailingWhitespaceWidth = 0;
					}
					var newWidth = currentMetrics.Width + glyphAdvance;
					if (explicitWidth || newWidth <= paragraphWidth) {
						if (firstGlyphRunOnLine && !isTrailWhitespace) {
							// Height and baseline come from the first cluster of this run that
							// fits and is not whitespace, and only ever grow.
							currentMetrics.TextHeight = Math.Max(currentMetrics.TextHeight, glyphRun.Properties.Font.Height);
							currentMetrics.TextBaseline = Math.Max(currentMetrics.TextBaseline, glyphRun.Properties.Font.Baseline);
							firstGlyphRunOnLine = false;
						}
						currentMetrics.Width = newWidth;
					} else {
						// If nothing fits yet, one cluster is forced onto the line anyway, so a
						// line always advances by at least one cluster.
						if (currentMetrics.Length == 0) {
							currentMetrics.Length = charSize.CharCount;
							currentMetrics.NewlineLength = charIndex + charSize.CharCount == paragraph.Text.Length - 1 ? 1 : 0;
							currentMetrics.Width = glyphAdvance;
							currentMetrics.TextHeight = glyphRun.Properties.Font.Height;
							currentMetrics.TextBaseline = glyphRun.Properties.Font.Baseline;
						}
						loop = false;
						break;
					}
				}
				currentMetrics.Length += charSize.CharCount;
				charIndex += charSize.CharCount;
				glyphIndex += charSize.GlyphCount;
				if (paragraph.CanBreak(charIndex))
					lastBreakMetrics = currentMetrics;
			}
			return loop;
		}

		/// <summary>
		/// Returns the advance of the first fallback character present in the metrics, or 0 if none
		/// is present.
		/// </summary>
		private static double GetDeviceFontFallbackCharAdvanceWidth(CharacterMetricsDictionary characterMetrics) {
			for (var i = 0; i < DeviceFontFallbackChars.Count; i++) {
				var advance = characterMetrics.TryGetValue(DeviceFontFallbackChars[i], out var characterMetric);
				if (advance)
					return characterMetric.AdvanceWidth;
			}
			return 0;
		}

		private sealed class BidiState {
			private readonly BidiData bidiData = new BidiData();
			private readonly BidirectionalAlgorithm bidi = new BidirectionalAlgorithm();
			private TextParagraph paragraph;
			private bool isBidirectional;
			private readonly ArrayList<int> codePoints = new ArrayList<int>();
			private readonly ArrayList<int> codePointIndices = new ArrayList<int>();

			public int GetBidiLevel(TextParagraph paragraph, int charIndex, int length, out int bidiLength) {
				if (paragraph != this.paragraph) {
					this.paragraph = paragraph;
					var text = paragraph.Text;
					this.codePoints.Clear();
					this.codePointIndices.Clear();
					// Fills codePointIndices with one entry per UTF-16 unit, so both halves of a
					// surrogate pair map to the same code point. For example, "a😀b" gives
					// codePoints [a, 😀, b] and codePointIndices [0, 1, 1, 2].
					for (int iIndex = 0, cpi = 0; iIndex < text.Length; ++cpi) {
						var codePoint = RalsaLin.Office.UnicodeUtility.GetCodePoint(text, iIndex, out var iLength, out _);
						this.codePoints.Add(codePoint);
						this.codePointIndices.Add(cpi);
						if (iLength > 1)
							this.codePointIndices.Add(cpi);
						iIndex += iLength;
					}
					this.bidiData.Init(new Slice<int>(this.codePoints.ItemsUnsafe, 0, this.codePoints.Count), (SByte) paragraph.Properties.FlowDirection);
					// The full bidi algorithm runs only for mixed-direction text or a paragraph
					// that is not left-to-right. Otherwise every level is 0.
					this.isBidirectional = this.bidiData.IsBidirectional || paragraph.Properties.FlowDirection != System.Windows.FlowDirection.LeftToRight;
					if (this.isBidirectional)
						this.bidi.Process(this.bidiData);
				}
				if (this.isBidirectional) {
					var codePointIndex = this.codePointIndices[charIndex];
					var resolvedLevels = this.bidi.ResolvedLevels; var bidiLevel = resolvedLevels[codePointIndex];
					bidiLength = RalsaLin.Office.UnicodeUtility.IsBmp(this.codePoints[codePointIndex]) ? 1 : 2;
					// Extends over following code points with the same resolved level, adding 1 or
					// 2 UTF-16 units per code point, until length is reached or the level changes.
					while (bidiLength < length) {
						++codePointIndex;
						if (resolvedLevels[codePointIndex] != bidiLevel)
							break;
						bidiLength += RalsaLin.Office.UnicodeUtility.IsBmp(this.codePoints[codePointIndex]) ? 1 : 2;
					}
					return bidiLevel;
				}
				bidiLength = length;
				return 0;
			}
		}
	}
}
