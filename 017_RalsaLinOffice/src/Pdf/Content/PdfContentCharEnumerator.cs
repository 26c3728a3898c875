/*
 * Walks the glyphs of a text-showing operand, which is either one string or an array mixing
 * strings with numeric adjustments, decoding one character code at a time. A simple font reads one
 * byte per code, while a composite font lets its encoding CMap decide the code length and the CID.
 * For each code it can add the glyph's width or height and count characters and single-byte 32
 * codes, and it can append the glyph's Unicode text to a pooled StringBuilder. Displacement and
 * Unicode report these running totals, and Dispose returns the builder to its cache.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Pdf.Content.Text;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Text;

namespace RalsaLin.Office.Pdf.Content
{
  internal struct PdfContentCharEnumerator : IEnumerator<PdfContentChar>
  {
    /// <summary>
    /// Per-thread two-byte scratch buffer that holds a CID as big-endian bytes for the
    /// encoding-to-Unicode lookup, so that lookup allocates nothing per glyph.
    /// </summary>
    [ThreadStatic]
    private static ByteArraySegment cidCode;

    /// <summary>
    /// A ThreadStatic initializer would run on one thread only, so each thread creates its buffer
    /// lazily on first access and detects an unset field by its null Array.
    /// </summary>
    private static ByteArraySegment CidCode => cidCode.Array != null ? cidCode : (cidCode = new ByteArraySegment(new byte[2]));

    private readonly PdfArray array;

    private readonly PdfTextFormatData textFormat;

    private readonly PdfSimpleFont simpleFont;

    private readonly PdfType0Font compositeFont;

    private readonly PdfCIDFont descendantFont;

    private readonly bool isZapfDingbatsFont;

    /// <summary>
    /// True only for a composite font in vertical writing mode, in which case each displacement is
    /// a glyph height and horizontal scaling is not applied.
    /// </summary>
    internal readonly bool IsVertical;

    private readonly PdfEncodingCMap encodingCMap;

    private readonly PdfToUnicodeCMap encodingToUnicodeCMap;

    private readonly PdfToUnicodeCMap toUnicodeCMap;

    private readonly bool calculateDisplacements,
                          calculateUnicode;

    /// <summary>
    /// codes holds the bytes of the current string, and codesArrayOffset is the absolute index of
    /// the next unread byte, running from codes.Offset up to codes.NextOffset.
    /// </summary>
    private ByteArraySegment codes;

    private int arrayIndex,
                codesArrayOffset,
                charCount,
                spaceCharCount;

    /// <summary>
    /// Each flag starts equal to its calculate switch and is cleared when a glyph falls back,
    /// either to a missing width or to U+FFFD; both are cleared when there is no font.
    /// </summary>
    internal bool DisplacementDefined,
                  UnicodeDefined;

    /// <summary>
    /// Kept in thousandths of text space: glyph widths or heights minus the array numbers.
    /// Displacement scales it by size times 0.001.
    /// </summary>
    private double displacementAndPositionAdjustmentSum;

    private System.Text.StringBuilder unicodeBuilder;

    internal PdfContentChar Current;

    internal PdfContentCharEnumerator(PdfBasicObject stringOrArray, PdfTextFormatData textFormat, bool calculateDisplacements, bool calculateUnicode)
    {
      this.textFormat = textFormat;

      var font = textFormat.Font;
      if (font != null)
      {
        if (font.IsSimple)
        {
          this.simpleFont = (PdfSimpleFont)font;
          this.compositeFont = null;
          this.descendantFont = null;
          this.isZapfDingbatsFont = calculateUnicode && !(simpleFont is PdfType3Font) && simpleFont.BaseFont.Standard == PdfStandardFontName.ZapfDingbats;
          this.IsVertical = false;
          this.encodingCMap = null;
          this.encodingToUnicodeCMap = null;
        }
        else
        {
          this.simpleFont = null;
          this.compositeFont = (PdfType0Font)font;
          this.descendantFont = compositeFont.DescendantFont;
          this.isZapfDingbatsFont = false;
          this.IsVertical = compositeFont.IsVerticalWritingMode;
          this.encodingCMap = compositeFont.Encoding;
          this.encodingToUnicodeCMap = calculateUnicode ? compositeFont.EncodingToUnicode : null;
        }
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
      DisplacementDefined = calculateDisplacements;
      displacementAndPositionAdjustmentSum = 0;
      charCount = spaceCharCount = default;
      UnicodeDefined = calculateUnicode;
      // Taken from StringBuilderCache only when Unicode is wanted; Dispose gives it back.
      unicodeBuilder = calculateUnicode ? StringBuilderCache.Acquire(16) : null;
      Current = default;
      // arrayIndex has to be zero before MoveNextCodes runs just below.
      arrayIndex = default;
      if (stringOrArray.ObjectType == PdfBasicObjectType.String)
      {
        array = null;
        codes = ((PdfString)stringOrArray).Value;
        codesArrayOffset = codes.Offset;
      }
      else
      {
        array = (PdfArray)stringOrArray;
        codes = default;
        codesArrayOffset = default;
        MoveNextCodes();
        // Numbers ahead of the first string are subtracted, so [-250 (A)] starts the sum at +250
        // before the width of A is added.
        displacementAndPositionAdjustmentSum -= Current.PositionAdjustment;
      }
    }

    /// <summary>
    /// Trace [-250 (AB)] with widths of 500 at size 10: the sum is 250+500+500=1250, giving 12.5
    /// plus 2×CharacterSpacing plus WordSpacing per code 32, all times HorizontalScaling. Vertical
    /// text leaves out the scaling, and a NaN size gives NaN.
    /// </summary>
    public double Displacement
    {
      get
      {
        var s = textFormat.Size;
        if (double.IsNaN(s)) return double.NaN;
        if (IsVertical)
        {
          return displacementAndPositionAdjustmentSum * s * 0.001
                 + charCount * textFormat.CharacterSpacing
                 + spaceCharCount * textFormat.WordSpacing;
        }
        return (displacementAndPositionAdjustmentSum * s * 0.001
                + charCount * textFormat.CharacterSpacing
                + spaceCharCount * textFormat.WordSpacing)
               * textFormat.HorizontalScaling;
      }
    }

    public string Unicode => calculateUnicode ? unicodeBuilder.ToString() : null;

    /// <summary>
    /// Each glyph appends its text at the end of the builder, so the current glyph's text is the
    /// last UnicodeLength characters.
    /// </summary>
    public string CurrentUnicode => calculateUnicode ? unicodeBuilder.ToString(unicodeBuilder.Length - Current.UnicodeLength, Current.UnicodeLength) : null;

    /// <summary>
    /// Tests only the first character of the current glyph's text.
    /// </summary>
    public bool CurrentUnicodeStartsWithSpace => calculateUnicode && Current.UnicodeLength > 0 && PdfLogicalOrderTextExtractor.IsSpace(unicodeBuilder[unicodeBuilder.Length - Current.UnicodeLength]);

    /// <summary>
    /// Moves to the next non-empty string in the array and sums every number met on the way into
    /// PositionAdjustment. If no string remains, codes is left empty.
    /// </summary>
    private void MoveNextCodes()
    {
      codes = default;
      codesArrayOffset = 0;
      Current.PositionAdjustment = 0;
      while (arrayIndex < array.Count)
      {
        // Any element that is not a string is read as a PdfNumber.
        var value = array[arrayIndex++];
        if (value.ObjectType == PdfBasicObjectType.String)
        {
          codes = ((PdfString)value).Value;
          codesArrayOffset = codes.Offset;
          // An empty string is passed over, so the numbers around it add up.
          if (codesArrayOffset < codes.NextOffset) return;
        }
        else Current.PositionAdjustment += ((PdfNumber)value).Value;
      }
    }

    /// <summary>
    /// Decodes one code at codesArrayOffset and advances past it. It returns false only when there
    /// is no font, and in that case it consumes nothing.
    /// </summary>
    private bool MoveNextCode()
    {
      // Only the first glyph of a string keeps the numbers that came before it; later glyphs in
      // the same string report zero.
      if (codesArrayOffset != codes.Offset) Current.PositionAdjustment = 0;
      if (simpleFont != null)
      {
        // In a simple font one byte is one code, and that byte serves as the Id and as the index
        // into Widths.
        Current.Code = new ByteArraySegment(codesArrayOffset, codesArrayOffset + 1, codes.Array);
        var code = Current.Code[0];
        Current.Id = code;
        Current.Status = PdfContentCharStatus.Defined;
        ++codesArrayOffset;
        if (calculateDisplacements)
        {
          // If the widths are absent or give NaN, DisplacementDefined is cleared and the width
          // falls back to the descriptor's MissingWidth, or to 0.
          Current.Displacement = simpleFont.Widths?[code] ?? double.NaN;
          if (double.IsNaN(Current.Displacement))
          {
            DisplacementDefined = false;
            Current.Displacement = simpleFont.FontDescriptor?.MissingWidth ?? default(double);
          }
          displacementAndPositionAdjustmentSum += Current.Displacement;
          ++charCount;
          // Word spacing counts only the byte 32.
          if (Current.Code[0] == 32) ++spaceCharCount;
        }
        if (calculateUnicode)
        {
          Current.UnicodeLength = 0;
          // ToUnicode takes priority: a value of several bytes is decoded as UTF-16BE, and a
          // single byte is appended directly as one char.
          if (toUnicodeCMap != null && toUnicodeCMap.TryGet(ref Current.Code, out var unicodeBytes))
          {
            if (unicodeBytes.Count > 1)
            {
              Current.UnicodeLength = UTF16BEEncoding.Append(unicodeBuilder, unicodeBytes);
            }
            else
            {
              unicodeBuilder.Append((char)unicodeBytes[0]);
              Current.UnicodeLength = 1;
            }
          }
          else
          {
            // Otherwise the font's own encoding is used and its result goes through the Adobe
            // glyph list; the growth of the builder gives the number of characters added.
            var unicodeResult = simpleFont.Decode(code);
            if (unicodeResult.Array != null)
            {
              var unicodeBuilderLength = unicodeBuilder.Length;
              AdobeGlyphList.ToString(unicodeResult, isZapfDingbatsFont, unicodeBuilder);
              Current.UnicodeLength = unicodeBuilder.Length - unicodeBuilderLength;
            }
          }
          // A glyph with no text gets U+FFFD, so UnicodeLength is at least 1 whenever Unicode is
          // calculated, which CurrentUnicode relies on.
          if (Current.UnicodeLength == 0)
          {
            UnicodeDefined = false;
            unicodeBuilder.Append('\uFFFD');
            Current.UnicodeLength = 1;
          }
        }
        return true;
      }
      if (compositeFont != null)
      {
        // Covers everything from the current byte to the end of the string, and the encoding CMap
        // measures the next code's length from it.
        var remainder = new ByteArraySegment(codesArrayOffset, codes.NextOffset, codes.Array);
        var codeLength = encodingCMap.GetCodeLength(ref remainder);
        if (codeLength > 0)
        {
          Current.Code = new ByteArraySegment(remainder.Offset, remainder.Offset + codeLength, remainder.Array);
          if (encodingCMap.TryGet(ref Current.Code, out Current.Id))
          {
            Current.Status = PdfContentCharStatus.Defined;
          }
          else
          {
            // If the code is not in the CMap, the notdef mapping supplies the CID, or 0 if that
            // fails too.
            if (!encodingCMap.TryGetNotDef(ref Current.Code, out Current.Id)) Current.Id = 0;
            Current.Status = PdfContentCharStatus.Undefined;
          }
          codesArrayOffset += codeLength;
        }
        else
        {
          // When the length is not positive, one byte is taken as an Invalid code so that
          // enumeration still advances.
          Current.Code = new ByteArraySegment(remainder.Offset, remainder.Offset + 1, remainder.Array);
          Current.Id = 0;
          Current.Status = PdfContentCharStatus.Invalid;
          ++codesArrayOffset;
        }
        if (calculateDisplacements)
        {
          if (IsVertical)
          {
            // For vertical text the displacement is the glyph height, and the origin offset is
            // kept as PositionVector.
            var heightAndOriginOffset = descendantFont.GetHeight(Current.Id);
            Current.Displacement = heightAndOriginOffset.Height;
            Current.PositionVector = heightAndOriginOffset.OriginOffset;
          }
          else
          {
            Current.Displacement = descendantFont.GetWidth(Current.Id);
          }
          displacementAndPositionAdjustmentSum += Current.Displacement;
          ++charCount;
          // Word spacing counts only a one-byte code 32.
          if (codeLength == 1 && Current.Code[0] == 32) ++spaceCharCount;
        }
        if (calculateUnicode)
        {
          Current.UnicodeLength = 0;
          if (TryGetCompositeFontUnicodeBytes(toUnicodeCMap, ref Current.Code, out var unicodeBytes))
          {
            Current.UnicodeLength = UTF16BEEncoding.Append(unicodeBuilder, unicodeBytes);
          }
          else if (encodingToUnicodeCMap != null)
          {
            // The CID is written big-endian, so CID 0x0123 becomes the bytes 0x01, 0x23 before the
            // lookup.
            var cidCode = CidCode;
            cidCode.Array[0] = (byte)(Current.Id >> 8);
            cidCode.Array[1] = (byte)(Current.Id & 0xFF);
            if (encodingToUnicodeCMap.TryGet(ref cidCode, out unicodeBytes))
            {
              Current.UnicodeLength = UTF16BEEncoding.Append(unicodeBuilder, unicodeBytes);
            }
          }
          if (Current.UnicodeLength == 0)
          {
            UnicodeDefined = false;
            unicodeBuilder.Append('\uFFFD');
            Current.UnicodeLength = 1;
          }
        }
        return true;
      }
      // Without a font no glyph is produced, and both totals are marked undefined.
      return DisplacementDefined = UnicodeDefined = false;
    }

    /// <summary>
    /// When a two-byte code with a zero high byte is not found, the lookup is retried with the low
    /// byte alone, so &lt;0041&gt; is retried as &lt;41&gt;.
    /// </summary>
    private static bool TryGetCompositeFontUnicodeBytes(PdfToUnicodeCMap toUnicodeCMap, ref ByteArraySegment code, out ByteArraySegment value)
    {
      if (toUnicodeCMap != null)
      {
        if (toUnicodeCMap.TryGet(ref code, out value)) return true;
        if (code.Count == 2 && code[0] == 0)
        {
          var shrunkCode = code.GetRange(1, 1);
          if (toUnicodeCMap.TryGet(ref shrunkCode, out value)) return true;
        }
      }
      value = default;
      return false;
    }

    /// <summary>
    /// Continues in the current string first. After that it steps through the array, subtracting
    /// each run of numbers, and returns false once no string with bytes remains; a lone string has
    /// no array to step through.
    /// </summary>
    public bool MoveNext()
    {
      if (codesArrayOffset < codes.NextOffset) return MoveNextCode();
      while (array != null && arrayIndex < array.Count)
      {
        MoveNextCodes();
        displacementAndPositionAdjustmentSum -= Current.PositionAdjustment;
        // The array may end with numbers only, and then enumeration stops without producing a
        // glyph; an empty string is skipped.
        if (codesArrayOffset < codes.NextOffset) return MoveNextCode();
      }
      return false;
    }

    /// <summary>
    /// Clears only the totals that are being calculated, then rewinds. For an array it reapplies
    /// the leading numbers exactly as the constructor does.
    /// </summary>
    public void Reset()
    {
      if (calculateDisplacements)
      {
        DisplacementDefined = true;
        displacementAndPositionAdjustmentSum = 0;
        charCount = spaceCharCount = default;
      }
      if (calculateUnicode)
      {
        UnicodeDefined = true;
        unicodeBuilder.Length = 0;
      }
      Current = default;
      if (array != null)
      {
        arrayIndex = 0;
        MoveNextCodes();
        displacementAndPositionAdjustmentSum -= Current.PositionAdjustment;
      }
      else
      {
        codesArrayOffset = codes.Offset;
      }
    }

    /// <summary>
    /// After this the builder is null, so Unicode, CurrentUnicode and AppendCurrentUnicode must not
    /// be called.
    /// </summary>
    public void Dispose()
    {
      if (calculateUnicode && unicodeBuilder != null)
      {
        StringBuilderCache.Release(unicodeBuilder);
        unicodeBuilder = null;
      }
    }

    /// <summary>
    /// Copies the current glyph's characters without creating a string, and needs calculateUnicode
    /// because the builder is otherwise null.
    /// </summary>
    internal void AppendCurrentUnicode(System.Text.StringBuilder sb)
    {
      for (var i = unicodeBuilder.Length - Current.UnicodeLength; i < unicodeBuilder.Length; i++)
      {
        sb.Append(unicodeBuilder[i]);
      }
    }

    PdfContentChar IEnumerator<PdfContentChar>.Current => Current;

    object IEnumerator.Current => Current;
  }
}
