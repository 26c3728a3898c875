/*
 * Assigns one-byte character codes and widths to characters shown in a standard Type 1 font.
 * Characters that the default encoding covers go to a lazily created font using that encoding. All
 * other characters get codes in a second font with a custom encoding, whose ToUnicode map records
 * the original characters. Every result is cached per character, and a face built on a sealed face
 * first looks characters up through its chain of bases, adding new characters only to its own
 * fonts. AcceptChanges writes widths, encoding and ToUnicode data to the font dictionaries when
 * they have grown since the last call.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Drawing.Text.Formatting;

namespace RalsaLin.Office.Pdf.Content.Text.Formatting
{
  internal sealed class PdfStandardType1FontFace : PdfBasicFontFace
  {
    /// <summary>
    /// Sealed face this one extends; characters it already maps are reused from it and never added
    /// again here.
    /// </summary>
    private readonly PdfStandardType1FontFace @base;
    private readonly PdfSimpleFontEncoding defaultEncoding;
    /// <summary>
    /// Device widths in thousandths per character, the same dictionary object as the base face's.
    /// </summary>
    private readonly Dictionary<char, int> deviceFontWidths;
    /// <summary>
    /// Symbolic fonts also get a ToUnicode map for the default-encoded font; non-symbolic ones do
    /// not.
    /// </summary>
    private readonly bool isSymbolic;
    private PdfType1Font defaultEncodedFont;
    private PdfType1Font customEncodedFont;
    private PdfSimpleFontWidths defaultFontWidths;
    private PdfSimpleFontWidths customFontWidths;
    private PdfEmbeddedSimpleFontEncoding customEncoding;
    private PdfToUnicodeCMap defaultToUnicode;
    private PdfToUnicodeCMap customToUnicode;
    /// <summary>
    /// One byte buffer backs both ToUnicode maps. Whichever of the two fonts is created first
    /// creates it.
    /// </summary>
    private ByteArrayRefBuilder toUnicodeBuffer;
    /// <summary>
    /// Counts at the last AcceptChanges, used to skip saving when nothing was added.
    /// </summary>
    private int lastCacheCount;
    private int lastDefaultFontWidthsCount;
    private int lastCustomFontWidthsCount;
    private readonly Dictionary<char, PdfBasicFontCharacterCodeAndWidth> cache = new Dictionary<char, PdfBasicFontCharacterCodeAndWidth>();

    public PdfStandardType1FontFace(PdfStandardFontInfo fontInfo, Dictionary<char, int> deviceFontWidths)
      : base(PdfFontDescriptor.Create(fontInfo.FontDescriptor))
    {
      // The Standard encoding is swapped for StandardFormatting; any other encoding is used as
      // given.
      this.defaultEncoding = ReferenceEquals(fontInfo.Encoding, PdfSimpleFontEncodings.Standard) ? PdfSimpleFontEncodings.StandardFormatting : fontInfo.Encoding;
      this.deviceFontWidths = deviceFontWidths;
      this.isSymbolic = PdfFontDescriptorFlagsHelper.IsSymbolic(this.fontDescriptor.Flags);
    }

    /// <summary>
    /// Creates a face layered on a sealed one. It copies the descriptor and shares the encoding,
    /// widths and symbolic flag, but starts with an empty cache and no fonts of its own.
    /// </summary>
    public PdfStandardType1FontFace(PdfStandardType1FontFace @base)
      : base(PdfFontDescriptor.Create(@base.fontDescriptor))
    {
      this.@base = @base;
      this.defaultEncoding = @base.defaultEncoding;
      this.deviceFontWidths = @base.deviceFontWidths;
      this.isSymbolic = @base.isSymbolic;
    }

    private PdfType1Font DefaultEncodedFont
    {
      get
      {
        // Created on first use together with its widths object, so defaultFontWidths stays null
        // until then.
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

    private PdfType1Font CustomEncodedFont
    {
      get
      {
        if (customEncodedFont == null)
        {
          // The custom-encoded font always gets a ToUnicode map, unlike the default font, which
          // gets one only when symbolic.
          customEncoding = new PdfEmbeddedSimpleFontEncoding();
          customToUnicode = new PdfToUnicodeCMap(null, PdfToUnicodeCMaps.OneByteCodespaceRanges, new Dictionary<ByteArraySegment, ByteArraySegment>());
          if (toUnicodeBuffer == null)
            toUnicodeBuffer = new ByteArrayRefBuilder();

          customEncodedFont = new PdfType1Font(this, customToUnicode, customFontWidths = new PdfSimpleFontWidths(), fontDescriptor, customEncoding, null);
        }

        return customEncodedFont;
      }
    }

    public override bool IsNonStandard => false;

    public override double UnitFactor => 1d;

    /// <summary>
    /// Repeated calls do nothing. Each font created so far is made deep read-only, so later
    /// characters have to go to a derived face.
    /// </summary>
    public override void Seal()
    {
      if (IsSealed)
        return;

      base.Seal();
      defaultEncodedFont?.Dictionary.SetDeepReadOnly();
      customEncodedFont?.Dictionary.SetDeepReadOnly();
    }

    /// <summary>
    /// The whole base chain is searched before this face's cache, deepest base first.
    /// </summary>
    private bool TryGetFontCharacterCodeAndWidth(char ch, out PdfBasicFontCharacterCodeAndWidth fontCharacterCodeAndWidth)
    {
      if (@base != null && @base.TryGetFontCharacterCodeAndWidth(ch, out fontCharacterCodeAndWidth))
        return true;

      return cache.TryGetValue(ch, out fontCharacterCodeAndWidth);
    }

    /// <summary>
    /// Takes the first entry of DeviceFontFallbackChars that has a device width and points chars at
    /// that single entry, so the ToUnicode data records the fallback character. Width is 0 when no
    /// entry qualifies.
    /// </summary>
    private bool TryGetFallbackChar(ref ArrayListSegment<char> chars, out int width)
    {
      for (int i = 0; i < Drawing.Text.Formatting.DefaultTextFormatter.DeviceFontFallbackChars.Count; i++)
      {
        char ch = Drawing.Text.Formatting.DefaultTextFormatter.DeviceFontFallbackChars[i];
        if (deviceFontWidths.TryGetValue(ch, out width))
        {
          chars = new ArrayListSegment<char>(Drawing.Text.Formatting.DefaultTextFormatter.DeviceFontFallbackChars, i, 1);
          return true;
        }
      }

      width = 0;
      return false;
    }

    /// <summary>
    /// Only chars[0] decides the code; glyph is not read. A character missing from the device
    /// widths, when some listed fallback has a width, is encoded as the first such fallback with
    /// that width, yet cached under the original character.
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

      // Without a device width and without a fallback, newCh stays the original character and its
      // width is 0.
      char newCh = ch;
      if (!deviceFontWidths.TryGetValue(newCh, out width) && TryGetFallbackChar(ref chars, out width))
        newCh = chars[0];

      characterCodeHigh = null;
      PdfType1Font font;
      // A negative result means the default encoding has no byte for the character.
      int normalCharacterCode = defaultEncoding.GetByte(newCh);
      if (normalCharacterCode >= 0)
      {
        font = DefaultEncodedFont;
        characterCode = (byte)normalCharacterCode;
        defaultFontWidths.Add(characterCode, width);
        if (isSymbolic)
          defaultToUnicode.Add(characterCode, chars, toUnicodeBuffer);
      }
      else
      {
        font = CustomEncodedFont;
        characterCode = customEncoding.Add(newCh);
        customFontWidths.Add(characterCode, width);
        customToUnicode.Add(characterCode, chars, toUnicodeBuffer);
      }

      // Keyed by the original character, so later requests for it reuse this entry even when a
      // fallback was encoded.
      cache.Add(ch, new PdfBasicFontCharacterCodeAndWidth(font, characterCodeHigh, characterCode, width, chars));
      return font;
    }

    /// <summary>
    /// Returns the first non-subset default font in the chain, deepest base first, or null when no
    /// face there has been made non-subset.
    /// </summary>
    private PdfBasicFont GetNotSubsetFontBase()
    {
      if (@base != null)
      {
        PdfBasicFont font = @base.GetNotSubsetFontBase();
        if (font != null)
          return font;
      }

      if (!isNotSubset)
        return null;

      return defaultEncodedFont;
    }

    /// <summary>
    /// A non-subset font from a base is reused. Otherwise this face is marked non-subset, and its
    /// default font is filled with every default-encoding character not yet cached, except U+FFFD.
    /// The result is saved at once by AcceptChanges.
    /// </summary>
    public override PdfBasicFont GetNotSubsetFont()
    {
      if (@base != null)
      {
        PdfBasicFont font = @base.GetNotSubsetFontBase();
        if (font != null)
          return font;
      }

      if (!isNotSubset)
      {
        isNotSubset = true;
        PdfType1Font font = DefaultEncodedFont;
        ArrayList<char> defaultEncodingCharacters = new ArrayList<char>(defaultEncoding.Characters);
        for (int i = 0; i < defaultEncodingCharacters.Count; i++)
        {
          char ch = defaultEncodingCharacters[i];
          if (ch != '\uFFFD' && !cache.ContainsKey(ch))
          {
            byte characterCode = (byte)defaultEncoding.GetByte(ch);
            // Each such character is expected to have a device width; the dictionary indexer
            // throws KeyNotFoundException otherwise.
            int width = deviceFontWidths[ch];
            defaultFontWidths.Add(characterCode, width);
            ArrayListSegment<char> chars = new ArrayListSegment<char>(defaultEncodingCharacters, i, 1);
            if (isSymbolic)
              defaultToUnicode.Add(characterCode, chars, toUnicodeBuffer);

            cache.Add(ch, new PdfBasicFontCharacterCodeAndWidth(font, null, characterCode, width, chars));
          }
        }

        AcceptChanges();
      }

      // When the face is already marked, this returns the default font created while marking.
      return defaultEncodedFont;
    }

    /// <summary>
    /// Saves only the fonts whose width count grew. For example, after a save with 10 default
    /// widths, adding two default characters gives 12, so only the default font is saved again and
    /// lastDefaultFontWidthsCount becomes 12.
    /// </summary>
    public override void AcceptChanges()
    {
      if (cache.Count > lastCacheCount)
      {
        if (defaultEncodedFont != null && defaultFontWidths.Count > lastDefaultFontWidthsCount)
        {
          defaultEncodedFont.SaveWidths();
          // defaultToUnicode exists only for symbolic fonts, so only those save a ToUnicode map
          // here.
          if (defaultToUnicode != null)
            defaultEncodedFont.SaveToUnicode();

          lastDefaultFontWidthsCount = defaultFontWidths.Count;
        }

        if (customEncodedFont != null && customFontWidths.Count > lastCustomFontWidthsCount)
        {
          customEncodedFont.SaveWidths();
          // The custom encoding and ToUnicode map are saved along with the widths, because each
          // new custom code adds to all three.
          customEncodedFont.SaveEncoding(customEncoding);
          customEncodedFont.SaveToUnicode();
          lastCustomFontWidthsCount = customFontWidths.Count;
        }

        lastCacheCount = cache.Count;
      }
    }
  }
}
