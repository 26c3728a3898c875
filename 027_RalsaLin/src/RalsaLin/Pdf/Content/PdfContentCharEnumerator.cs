/*
 * Walks the character codes of a PDF text string, or of an array that mixes strings with numeric
 * adjustments, decoding one character per step with the current font. A simple font takes one byte
 * per code. A composite font lets its encoding CMap decide the code length and map each code to a
 * CID. With no font, enumeration stops at once. While stepping, it can add glyph widths and
 * adjustments into a running displacement and append each character's Unicode text to a pooled
 * builder, so Displacement and Unicode cover every character passed so far; Dispose returns the
 * builder to its cache.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Text;
using RalsaLin.Binary;
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf.Content
{
	struct PdfContentCharEnumerator : IEnumerator<PdfContentChar>
	{
		/// <summary>
		/// Per-thread two-byte scratch buffer used to look up a CID in the encoding's Unicode map.
		/// A thread-static field gets no initializer on other threads, so the getter allocates the
		/// buffer on first use in each thread.
		/// </summary>
		[ThreadStatic]
		static ByteArraySegment cidCode;
		static ByteArraySegment CidCode
		{
			get
			{
				if (cidCode.Array == null)
				{
					return cidCode = new ByteArraySegment(new byte[2]);
				}
				return cidCode;
			}
		}

		/// <summary>
		/// Set only for array input; null means the input was a single string.
		/// </summary>
		readonly PdfArray array;
		readonly PdfTextFormatData textFormat;
		readonly PdfSimpleFont simpleFont;
		readonly PdfType0Font compositeFont;
		readonly PdfCIDFont descendantFont;
		readonly bool isZapfDingbatsFont;
		internal readonly bool IsVertical;
		readonly PdfEncodingCMap encodingCMap;
		readonly PdfToUnicodeCMap encodingToUnicodeCMap;
		readonly PdfToUnicodeCMap toUnicodeCMap;
		readonly bool calculateDisplacements;
		readonly bool calculateUnicode;

		/// <summary>
		/// codes holds the string being read, and codesArrayOffset is the position of the next code
		/// in its byte array, compared against the segment's Offset and NextOffset.
		/// </summary>
		ByteArraySegment codes;
		int arrayIndex;
		int codesArrayOffset;
		/// <summary>
		/// Counts of characters and of single-byte space codes, kept only when displacements are
		/// calculated; Displacement multiplies them by character and word spacing.
		/// </summary>
		int charCount;
		int spaceCharCount;
		/// <summary>
		/// These start true when their feature is on and turn false once any character lacks a
		/// width or a Unicode mapping, or when no font is present.
		/// </summary>
		internal bool DisplacementDefined;
		internal bool UnicodeDefined;
		/// <summary>
		/// Running sum of glyph widths or heights minus array adjustments, in glyph units that
		/// Displacement scales by size * 0.001.
		/// </summary>
		double displacementAndPositionAdjustmentSum;
		StringBuilder unicodeBuilder;
		internal PdfContentChar Current;

		internal PdfContentCharEnumerator(PdfBasicObject stringOrArray, PdfTextFormatData textFormat, bool calculateDisplacements, bool calculateUnicode)
		{
			this.textFormat = textFormat;
			var font = this.textFormat.Font;
			if (font != null)
			{
				if (font.IsSimple)
				{
					this.simpleFont = (PdfSimpleFont)font;
					this.compositeFont = null;
					this.descendantFont = null;
					// ZapfDingbats glyph names use their own Unicode table; the flag is set only
					// when Unicode is calculated and the font is not Type 3.
					this.isZapfDingbatsFont = calculateUnicode && !(this.simpleFont is PdfType3Font) && this.simpleFont.BaseFont.Standard == PdfStandardFontName.ZapfDingbats;
					this.IsVertical = false;
					this.encodingCMap = null;
					this.encodingToUnicodeCMap = null;
				}
				else
				{
					this.simpleFont = null;
					this.compositeFont = (PdfType0Font)font;
					this.descendantFont = this.compositeFont.DescendantFont;
					this.isZapfDingbatsFont = false;
					this.IsVertical = this.compositeFont.IsVerticalWritingMode;
					this.encodingCMap = this.compositeFont.Encoding;
					this.encodingToUnicodeCMap = calculateUnicode ? this.compositeFont.EncodingToUnicode : null;
				}
				// ToUnicode is read for either font kind, and MoveNextCode tries it before any
				// encoding-based mapping.
				this.toUnicodeCMap = calculateUnicode ? font.ToUnicode : null;
			}
			else
			{
				this.simpleFont = null;
				this.compositeFont = null;
				this.descendantFont = null;
				this.isZapfDingbatsFont = false;
				this.IsVertical = false;
				this.encodingCMap = null;
				this.encodingToUnicodeCMap = null;
				this.toUnicodeCMap = null;
			}
			this.calculateDisplacements = calculateDisplacements;
			this.calculateUnicode = calculateUnicode;

			this.DisplacementDefined = this.calculateDisplacements;
			this.displacementAndPositionAdjustmentSum = 0.0;
			this.charCount = this.spaceCharCount = 0;
			this.UnicodeDefined = this.calculateUnicode;
			// Taken from a shared cache; Dispose gives it back.
			this.unicodeBuilder = this.calculateUnicode ? StringBuilderCache.Acquire(16) : null;
			this.Current = default(PdfContentChar);

			this.arrayIndex = 0;
			if (stringOrArray.ObjectType == PdfBasicObjectType.String)
			{
				this.array = null;
				this.codes = ((PdfString)stringOrArray).Value;
				this.codesArrayOffset = this.codes.Offset;
			}
			else
			{
				this.array = (PdfArray)stringOrArray;
				this.codes = default(ByteArraySegment);
				this.codesArrayOffset = 0;
				// For an array, leading numbers collect into Current.PositionAdjustment and are
				// subtracted from the sum, so [-200 (A)] starts the sum at 200.
				this.MoveNextCodes();
				this.displacementAndPositionAdjustmentSum -= this.Current.PositionAdjustment;
			}
		}

		public double Displacement
		{
			get
			{
				// A NaN size means the size is unknown, so no displacement can be given. With a
				// sum of 1500, size 10, 3 characters, CharacterSpacing 0.5, one space and
				// WordSpacing 2, the result is 15 + 1.5 + 2 = 18.5. Horizontal text then
				// multiplies this by HorizontalScaling; vertical text is not scaled.
				double size = this.textFormat.Size;
				if (double.IsNaN(size))
					return double.NaN;

				if (this.IsVertical)
				{
					return this.displacementAndPositionAdjustmentSum * size * 0.001
							+ this.charCount * this.textFormat.CharacterSpacing
							+ this.spaceCharCount * this.textFormat.WordSpacing;
				}
				else
				{
					return (this.displacementAndPositionAdjustmentSum * size * 0.001
							+ this.charCount * this.textFormat.CharacterSpacing
							+ this.spaceCharCount * this.textFormat.WordSpacing)
							* this.textFormat.HorizontalScaling;
				}
			}
		}

		public string Unicode
		{
			get
			{
				if (!this.calculateUnicode)
					return null;

				// Text of every character decoded so far, with one replacement character standing
				// in for each unmapped one.
				return this.unicodeBuilder.ToString();
			}
		}

		public string CurrentUnicode
		{
			get
			{
				if (!this.calculateUnicode)
					return null;

				// Each step appends the current character's text to the end of the builder, so the
				// last UnicodeLength characters belong to it.
				return this.unicodeBuilder.ToString(this.unicodeBuilder.Length - this.Current.UnicodeLength, this.Current.UnicodeLength);
			}
		}

		public bool CurrentUnicodeStartsWithSpace
		{
			get
			{
				// Looks only at the first UTF-16 unit of the current character's text.
				return this.calculateUnicode && this.Current.UnicodeLength > 0
						&& PdfLogicalOrderTextExtractor.IsSpace(this.unicodeBuilder[this.unicodeBuilder.Length - this.Current.UnicodeLength]);
			}
		}

		private void MoveNextCodes()
		{
			// Clears the adjustment, then gathers consecutive numbers until it reaches a non-empty
			// string: [(A) -100 -50 (B)] gives B an adjustment of -150. If the array runs out,
			// codes stays at its default and no character follows.
			this.codes = default(ByteArraySegment);
			this.codesArrayOffset = 0;
			this.Current.PositionAdjustment = 0.0;
			while (this.arrayIndex < this.array.Count)
			{
				PdfBasicObject obj = this.array[this.arrayIndex++];
				if (obj.ObjectType == PdfBasicObjectType.String)
				{
					this.codes = ((PdfString)obj).Value;
					this.codesArrayOffset = this.codes.Offset;
					// An empty string is passed over, so the numbers around it add up.
					if (this.codesArrayOffset < this.codes.NextOffset)
						break;
				}
				else
				{
					this.Current.PositionAdjustment += ((PdfNumber)obj).Value;
				}
			}
		}

		private bool MoveNextCode()
		{
			// Only the first code of a string keeps the adjustment that came before it; later
			// codes in the same string get zero.
			if (this.codesArrayOffset != this.codes.Offset)
			{
				this.Current.PositionAdjustment = 0.0;
			}
			if (this.simpleFont != null)
			{
				// A simple font reads one byte per code and uses that byte itself as the glyph Id.
				this.Current.Code = new ByteArraySegment(this.codesArrayOffset, this.codesArrayOffset + 1, this.codes.Array);
				var code = this.Current.Code[0];
				this.Current.Id = code;
				this.Current.Status = PdfContentCharStatus.Defined;
				this.codesArrayOffset++;
				if (this.calculateDisplacements)
				{
					// Missing Widths, or a NaN entry, falls back to the descriptor's MissingWidth,
					// or to 0, and marks the total displacement as not exactly known.
					this.Current.Displacement = this.simpleFont.Widths?[code] ?? double.NaN;
					if (double.IsNaN(this.Current.Displacement))
					{
						this.DisplacementDefined = false;
						this.Current.Displacement = this.simpleFont.FontDescriptor?.MissingWidth ?? 0.0;
					}
					this.displacementAndPositionAdjustmentSum += this.Current.Displacement;
					++this.charCount;
					// Word spacing counts only the single byte 32.
					if (this.Current.Code[0] == (byte)' ')
						++this.spaceCharCount;
				}
				if (this.calculateUnicode)
				{
					this.Current.UnicodeLength = 0;
					ByteArraySegment value;
					if (this.toUnicodeCMap != null && this.toUnicodeCMap.TryGet(ref this.Current.Code, out value))
					{
						// A mapped value of two or more bytes is decoded as UTF-16BE; a one-byte
						// value is taken directly as the character.
						if (value.Count > 1)
						{
							this.Current.UnicodeLength = UTF16BEEncoding.Append(this.unicodeBuilder, value);
						}
						else
						{
							this.unicodeBuilder.Append((char)value[0]);
							this.Current.UnicodeLength = 1;
						}
					}
					else
					{
						// Without a ToUnicode entry, the font's encoding gives a glyph name, which
						// the glyph list turns into text.
						ByteArraySegment charName = this.simpleFont.Decode(code);
						if (charName.Array != null)
						{
							int length = this.unicodeBuilder.Length;
							AdobeGlyphList.ToString(charName, this.isZapfDingbatsFont, this.unicodeBuilder);
							this.Current.UnicodeLength = this.unicodeBuilder.Length - length;
						}
					}
					// An unmapped character still gets one replacement character, so
					// CurrentUnicode and AppendCurrentUnicode stay aligned.
					if (this.Current.UnicodeLength == 0)
					{
						this.UnicodeDefined = false;
						this.unicodeBuilder.Append(PdfTextContent.ReplacementCharacter);
						this.Current.UnicodeLength = 1;
					}
				}
				return true;
			}
			else if (this.compositeFont != null)
			{
				var remaining = new ByteArraySegment(this.codesArrayOffset, this.codes.NextOffset, this.codes.Array);
				// The encoding CMap decides how many bytes form the next code; zero means no code
				// range matches.
				int codeLength = this.encodingCMap.GetCodeLength(ref remaining);
				if (codeLength > 0)
				{
					this.Current.Code = new ByteArraySegment(remaining.Offset, remaining.Offset + codeLength, remaining.Array);
					// A code that matches a range but has no CID mapping gets the CMap's notdef
					// CID, or 0, and is marked Undefined.
					if (this.encodingCMap.TryGet(ref this.Current.Code, out this.Current.Id))
					{
						this.Current.Status = PdfContentCharStatus.Defined;
					}
					else
					{
						if (!this.encodingCMap.TryGetNotDef(ref this.Current.Code, out this.Current.Id))
							this.Current.Id = 0; //.notdef glyph
						this.Current.Status = PdfContentCharStatus.Undefined;
					}
					this.codesArrayOffset += codeLength;
				}
				else
				{
					// An unmatched byte is consumed on its own and marked Invalid, so the
					// enumeration always advances.
					this.Current.Code = new ByteArraySegment(remaining.Offset, remaining.Offset + 1, remaining.Array);
					this.Current.Id = 0; //.notdef glyph
					this.Current.Status = PdfContentCharStatus.Invalid;
					++this.codesArrayOffset;
				}
				if (this.calculateDisplacements)
				{
					if (this.IsVertical)
					{
						// Vertical text advances by the CID's height and keeps the height's origin
						// offset as the position vector.
						PdfCIDFontHeight height = this.descendantFont.GetHeight(this.Current.Id);
						this.Current.Displacement = height.Height;
						this.Current.PositionVector = height.OriginOffset;
					}
					else
					{
						this.Current.Displacement = this.descendantFont.GetWidth(this.Current.Id);
					}
					this.displacementAndPositionAdjustmentSum += this.Current.Displacement;
					++this.charCount;
					// Only a one-byte code 32 counts as a space, the same rule as for simple
					// fonts.
					if (codeLength == 1 && this.Current.Code[0] == (byte)' ')
						++this.spaceCharCount;
				}
				if (this.calculateUnicode)
				{
					this.Current.UnicodeLength = 0;
					ByteArraySegment value;
					if (TryGetCompositeFontUnicodeBytes(this.toUnicodeCMap, ref this.Current.Code, out value))
					{
						this.Current.UnicodeLength = UTF16BEEncoding.Append(this.unicodeBuilder, value);
					}
					else if (this.encodingToUnicodeCMap != null)
					{
						// The encoding's Unicode map is keyed by the CID as two big-endian bytes:
						// CID 300 becomes 0x01, 0x2C.
						var cidCode = CidCode;
						cidCode.Array[0] = (byte)(this.Current.Id >> 8);
						cidCode.Array[1] = (byte)(this.Current.Id & 0xFF);
						if (this.encodingToUnicodeCMap.TryGet(ref cidCode, out value))
						{
							this.Current.UnicodeLength = UTF16BEEncoding.Append(this.unicodeBuilder, value);
						}
					}
					if (this.Current.UnicodeLength == 0)
					{
						this.UnicodeDefined = false;
						this.unicodeBuilder.Append(PdfTextContent.ReplacementCharacter);
						this.Current.UnicodeLength = 1;
					}
				}
				return true;
			}
			else //not enough info
			{
				// With no font nothing can be decoded, so both results become undefined and
				// enumeration ends.
				this.DisplacementDefined = this.UnicodeDefined = false;
				return false;
			}
		}

		private static bool TryGetCompositeFontUnicodeBytes(PdfToUnicodeCMap toUnicodeCMap, ref ByteArraySegment code, out ByteArraySegment value)
		{
			// If the full code has no entry, a two-byte code that starts with zero is retried as
			// its second byte alone: 0x00 0x41 falls back to a lookup of 0x41.
			if (toUnicodeCMap != null)
			{
				if (toUnicodeCMap.TryGet(ref code, out value))
				{
					return true;
				}
				else if (code.Count == 2 && code[0] == 0)
				{
					var subCode = code.GetRange(1, 1);
					if (toUnicodeCMap.TryGet(ref subCode, out value))
					{
						return true;
					}
				}
			}
			value = default(ByteArraySegment);
			return false;
		}

		public bool MoveNext()
		{
			// Codes left in the current string are read first; after that, the array is searched
			// for the next non-empty string.
			if (this.codesArrayOffset < this.codes.NextOffset)
				return this.MoveNextCode();

			while (this.array != null && this.arrayIndex < this.array.Count)
			{
				this.MoveNextCodes();
				// Numbers met on the way are subtracted even when no string follows, so trailing
				// adjustments still count in Displacement.
				this.displacementAndPositionAdjustmentSum -= this.Current.PositionAdjustment;
				// An array ending with numbers yields false; an empty string is skipped.
				if (this.codesArrayOffset < this.codes.NextOffset)
					return this.MoveNextCode();
			}
			return false;
		}

		public void Reset()
		{
			// Counters are reset only for the features that were enabled. Position returns to the
			// first code; for arrays, the leading adjustments are collected and subtracted again.
			if (this.calculateDisplacements)
			{
				this.DisplacementDefined = true;
				this.displacementAndPositionAdjustmentSum = 0.0;
				this.charCount = this.spaceCharCount = 0;
			}
			if (this.calculateUnicode)
			{
				this.UnicodeDefined = true;
				this.unicodeBuilder.Length = 0;
			}
			this.Current = default(PdfContentChar);
			if (this.array == null)
			{
				this.codesArrayOffset = this.codes.Offset;
			}
			else
			{
				this.arrayIndex = 0;
				this.MoveNextCodes();
				this.displacementAndPositionAdjustmentSum -= this.Current.PositionAdjustment;
			}
		}

		public void Dispose()
		{
			// Nulling the builder after release stops a second Dispose on the same value from
			// releasing it again.
			if (this.calculateUnicode && this.unicodeBuilder != null)
			{
				StringBuilderCache.Release(this.unicodeBuilder);
				this.unicodeBuilder = null;
			}
		}

		PdfContentChar IEnumerator<PdfContentChar>.Current
		{
			get { return this.Current; }
		}

		object IEnumerator.Current
		{
			get { return this.Current; }
		}

		internal void AppendCurrentUnicode(StringBuilder sb)
		{
			// Copies the current character's text one char at a time, without building an
			// intermediate string.
			for (int i = this.unicodeBuilder.Length - this.Current.UnicodeLength; i < this.unicodeBuilder.Length; ++i)
			{
				sb.Append(this.unicodeBuilder[i]);
			}
		}
	}
}
