/*
 * Turns laid-out text (lines, glyph runs, glyph clusters) into positioned PDF text content
 * elements. PdfTextContentBuilder walks each glyph and asks the run's font face for a character
 * code and width. It feeds codes and position corrections into PdfContentStringBuilder, which
 * builds either one string or a string/number array. Pending glyphs are flushed as one element
 * whenever the font, the vertical offset or the need for replacement text changes, and each
 * element gets a text matrix and a format cached by PdfContentFormatKey. PdfStandardType1FontFace
 * maps characters to single-byte codes in one of two lazily created Type1 fonts, and AcceptChanges
 * later writes the widths, encodings and ToUnicode entries it records.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Binary;
using RalsaLin.Collections;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Text;
using RalsaLin.Drawing.Text.Formatting;
using RalsaLin.Pdf.Content.Marked;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf.Content.Text.Formatting
{
	/// <summary>
	/// Identifies one combination of text state; equal keys share one cached format, so each
	/// distinct combination is written only once.
	/// </summary>
	internal readonly struct PdfContentFormatKey : IEquatable<PdfContentFormatKey>
	{
		readonly PdfBasicFont font;
		readonly double size;
		readonly Color color;
		readonly bool isBoldSimulated;

		internal PdfContentFormatKey(PdfBasicFont font, double size, Color color, bool isBoldSimulated)
		{
			this.font = font;
			this.size = size;
			this.color = color;
			this.isBoldSimulated = isBoldSimulated;
		}

		/// <summary>
		/// Writes the key's text state into the provider. With simulated bold, glyphs are both
		/// filled and stroked in the same color and opacity, with a stroke width of 0.02 of the
		/// size, so size 12 gives 0.24 and thickens every outline.
		/// </summary>
		internal void SetFormat(IPdfContentFormatDataProvider provider)
		{
			PdfFormatHelper.SetTextFont(provider, font, size, false);
			PdfColor pdfColor = PdfColor.FromDrawingColor(color);
			double opacity = color.Opacity;
			PdfFormatHelper.SetFillColor(provider, pdfColor, false);
			PdfFormatHelper.SetFillAlpha(provider, opacity, false);
			if (isBoldSimulated)
			{
				PdfFormatHelper.SetTextRenderingMode(provider, PdfRenderingMode.FillStroke, false);
				PdfFormatHelper.SetStrokeColor(provider, pdfColor, false);
				PdfFormatHelper.SetStrokeAlpha(provider, opacity, false);
				PdfFormatHelper.SetStrokeWidth(provider, 0.02 * size, false);
			}
			else
				PdfFormatHelper.SetTextRenderingMode(provider, PdfRenderingMode.Fill, false);
		}

		public override bool Equals(Object obj)
		{
			return obj is PdfContentFormatKey && Equals((PdfContentFormatKey)obj);
		}

		public bool Equals(PdfContentFormatKey other)
		{
			return font == other.font && size == other.size && color == other.color && isBoldSimulated == other.isBoldSimulated;
		}

		public override int GetHashCode()
		{
			return HashCode.Combine(font.GetHashCode(), size.GetHashCode(), color.GetHashCode(), isBoldSimulated.GetHashCode());
		}

		public override String ToString()
		{
			return String.Format(null, "Font = {0}, Size = {1}, Color = {2}, IsBoldSimulated = {3}", font.BaseFont, size, color, isBoldSimulated);
		}
	}

	/// <summary>
	/// Builds the encoded operand for one text element from character codes and the corrections
	/// between them. Bytes go into the shared buffer's current segment. Once a nonzero correction
	/// follows a character, the operand becomes an array alternating strings and numbers; otherwise
	/// it stays a single string.
	/// </summary>
	internal sealed class PdfContentStringBuilder
	{
		readonly ByteArrayRefBuilder stringBuffer;
		PdfArray array;
		/// <summary>
		/// Pending horizontal correction in glyph units, accumulated until the next character is
		/// appended.
		/// </summary>
		int displacement;
		/// <summary>
		/// Correction that came before the first character; it is handed back as an x offset
		/// instead of being written into the array.
		/// </summary>
		int startOffset;
		double unitFactor;
		PdfStringForm stringForm;

		internal PdfContentStringBuilder(ByteArrayRefBuilder stringBuffer)
		{
			this.stringBuffer = stringBuffer;
		}

		internal void SetUnitFactor(double value)
		{
			unitFactor = value;
		}

		internal void SetStringForm(PdfStringForm value)
		{
			stringForm = value;
		}

		public void AppendDisplacement(int value)
		{
			displacement += value;
		}

		/// <summary>
		/// A pending correction before the very first character becomes startOffset, negated, so a
		/// pending -30 gives 30. Otherwise the bytes collected so far close as a string, and the
		/// correction, scaled by unitFactor, is added as a number; two characters separated by 50
		/// give [S1 50 S2].
		/// </summary>
		public void Append(byte? characterCodeHigh, byte characterCode)
		{
			if (displacement != 0)
			{
				bool isFirstArrayElement = (array == null);
				// No bytes since the last EndSegment means the current segment is empty.
				bool isFirstString = (stringBuffer.NextOffset == stringBuffer.Offset);
				if (isFirstArrayElement && isFirstString)
				{
					startOffset = -displacement;
				}
				else
				{
					if (isFirstArrayElement)
					{
						array = PdfArray.Create(3);
					}
					// An empty segment is not written, so no empty string enters the array.
					if (!isFirstString)
					{
						array.Add(PdfString.Create(stringForm, stringBuffer.EndSegment()));
					}
					array.Add(PdfNumber.Create(displacement * unitFactor));
				}
				displacement = 0;
			}
			// A non-null high byte precedes the code byte, forming a two-byte code.
			if (characterCodeHigh != null)
			{
				stringBuffer.Add(characterCodeHigh.GetValueOrDefault());
			}
			stringBuffer.Add(characterCode);
		}

		/// <summary>
		/// Closes the operand and resets state for the next element. A correction still pending
		/// after the last character is dropped, because the caller positions the next element from
		/// summed advances. offsetX returns the leading correction captured by Append. With reverse
		/// set, both the array order and the string bytes are reversed.
		/// </summary>
		internal PdfEncodedContentString EndContentString(bool reverse, out int offsetX)
		{
			PdfEncodedContentString encodedString;
			if (array != null)
			{
				if (stringBuffer.NextOffset > stringBuffer.Offset)
				{
					array.Add(PdfString.Create(stringForm, stringBuffer.EndSegment()));
				}
				if (reverse)
				{
					Reverse(array);
				}
				encodedString = new PdfEncodedContentString(array);
				array = null;
			}
			else
			{
				// Without an array, the whole segment forms one string. AddTextElement calls this
				// only after at least one glyph was appended.
				PdfString pdfString = PdfString.Create(stringForm, stringBuffer.EndSegment());
				if (reverse)
				{
					pdfString.Reverse();
				}
				encodedString = new PdfEncodedContentString(pdfString);
			}
			offsetX = startOffset;
			displacement = 0;
			startOffset = 0;
			return encodedString;
		}

		/// <summary>
		/// Reverses the element order in place and the bytes of every string, including the middle
		/// one when the count is odd. [S1, 50, S2] becomes [S2', 50, S1'], where ' marks reversed
		/// bytes. Numbers move but keep their value.
		/// </summary>
		static void Reverse(PdfArray array)
		{
			int midIndex = array.Count / 2;
			int index = 0;
			int reverseIndex = array.Count - 1;
			while (index < midIndex)
			{
				PdfBasicObject item = array[index];
				PdfBasicObject reverseItem = array[reverseIndex];
				if (item.ObjectType == PdfBasicObjectType.String)
				{
					((PdfString)item).Reverse();
				}
				if (reverseItem.ObjectType == PdfBasicObjectType.String)
				{
					((PdfString)reverseItem).Reverse();
				}
				array[index] = reverseItem;
				array[reverseIndex] = item;
				index++;
				reverseIndex--;
			}
			if (array.Count % 2 == 1)
			{
				PdfBasicObject item = array[midIndex];
				if (item.ObjectType == PdfBasicObjectType.String)
				{
					((PdfString)item).Reverse();
				}
			}
		}
	}

	/// <summary>
	/// Font face for a standard Type1 font measured with device widths. Characters the default
	/// encoding covers use that encoding's byte in one font. The rest get bytes allocated by a
	/// custom encoding in a second font. A face built on another face first reuses codes the base
	/// already assigned.
	/// </summary>
	internal sealed class PdfStandardType1FontFace : PdfBasicFontFace
	{
		readonly PdfStandardType1FontFace @base;
		readonly PdfSimpleFontEncoding defaultEncoding;
		readonly Dictionary<char, int> deviceFontWidths;
		/// <summary>
		/// Assigned font, code and width per requested character, keyed by the original character
		/// even when a fallback supplied the width.
		/// </summary>
		readonly Dictionary<char, PdfBasicFontCharacterCodeAndWidth> cache = new Dictionary<char, PdfBasicFontCharacterCodeAndWidth>();
		readonly bool isSymbolic;
		PdfType1Font defaultEncodedFont;
		PdfType1Font customEncodedFont;
		PdfSimpleFontWidths defaultFontWidths;
		PdfSimpleFontWidths customFontWidths;
		PdfEmbeddedSimpleFontEncoding customEncoding;
		PdfToUnicodeCMap defaultToUnicode;
		PdfToUnicodeCMap customToUnicode;
		ByteArrayRefBuilder toUnicodeBuffer;
		/// <summary>
		/// Counts already written by AcceptChanges; growth past them triggers another save.
		/// </summary>
		int lastCacheCount;
		int lastDefaultFontWidthsCount;
		int lastCustomFontWidthsCount;

		public PdfStandardType1FontFace(PdfStandardFontInfo fontInfo, Dictionary<char, int> deviceFontWidths)
			: base(PdfFontDescriptor.Create(fontInfo.FontDescriptor))
		{
			// The Standard encoding is swapped for StandardFormatting; any other encoding is kept
			// as given.
			this.defaultEncoding = (fontInfo.Encoding == PdfSimpleFontEncodings.Standard ? PdfSimpleFontEncodings.StandardFormatting : fontInfo.Encoding);
			this.deviceFontWidths = deviceFontWidths;
			this.isSymbolic = PdfFontDescriptorFlagsHelper.IsSymbolic(fontDescriptor.Flags);
		}

		/// <summary>
		/// Derived face: it copies the descriptor and shares the encoding and device widths, but
		/// starts with its own empty cache and fonts.
		/// </summary>
		public PdfStandardType1FontFace(PdfStandardType1FontFace @base)
			: base(PdfFontDescriptor.Create(@base.fontDescriptor))
		{
			this.@base = @base;
			this.defaultEncoding = @base.defaultEncoding;
			this.deviceFontWidths = @base.deviceFontWidths;
			this.isSymbolic = @base.isSymbolic;
		}

		/// <summary>
		/// Created on first use. Only a symbolic face gets a ToUnicode map here; otherwise
		/// defaultToUnicode stays null, and no map is saved for this font.
		/// </summary>
		PdfType1Font DefaultEncodedFont
		{
			get
			{
				if (defaultEncodedFont == null)
				{
					if (isSymbolic)
					{
						defaultToUnicode = new PdfToUnicodeCMap(null, PdfToUnicodeCMaps.OneByteCodespaceRanges, new Dictionary<ByteArraySegment, ByteArraySegment>());
						if (toUnicodeBuffer == null)
							toUnicodeBuffer = new ByteArrayRefBuilder();
					}
					defaultEncodedFont = new PdfType1Font(this, defaultToUnicode, defaultFontWidths = new PdfSimpleFontWidths(), fontDescriptor, null, defaultEncoding);
				}
				return defaultEncodedFont;
			}
		}

		/// <summary>
		/// Created on first use with an empty custom encoding. Codes are added as unencodable
		/// characters arrive, and a ToUnicode map is always kept.
		/// </summary>
		PdfType1Font CustomEncodedFont
		{
			get
			{
				if (customEncodedFont == null)
				{
					customEncoding = new PdfEmbeddedSimpleFontEncoding();
					customToUnicode = new PdfToUnicodeCMap(null, PdfToUnicodeCMaps.OneByteCodespaceRanges, new Dictionary<ByteArraySegment, ByteArraySegment>());
					if (toUnicodeBuffer == null)
						toUnicodeBuffer = new ByteArrayRefBuilder();
					customEncodedFont = new PdfType1Font(this, customToUnicode, customFontWidths = new PdfSimpleFontWidths(), fontDescriptor, customEncoding, null);
				}
				return customEncodedFont;
			}
		}

		public override bool IsNonStandard
		{
			get
			{
				return false;
			}
		}

		public override double UnitFactor
		{
			get
			{
				return 1.0;
			}
		}

		/// <summary>
		/// Makes both font dictionaries deep read-only, once; fonts not yet created are skipped.
		/// </summary>
		public override void Seal()
		{
			if (IsSealed == false)
			{
				base.Seal();
				defaultEncodedFont?.Dictionary.SetDeepReadOnly();
				customEncodedFont?.Dictionary.SetDeepReadOnly();
			}
		}

		/// <summary>
		/// Checks the base chain first, so a derived face returns the codes and fonts the base
		/// already issued.
		/// </summary>
		bool TryGetFontCharacterCodeAndWidth(char ch, out PdfBasicFontCharacterCodeAndWidth fontCharacterCodeAndWidth)
		{
			if (@base != null && @base.TryGetFontCharacterCodeAndWidth(ch, out fontCharacterCodeAndWidth))
				return true;
			return cache.TryGetValue(ch, out fontCharacterCodeAndWidth);
		}

		/// <summary>
		/// Picks the first fallback character that has a device width and points chars at it, so
		/// the ToUnicode entry and the cache record name the fallback.
		/// </summary>
		bool TryGetFallbackChar(ref ArrayListSegment<char> chars, out int width)
		{
			for (int index = 0; index < DefaultTextFormatter.DeviceFontFallbackChars.Count; index++)
			{
				char fallbackChar = DefaultTextFormatter.DeviceFontFallbackChars[index];
				if (deviceFontWidths.TryGetValue(fallbackChar, out width))
				{
					chars = new ArrayListSegment<char>(DefaultTextFormatter.DeviceFontFallbackChars, index, 1);
					return true;
				}
			}
			width = 0;
			return false;
		}

		/// <summary>
		/// Resolves a cluster to a font, code and width by looking up only its first character;
		/// glyph is not read. On a cache miss, a character without a device width borrows the first
		/// fallback that has one. If none has a width, width stays 0 and the original character is
		/// encoded.
		/// </summary>
		public override PdfBasicFont GetFontCharacterCodeAndWidth(int glyph, ArrayListSegment<char> chars, out byte? characterCodeHigh, out byte characterCode, out int width, out bool addReplacementText)
		{
			addReplacementText = false;
			char ch = chars[0];
			if (TryGetFontCharacterCodeAndWidth(ch, out PdfBasicFontCharacterCodeAndWidth fontCharacterCodeAndWidth))
			{
				characterCodeHigh = fontCharacterCodeAndWidth.CharacterCodeHigh;
				characterCode = fontCharacterCodeAndWidth.CharacterCode;
				width = fontCharacterCodeAndWidth.Width;
				return fontCharacterCodeAndWidth.Font;
			}
			// key is the character actually encoded; ch remains the cache key.
			char key = ch;
			if (!deviceFontWidths.TryGetValue(key, out width) && TryGetFallbackChar(ref chars, out width))
				key = chars[0];

			characterCodeHigh = default(byte?);
			PdfType1Font pdfFont;
			// A negative result means the default encoding lacks the character.
			int b = defaultEncoding.GetByte(key);
			if (b >= 0)
			{
				pdfFont = DefaultEncodedFont;
				characterCode = (byte)b;
				defaultFontWidths.Add(characterCode, width);
				if (isSymbolic)
					defaultToUnicode.Add(characterCode, chars, toUnicodeBuffer);
			}
			else
			{
				pdfFont = CustomEncodedFont;
				characterCode = customEncoding.Add(key);
				customFontWidths.Add(characterCode, width);
				customToUnicode.Add(characterCode, chars, toUnicodeBuffer);
			}
			cache.Add(ch, new PdfBasicFontCharacterCodeAndWidth(pdfFont, characterCodeHigh, characterCode, width, chars));
			return pdfFont;
		}

		/// <summary>
		/// Returns the non-subset font of the nearest face in the base chain that has one. Failing
		/// that, it returns this face's default font when marked, or null.
		/// </summary>
		PdfBasicFont GetNotSubsetFontBase()
		{
			if (@base != null)
			{
				PdfBasicFont notSubsetFont = @base.GetNotSubsetFontBase();
				if (notSubsetFont != null)
					return notSubsetFont;
			}
			if (isNotSubset == false)
				return null;
			return defaultEncodedFont;
		}

		/// <summary>
		/// Returns a font carrying the whole default encoding. The first call on an unmarked face
		/// registers a width for every encoding character not yet cached except U+FFFD, plus a
		/// ToUnicode entry on symbolic faces, then saves. Each such character needs an entry in
		/// deviceFontWidths, because the indexer is used.
		/// </summary>
		public override PdfBasicFont GetNotSubsetFont()
		{
			if (@base != null)
			{
				PdfBasicFont notSubsetFont = @base.GetNotSubsetFontBase();
				if (notSubsetFont != null)
					return notSubsetFont;
			}
			if (isNotSubset == false)
			{
				isNotSubset = true;
				PdfType1Font pdfFont = DefaultEncodedFont;
				// List of the encoding's characters that the cached segments point into.
				ArrayList<char> charactersArray = new ArrayList<char>(defaultEncoding.Characters);
				for (int index = 0; index < charactersArray.Count; index++)
				{
					char ch = charactersArray[index];
					if (ch != '\uFFFD' && cache.ContainsKey(ch) == false)
					{
						byte characterCode = (byte)defaultEncoding.GetByte(ch);
						int width = deviceFontWidths[ch];
						defaultFontWidths.Add(characterCode, width);
						ArrayListSegment<char> chars = new ArrayListSegment<char>(charactersArray, index, 1);
						if (isSymbolic)
							defaultToUnicode.Add(characterCode, chars, toUnicodeBuffer);
						cache.Add(ch, new PdfBasicFontCharacterCodeAndWidth(pdfFont, default, characterCode, width, chars));
					}
				}
				AcceptChanges();
			}
			return defaultEncodedFont;
		}

		/// <summary>
		/// Writes data only when new characters were cached since the last call, and per font only
		/// when its width table grew. After 3 default and 2 custom characters, a fourth default one
		/// saves the default font's widths and ToUnicode but leaves the custom font alone.
		/// </summary>
		public override void AcceptChanges()
		{
			if (cache.Count > lastCacheCount)
			{
				if (defaultEncodedFont != null)
				{
					if (defaultFontWidths.Count > lastDefaultFontWidthsCount)
					{
						defaultEncodedFont.SaveWidths();
						if (defaultToUnicode != null)
							defaultEncodedFont.SaveToUnicode();
						lastDefaultFontWidthsCount = defaultFontWidths.Count;
					}
				}
				if (customEncodedFont != null)
				{
					if (customFontWidths.Count > lastCustomFontWidthsCount)
					{
						customEncodedFont.SaveWidths();
						customEncodedFont.SaveEncoding(customEncoding);
						customEncodedFont.SaveToUnicode();
						lastCustomFontWidthsCount = customFontWidths.Count;
					}
				}
				lastCacheCount = cache.Count;
			}
		}
	}

	/// <summary>
	/// Emits positioned text elements into a content element collection. It keeps per-run state
	/// (pen origin, font, vertical offset, simulation flags) shared between the glyph loop and
	/// AddTextElement. Formats are produced by writing into this provider's own state.
	/// </summary>
	internal sealed class PdfTextContentBuilder : PdfContentFormatDataProvider
	{
		/// <summary>
		/// Shear term of the text matrix for simulated oblique: each unit of height moves x by this
		/// amount.
		/// </summary>
		static readonly internal double obliqueSimulationComponentConstant = Math.Tan(0.3490658503988659);
		readonly PdfBasicFontFaceCollection fontFaces;
		readonly PdfContentStringBuilder value;
		readonly Dictionary<PdfContentFormatKey, PdfContentFormatData> contentFormats = new Dictionary<PdfContentFormatKey, PdfContentFormatData>();
		ArrayListSegment<int> advances;
		bool isLeftToRight;
		bool isBoldSimulated; // fake bold
		bool isObliqueSimulated; // fake oblique
		Color color;
		double size;
		double factor;
		/// <summary>
		/// Pen position in PDF space; moves by each flushed element's advance, rightward or
		/// leftward depending on direction.
		/// </summary>
		double originX;
		double originY;
		PdfBasicFontFace fontFace;
		PdfBasicFont font;
		/// <summary>
		/// Vertical glyph offset shared by the glyphs pending in value.
		/// </summary>
		int offsetY;
		/// <summary>
		/// Index of the first glyph not yet flushed.
		/// </summary>
		int glyphIndex;

		internal PdfTextContentBuilder(PdfContent content)
			: base(content.document, null)
		{
			fontFaces = new PdfBasicFontFaceCollection(document.FontFaces);
			value = new PdfContentStringBuilder(content.stringBuffer);
		}

		/// <summary>
		/// Places lines top to bottom; each line returns the top-left origin for the next, lowered
		/// by its height.
		/// </summary>
		internal void Append(PdfFormattedText formattedText, PdfPoint topLeftOrigin, PdfContentElementCollection collection, PdfContentElement previousElement)
		{
			Point origin = new Point(topLeftOrigin.X, topLeftOrigin.Y);
			PdfFormattedText.LineCollection lines = formattedText.Lines;
			for (int index = 0; index < lines.Count; index++)
			{
				TextLine line = lines[index];
				origin = Append(line, origin, collection, ref previousElement);
			}
		}

		/// <summary>
		/// Layout y grows downward and PDF y upward, so the baseline and element offsets are
		/// subtracted. A top of 700 and a baseline of 10 give a baseline y of 690, and an element
		/// at (20, 4) starts at (x+20, 686). Only glyph-run elements produce output.
		/// </summary>
		internal Point Append(TextLine line, Point topLeftOrigin, PdfContentElementCollection collection, ref PdfContentElement previousElement)
		{
			Point origin = new Point(topLeftOrigin.X, topLeftOrigin.Y - line.Baseline);
			for (int index = 0; index < line.ElementCount; index++)
			{
				TextLineElement element = line[index];
				Point elementOrigin = element.BaselineOrigin;
				elementOrigin = new Point(origin.X + elementOrigin.X, origin.Y - elementOrigin.Y);
				if (element.ElementType == TextLineElementType.GlyphRun)
					Append(element.Glyphs, elementOrigin, collection, ref previousElement);
			}
			return new Point(topLeftOrigin.X, topLeftOrigin.Y - line.Height);
		}

		internal void AcceptFontFaceChanges()
		{
			fontFaces.AcceptChanges();
		}

		/// <summary>
		/// Walks the run cluster by cluster. A cluster of several glyphs, or glyph index 0 from a
		/// non-standard face, is complex: pending text is flushed, a Span is opened with the
		/// cluster's characters, and the glyphs are looked up with empty chars. A change of font or
		/// vertical offset flushes the glyphs before i, so each element has one font and one
		/// baseline.
		/// </summary>
		void Append(GlyphRun glyphRun, Point origin, PdfContentElementCollection collection, ref PdfContentElement previousElement)
		{
			BeginTextContent(glyphRun, origin);
			bool isNonStandard = fontFace.IsNonStandard;
			ArrayListSegment<int> indices = glyphRun.Indices;
			ArrayListSegment<char> characters = glyphRun.Characters;
			ArrayListSegment<int> advances = glyphRun.Advances;
			ArrayListSegment<GlyphOffset> offsets = glyphRun.Offsets;
			int charIndex = 0;
			int i = 0;
			foreach (GlyphRunSize glyphRunSize in glyphRun.ClusterSizes)
			{
				ArrayListSegment<char> clusterChars = characters.Slice(charIndex, glyphRunSize.CharCount);
				bool isComplex = glyphRunSize.GlyphCount > 1 || (isNonStandard && indices[i] == 0);
				if (isComplex)
				{
					AddTextElement(font, offsetY, i, collection, ref previousElement);
					BeginReplacementTextMark(clusterChars, i, collection, ref previousElement);
					clusterChars = default(ArrayListSegment<char>);
				}
				for (int count = i + glyphRunSize.GlyphCount; i < count; i++)
				{
					GlyphOffset offset = offsets[i];
					PdfBasicFont nextFont = fontFace.GetFontCharacterCodeAndWidth(indices[i], clusterChars, out byte? characterCodeHigh, out byte characterCode, out int width, out bool addReplacementText);
					if (nextFont != font || offset.Y != offsetY || addReplacementText)
					{
						AddTextElement(nextFont, offset.Y, i, collection, ref previousElement);
					}
					if (addReplacementText)
					{
						BeginReplacementTextMark(clusterChars, i, collection, ref previousElement);
					}
					// Corrections bracket each glyph. -offset.X before it shifts the glyph, and
					// width - advance + offset.X after it cancels that shift and adjusts the font
					// width to the layout advance. Width 600, advance 550 and offset 0 leave 50
					// before the next glyph.
					value.AppendDisplacement(-offset.X);
					value.Append(characterCodeHigh, characterCode);
					value.AppendDisplacement(width - advances[i] + offset.X);
					if (addReplacementText)
					{
						// The span for a single glyph closes right after it, flushing that glyph
						// alone up to i + 1.
						EndReplacementTextMark(i + 1, collection, ref previousElement);
					}
				}
				if (isComplex)
				{
					EndReplacementTextMark(i, collection, ref previousElement);
				}
				charIndex += glyphRunSize.CharCount;
			}
			// Flushes whatever remains after the last cluster.
			AddTextElement(font, offsetY, i, collection, ref previousElement);
		}

		/// <summary>
		/// Opens a Span mark after previousElement, carrying the characters as replacement text.
		/// </summary>
		void BeginReplacementTextMark(ArrayListSegment<char> chars, int glyphIndex, PdfContentElementCollection collection, ref PdfContentElement previousElement)
		{
			PdfContentMarkProperties properties = PdfContentMarkProperties.Create(false);
			properties.ReplacementText = ArrayListSegment<char>.ToString(chars);
			PdfContentMark mark = AddMark(collection, PdfContentMarkType.Start, ref previousElement);
			mark.tag = new PdfContentMarkTag(PdfContentMarkTagRole.Span);
			mark.properties = properties;
		}

		/// <summary>
		/// Flushes text up to glyphIndex first, so the span's glyphs lie inside the mark, then
		/// closes the mark.
		/// </summary>
		void EndReplacementTextMark(int glyphIndex, PdfContentElementCollection collection, ref PdfContentElement previousElement)
		{
			AddTextElement(font, offsetY, glyphIndex, collection, ref previousElement);
			AddMark(collection, PdfContentMarkType.End, ref previousElement);
		}

		/// <summary>
		/// Inserts after previousElement when there is one, otherwise into the collection directly.
		/// It then advances previousElement, so later items follow in order.
		/// </summary>
		static PdfContentMark AddMark(PdfContentElementCollection collection, PdfContentMarkType markType, ref PdfContentElement previousElement)
		{
			PdfContentMark mark = (previousElement != null) ? collection.AddMarkAfter(previousElement, markType) : collection.AddMark(markType);
			previousElement = mark;
			return mark;
		}

		/// <summary>
		/// Loads per-run state. factor turns glyph units into PDF units: unitFactor 1 and size 12
		/// give 0.012, so an advance of 500 moves 6. Bold and oblique simulation come from the
		/// typeface only when there is no device font. font starts null, so the first
		/// AddTextElement, with nothing pending, only records the first glyph's font.
		/// </summary>
		void BeginTextContent(GlyphRun glyphRun, Point origin)
		{
			advances = glyphRun.Advances;
			GlyphRunProperties properties = glyphRun.Properties;
			isLeftToRight = properties.FlowDirection == FlowDirection.LeftToRight;
			color = properties.Color;
			GlyphRunFont glyphRunFont = properties.Font;
			GlyphRunFontFace glyphRunFontFace = glyphRunFont.Face;
			fontFace = fontFaces.Get(glyphRunFontFace.DeviceFont, glyphRunFontFace.Typeface);
			size = glyphRunFont.Size;
			double unitFactor = fontFace.UnitFactor;
			factor = unitFactor / 1000.0 * size;
			value.SetUnitFactor(unitFactor);
			if (glyphRunFontFace.DeviceFont == null)
			{
				CanonicalGlyphTypeface glyphTypeface = glyphRunFontFace.Typeface;
				isBoldSimulated = glyphTypeface.IsBoldSimulated;
				isObliqueSimulated = glyphTypeface.IsObliqueSimulated;
			}
			else
			{
				isBoldSimulated = false;
				isObliqueSimulated = false;
			}
			originX = origin.X;
			originY = origin.Y;
			font = null;
			offsetY = 0;
			glyphIndex = 0;
		}

		/// <summary>
		/// Flushes glyphs from glyphIndex up to nextGlyphIndex as one element. It then records
		/// nextFont, its offset and its index as the state for the following glyphs; with nothing
		/// pending, only the state changes. The element uses the current font, the one its glyphs
		/// were encoded for.
		/// </summary>
		void AddTextElement(PdfBasicFont nextFont, int nextOffsetY, int nextGlyphIndex, PdfContentElementCollection collection, ref PdfContentElement previousElement)
		{
			int count = nextGlyphIndex - glyphIndex;
			if (count > 0)
			{
				bool reverse = false;
				PdfEncodedContentString contentString;
				double advance = GetAdvance(nextGlyphIndex);
				double x;
				double y = originY + (offsetY * factor);
				if (isLeftToRight)
				{
					contentString = value.EndContentString(false, out int offsetX);
					x = originX + (offsetX * factor);
					originX += advance;
				}
				else
				{
					// Right-to-left: a string of several glyphs is reversed and set with its left
					// edge at originX - advance, and the pen moves left. A single glyph needs no
					// reversal.
					contentString = value.EndContentString(reverse = (count > 1), out int offsetX);
					x = originX - (offsetX * factor) - advance;
					originX -= advance;
				}
				// Simulated bold shifts the element by 0.01 of the size, half the stroke width set
				// by SetFormat.
				if (isBoldSimulated)
				{
					double distance = 0.01 * size;
					x += distance;
					y += distance;
				}
				// Reversed text is bracketed by a ReversedChars mark.
				if (reverse)
				{
					PdfContentMark mark = AddMark(collection, PdfContentMarkType.Start, ref previousElement);
					mark.tag = new PdfContentMarkTag(PdfContentMarkTagRole.ReversedChars);
				}
				PdfContentFormatData contentFormat = GetContentFormat(new PdfContentFormatKey(font, size, color, isBoldSimulated));
				PdfTextContent content = (previousElement != null) ? collection.AddTextAfter(previousElement, contentString, contentFormat) : collection.AddText(contentString, contentFormat);
				// Matrix [1 0 c 1 x y]; c is nonzero only with simulated oblique, which slants the
				// glyphs.
				content.textTransform = new PdfMatrix(1.0, 0.0, isObliqueSimulated ? obliqueSimulationComponentConstant : 0.0, 1.0, x, y);
				previousElement = content;
				if (reverse)
				{
					AddMark(collection, PdfContentMarkType.End, ref previousElement);
				}
			}
			// The string form for the next element follows nextFont; a null font counts as simple.
			value.SetStringForm((nextFont == null || nextFont.IsSimple) ? PdfStringForm.SimpleFont : PdfStringForm.CompositeFont);
			font = nextFont;
			offsetY = nextOffsetY;
			glyphIndex = nextGlyphIndex;
		}

		/// <summary>
		/// Sums the layout advances of the pending glyphs: 500 and 250 with factor 0.012 give 9.
		/// </summary>
		double GetAdvance(int nextGlyphIndex)
		{
			int unconvertedAdvance = 0;
			for (int index = glyphIndex; index < nextGlyphIndex; index++)
			{
				unconvertedAdvance += advances[index];
			}
			return unconvertedAdvance * factor;
		}

		/// <summary>
		/// On a miss, SetFormat first writes the key's state into this provider, and only then is
		/// FormatData read and cached.
		/// </summary>
		PdfContentFormatData GetContentFormat(PdfContentFormatKey key)
		{
			if (contentFormats.TryGetValue(key, out PdfContentFormatData contentFormat) == false)
			{
				key.SetFormat(this);
				contentFormats.Add(key, contentFormat = FormatData);
			}
			return contentFormat;
		}
	}
}
