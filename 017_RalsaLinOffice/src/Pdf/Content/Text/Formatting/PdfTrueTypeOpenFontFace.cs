/*
 * Maps the glyphs of one TrueType or OpenType font to PDF character codes and widths, and keeps
 * the matching PDF font objects and embedded font file current. A glyph reached through one
 * character goes to a lazily built simple font when WinAnsi can encode that character and the
 * font's character map sends it to that same glyph. Every other glyph goes to a lazily built Type0
 * font whose two-byte Identity-H codes equal the glyph id, with a ToUnicode map. Results are
 * cached per glyph or per character-and-glyph key, and a face built from a base face searches the
 * base chain first. AcceptChanges must run after new glyphs are encoded: it renames the subset,
 * rewrites the font data and saves widths and ToUnicode when their counts have grown.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Linq;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Text;
using RalsaLin.Office.Drawing.Text.Fonts;
using RalsaLin.Office.IO;
using RalsaLin.Office.Pdf.Filters;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Text.Formatting
{
	internal sealed class PdfTrueTypeOpenFontFace : PdfBasicFontFace
	{
		/// <summary>
		/// WinAnsi encoding for the simple font, plus the Identity-H CMap name and character
		/// collection for the composite font.
		/// </summary>
		private static readonly PdfSimpleFontEncoding defaultSimpleFontEncoding = PdfSimpleFontEncodings.Get(PdfSimpleFontEncodingName.WinAnsiEncoding);
		private static readonly PdfName defaultCMapEncodingName = PdfEnum.GetName(PdfPredefinedEncodingCMapName.Identity_H);
		private static readonly PdfCIDSystemInfo defaultCharacterCollection = PdfEncodingCMaps.GetCharacterCollection(PdfPredefinedEncodingCMapName.Identity_H, PdfVersion.PDF_1_5);

		/// <summary>
		/// Face this one extends; lookups try it first and reuse its entries instead of encoding
		/// the glyph again.
		/// </summary>
		private readonly PdfTrueTypeOpenFontFace @base;
		private readonly PdfFontInfo fontInfo;
		private readonly bool isNonSymbolic;

		private readonly PdfEmbeddedFontProgram fontFile;
		private PdfSimpleFont simpleFont;
		private PdfType0Font compositeFont;
		private PdfCIDFont cidFont;
		private PdfSimpleFontWidths simpleFontWidths;
		private PdfCIDFontWidths cidFontWidths;
		private PdfToUnicodeCMap toUnicode;
		private ByteArrayRefBuilder toUnicodeBuffer;

		/// <summary>
		/// Starts at -1 so the first AcceptChanges after the composite font exists saves ToUnicode
		/// even when it is empty.
		/// </summary>
		private int lastToUnicodeCount = -1;

		/// <summary>
		/// Keys are glyph ids, or (char &lt;&lt; 16) | glyph when one character came with the
		/// glyph. For example, 'A' (0x41) with glyph 36 gives 0x410024.
		/// </summary>
		private readonly Dictionary<int, PdfBasicFontCharacterCodeAndWidth> cache = new Dictionary<int, PdfBasicFontCharacterCodeAndWidth>();
		/// <summary>
		/// Glyph ids used so far; they choose the subset to embed and feed its name tag.
		/// </summary>
		private readonly HashSet<int> glyphs = new HashSet<int>();

		/// <summary>
		/// Counts seen by the last AcceptChanges; growth past them triggers the matching rewrites.
		/// </summary>
		private int lastCacheCount;
		private int lastSimpleFontWidthsCount;
		private int lastCidFontWidthsCount;

		public PdfTrueTypeOpenFontFace(PdfFontInfo fontInfo)
			: base(PdfFontDescriptor.Create())
		{
			// NoSubset embedding rights force embedding of the whole font.
			isNotSubset = (fontInfo.EmbeddingRights & FontEmbeddingRights.NoSubset) != 0;

			this.fontInfo = fontInfo;

			isNonSymbolic = (fontInfo.Flags & PdfFontInfo.FontFlags.Symbolic) == 0;

			// Makes the descriptor dictionary an indirect object; the returned object is not kept.
			_ = PdfIndirectObject.Create(fontDescriptor.Dictionary);
			fontDescriptor.FontName = new PdfFontName(fontInfo.FontName);
			fontDescriptor.Flags = (PdfFontDescriptorFlags)fontInfo.Flags;
			// Metrics are scaled to PDF units by PdfUnitFactor, while StemV and StemH are copied
			// unscaled.
			fontDescriptor.FontBBox = PdfRectangle.Create(fontInfo.XMin * fontInfo.PdfUnitFactor, fontInfo.YMin * fontInfo.PdfUnitFactor, fontInfo.XMax * fontInfo.PdfUnitFactor, fontInfo.YMax * fontInfo.PdfUnitFactor);
			// The angle is 16.16 fixed point, so -786432 gives -12 degrees.
			fontDescriptor.ItalicAngle = fontInfo.ItalicAngle / 65536.0f;
			fontDescriptor.Ascent = fontInfo.Ascent * fontInfo.PdfUnitFactor;
			fontDescriptor.Descent = fontInfo.Descent * fontInfo.PdfUnitFactor;
			fontDescriptor.CapHeight = fontInfo.CapHeight * fontInfo.PdfUnitFactor;
			fontDescriptor.StemV = fontInfo.StemV;

			if (fontInfo.FontFamily != null)
				fontDescriptor.FontFamily = fontInfo.FontFamily;
			if (fontInfo.FontStretch.HasValue)
				fontDescriptor.FontStretch = (PdfFontStretch)fontInfo.FontStretch.GetValueOrDefault().ToOpenTypeStretch();
			if (fontInfo.FontWeight.HasValue)
				fontDescriptor.FontWeight = (PdfFontWeight)fontInfo.FontWeight.GetValueOrDefault().ToOpenTypeWeight();
			if (fontInfo.Leading.HasValue)
				fontDescriptor.Leading = fontInfo.Leading.GetValueOrDefault() * fontInfo.PdfUnitFactor;
			if (fontInfo.XHeight.HasValue)
				fontDescriptor.XHeight = fontInfo.XHeight.GetValueOrDefault() * fontInfo.PdfUnitFactor;
			if (fontInfo.StemH.HasValue)
				fontDescriptor.StemH = fontInfo.StemH.GetValueOrDefault();
			if (fontInfo.AvgWidth.HasValue)
				fontDescriptor.AvgWidth = fontInfo.AvgWidth.GetValueOrDefault() * fontInfo.PdfUnitFactor;
			if (fontInfo.MaxWidth.HasValue)
				fontDescriptor.MaxWidth = fontInfo.MaxWidth.GetValueOrDefault() * fontInfo.PdfUnitFactor;
			if (fontInfo.MissingWidth.HasValue)
				fontDescriptor.MissingWidth = fontInfo.MissingWidth.GetValueOrDefault() * fontInfo.PdfUnitFactor;

			fontFile = CreateFontFile();
		}

		/// <summary>
		/// Copies the base descriptor and shares its font info, but gets its own font file. The
		/// name copied from the base is reset to the plain font name, so AcceptChanges tags this
		/// face separately.
		/// </summary>
		public PdfTrueTypeOpenFontFace(PdfTrueTypeOpenFontFace @base)
			: base(PdfFontDescriptor.Create(@base.fontDescriptor))
		{
			this.@base = @base;

			fontInfo = @base.fontInfo;
			isNonSymbolic = @base.isNonSymbolic;

			fontFile = CreateFontFile();

			fontDescriptor.FontName = new PdfFontName(fontInfo.FontName);
		}

		/// <summary>
		/// OpenType data goes to FontFile3 with an OpenType subtype; other data goes to FontFile2,
		/// whose Length1 AcceptChanges later sets to the uncompressed size. Both are
		/// Flate-compressed.
		/// </summary>
		private PdfEmbeddedFontProgram CreateFontFile()
		{
			PdfEmbeddedFontProgram fontFile = PdfEmbeddedFontProgram.Create();

			if (fontInfo.Format == FontFormat.OpenType)
			{
				fontFile.Subtype = PdfObjectType.OpenType;

				fontDescriptor.FontFile3 = fontFile;
			}
			else
			{
				fontFile.Length1 = 0;

				fontDescriptor.FontFile2 = fontFile;
			}

			fontFile.Dictionary.ParentStream.Filters.AddFilter(PdfFilterType.FlateDecode);

			return fontFile;
		}

		private PdfSimpleFont SimpleFont
		{
			get
			{
				// Built on first use: OpenType data gets a Type1 font dictionary and other data a
				// TrueType one, both with WinAnsi encoding and the shared descriptor.
				if (simpleFont == null)
				{
					if (fontInfo.Format == FontFormat.OpenType)
						simpleFont = new PdfType1Font(this, default, simpleFontWidths = new PdfSimpleFontWidths(), fontDescriptor, defaultSimpleFontEncoding);
					else
						simpleFont = new PdfTrueTypeFont(this, default, simpleFontWidths = new PdfSimpleFontWidths(), fontDescriptor, defaultSimpleFontEncoding);
				}

				return simpleFont;
			}
		}

		private PdfType0Font CompositeFont
		{
			get
			{
				// Built on first use together with the CID font, its widths and an empty ToUnicode
				// map with two-byte codespace ranges.
				if (compositeFont == null)
				{
					if (fontInfo.Format == FontFormat.OpenType)
						cidFont = new PdfType0CIDFont(defaultCharacterCollection.Clone(), fontDescriptor, cidFontWidths = new PdfCIDFontWidths());
					else
						cidFont = new PdfType2CIDFont(defaultCharacterCollection.Clone(), fontDescriptor, cidFontWidths = new PdfCIDFontWidths());

					toUnicode = new PdfToUnicodeCMap(null, PdfToUnicodeCMaps.TwoByteCodespaceRanges, new Dictionary<ByteArraySegment, ByteArraySegment>());
					toUnicodeBuffer = new ByteArrayRefBuilder();

					compositeFont = new PdfType0Font(this, toUnicode, defaultCMapEncodingName, cidFont);
				}

				return compositeFont;
			}
		}

		public override bool IsNonStandard => true;

		public override double UnitFactor => fontInfo.PdfUnitFactor;

		public override void Seal()
		{
			// Seals only once; both font dictionaries then become deeply read-only.
			if (!IsSealed)
			{
				base.Seal();

				simpleFont?.Dictionary.SetDeepReadOnly();
				compositeFont?.Dictionary.SetDeepReadOnly();
			}
		}

		/// <summary>
		/// Searches the base chain, then this cache. It returns false when a cached entry has no
		/// characters but characters are now supplied, so the caller records them in its own face.
		/// </summary>
		private bool TryGetFontCharacterCodeAndWidth(int key, ArrayListSegment<char> chars, out PdfBasicFontCharacterCodeAndWidth fontCharacterCodeAndWidth, out bool addReplacementText)
		{
			if (@base != null && @base.TryGetFontCharacterCodeAndWidth(key, chars, out fontCharacterCodeAndWidth, out addReplacementText))
				return true;

			addReplacementText = false;
			if (cache.TryGetValue(key, out fontCharacterCodeAndWidth))
			{
				if (chars.Count > 0 && fontCharacterCodeAndWidth.HasEmptyChars)
					return false;

				return true;
			}

			return false;
		}

		public override PdfBasicFont GetFontCharacterCodeAndWidth(int glyph, ArrayListSegment<char> chars, out byte? characterCodeHigh, out byte characterCode, out int width, out bool addReplacementText)
		{
			// Only exactly one char gives a character-specific key; none or several chars, such as
			// a surrogate pair, key by glyph id alone.
			bool copyText = chars.Count == 1;

			char c;
			int key;
			if (copyText)
			{
				c = chars[0];
				key = (c << 16) | glyph;
			}
			else
			{
				c = '\0';
				key = glyph;
			}

			PdfBasicFontCharacterCodeAndWidth fontCharacterCodeAndWidth;

			// A hit in the base chain is returned as is, font included.
			if (@base != null && @base.TryGetFontCharacterCodeAndWidth(key, chars, out fontCharacterCodeAndWidth, out addReplacementText))
			{
				characterCodeHigh = fontCharacterCodeAndWidth.CharacterCodeHigh;
				characterCode = fontCharacterCodeAndWidth.CharacterCode;
				width = fontCharacterCodeAndWidth.Width;

				return fontCharacterCodeAndWidth.Font;
			}

			if (cache.TryGetValue(key, out fontCharacterCodeAndWidth))
			{
				characterCodeHigh = fontCharacterCodeAndWidth.CharacterCodeHigh;
				characterCode = fontCharacterCodeAndWidth.CharacterCode;
				width = fontCharacterCodeAndWidth.Width;

				// Adds ToUnicode text when the cached entry lacked it.
				CheckExistingCacheEntry(glyph, chars, ref fontCharacterCodeAndWidth, out addReplacementText);

				return fontCharacterCodeAndWidth.Font;
			}

			if (isNonSymbolic && copyText)
			{
				int i;
				// The simple font is used only when the font is non-symbolic, WinAnsi has a byte
				// for c, and the character map sends c to this same glyph.
				if ((i = defaultSimpleFontEncoding.GetByte(c)) >= 0 && fontInfo.CharacterToGlyphMap.TryGet(c, out int targetGlyph) && targetGlyph == glyph)
				{
					addReplacementText = false;

					fontCharacterCodeAndWidth = AddSimpleFontCacheEntry(key, glyph, chars, (byte)i);
				}
				else
				{
					fontCharacterCodeAndWidth = AddCompositeFontCacheEntry(copyText, key, glyph, chars, out addReplacementText);
				}
			}
			else
			{
				fontCharacterCodeAndWidth = AddCompositeFontCacheEntry(copyText, key, glyph, chars, out addReplacementText);
			}

			characterCodeHigh = fontCharacterCodeAndWidth.CharacterCodeHigh;
			characterCode = fontCharacterCodeAndWidth.CharacterCode;
			width = fontCharacterCodeAndWidth.Width;

			return fontCharacterCodeAndWidth.Font;
		}

		private void CheckExistingCacheEntry(int glyph, ArrayListSegment<char> chars, ref PdfBasicFontCharacterCodeAndWidth fontCharacterCodeAndWidth, out bool addReplacementText)
		{
			// When an entry cached without characters meets characters, their ToUnicode mapping is
			// added and the bare-glyph entry is replaced by one carrying them.
			addReplacementText = false;

			if (chars.Count > 0 && fontCharacterCodeAndWidth.HasEmptyChars)
			{
				toUnicode.Add(fontCharacterCodeAndWidth.CharacterCodeHigh.GetValueOrDefault(), fontCharacterCodeAndWidth.CharacterCode, chars, toUnicodeBuffer);

				cache[glyph] = fontCharacterCodeAndWidth =
					new PdfBasicFontCharacterCodeAndWidth(fontCharacterCodeAndWidth.Font, fontCharacterCodeAndWidth.CharacterCodeHigh, fontCharacterCodeAndWidth.CharacterCode, fontCharacterCodeAndWidth.Width, chars);
			}
		}

		private PdfBasicFontCharacterCodeAndWidth AddSimpleFontCacheEntry(int key, int glyph, ArrayListSegment<char> chars, byte characterCode)
		{
			// The widths table receives PDF units, while the cache entry keeps font units.
			int width = fontInfo.AdvanceWidths[glyph];

			PdfSimpleFont font = SimpleFont;
			simpleFontWidths.Add(characterCode, width * fontInfo.PdfUnitFactor);

			PdfBasicFontCharacterCodeAndWidth fontCharacterCodeAndWidth = new PdfBasicFontCharacterCodeAndWidth(font, default, characterCode, width, chars);

			glyphs.Add(glyph);
			cache.Add(key, fontCharacterCodeAndWidth);
			return fontCharacterCodeAndWidth;
		}

		private PdfBasicFontCharacterCodeAndWidth AddCompositeFontCacheEntry(bool isBmp, int key, int glyph, ArrayListSegment<char> chars, out bool addReplacementText)
		{
			PdfBasicFontCharacterCodeAndWidth fontCharacterCodeAndWidth;

			// With one char, an entry already cached under the bare glyph id is reused, so a glyph
			// reached through several characters keeps a single code.
			if (isBmp && cache.TryGetValue(glyph, out fontCharacterCodeAndWidth))
			{
				CheckExistingCacheEntry(glyph, chars, ref fontCharacterCodeAndWidth, out addReplacementText);
			}
			else
			{
				addReplacementText = false;

				// Under Identity-H the two-byte code is the glyph id: glyph 300 gives 0x01 and
				// 0x2C.
				byte characterCodeHigh = (byte)(glyph >> 8);
				byte characterCode = (byte)glyph;
				int width = fontInfo.AdvanceWidths[glyph];

				PdfType0Font font = CompositeFont;
				cidFontWidths.Add(glyph, width * fontInfo.PdfUnitFactor);

				// Glyphs without characters get no ToUnicode entry yet; CheckExistingCacheEntry
				// adds one later when characters arrive.
				if (chars.Count > 0)
					toUnicode.Add(characterCodeHigh, characterCode, chars, toUnicodeBuffer);

				fontCharacterCodeAndWidth = new PdfBasicFontCharacterCodeAndWidth(font, characterCodeHigh, characterCode, width, chars);

				// Also caches under the bare glyph id, which the isBmp check above reuses.
				if (isBmp)
					cache.Add(glyph, fontCharacterCodeAndWidth);

				glyphs.Add(glyph);
			}

			// When isBmp is false, key equals glyph, so this is that glyph's only entry.
			cache.Add(key, fontCharacterCodeAndWidth);
			return fontCharacterCodeAndWidth;
		}

		private PdfBasicFont GetNotSubsetFontBase()
		{
			if (@base != default)
			{
				PdfBasicFont font = @base.GetNotSubsetFontBase();
				if (font != default)
					return font;
			}

			// Returns the font of a whole-font face found along the base chain: composite for
			// symbolic fonts, simple otherwise. It returns null while every face is subset.
			return
				!isNotSubset ? default :
				!isNonSymbolic ? compositeFont : (PdfBasicFont)simpleFont;
		}

		public override PdfBasicFont GetNotSubsetFont()
		{
			if (@base != default)
			{
				PdfBasicFont font = @base.GetNotSubsetFontBase();
				if (font != default)
					return font;
			}

			// Switches this face to whole-font embedding once, encodes in advance every character
			// the font maps, then commits the result with AcceptChanges.
			if (!isNotSubset)
			{
				isNotSubset = true;

				ICharacterToGlyphProvider characters = fontInfo.CharacterToGlyphMap;

				if (isNonSymbolic)
				{
					ArrayList<char> chars = new ArrayList<char>(defaultSimpleFontEncoding.Characters);

					for (int i = 0; i < chars.Count; i++)
					{
						char c = chars[i];
						// Each WinAnsi character the font maps, except U+FFFD, gets a simple-font
						// entry.
						if (c != '\uFFFD' && characters.TryGet(c, out int glyph))
						{
							int key = (c << 16) | glyph;
							if (!cache.ContainsKey(key))
								_ = AddSimpleFontCacheEntry(key, glyph, new ArrayListSegment<char>(chars, i, 1), (byte)defaultSimpleFontEncoding.GetByte(c));
						}
					}
				}
				else
				{
					ArrayList<char> charBuffer = new ArrayList<char>();
					int pos = 0;

					foreach (KeyValuePair<int, int> pair in characters)
					{
						int key = pair.Key;
						int glyph = pair.Value;

						// BMP code points use one char and a character-specific key; other code
						// points become a surrogate pair keyed by glyph id.
						bool copyText = UnicodeUtility.IsBmp(key);
						int uniqueKey = copyText ? (key << 16) | glyph : glyph;

						if (!cache.ContainsKey(uniqueKey))
						{
							ArrayListSegment<char> chars;
							if (copyText)
							{
								// All characters share one growing buffer, and each segment refers
								// to its slice by position.
								charBuffer.Add((char)key);

								chars = new ArrayListSegment<char>(charBuffer, pos, 1);
								pos++;
							}
							else
							{
								UnicodeUtility.GetSurrogates(key, out char higherOrder, out char lowerOrder);

								charBuffer.Add(higherOrder);
								charBuffer.Add(lowerOrder);

								chars = new ArrayListSegment<char>(charBuffer, pos, 2);
								pos += 2;
							}

							_ = AddCompositeFontCacheEntry(copyText, uniqueKey, glyph, chars, out bool addReplacementText);
						}
					}
				}

				AcceptChanges();
			}

			return
				!isNonSymbolic ? compositeFont : (PdfBasicFont)simpleFont;
		}

		public override void AcceptChanges()
		{
			// Name, font data and widths are refreshed only when new entries were cached.
			if (cache.Count > lastCacheCount)
			{
				bool notSubset = true;
				PdfFontName baseFont = default;

				// Under whole embedding, a subset-tagged name is restored to the plain name; an
				// untagged name needs no rename, so notSubset turns false.
				if (isNotSubset)
				{
					if (fontDescriptor.FontName.IsSubset)
						baseFont = new PdfFontName(fontInfo.FontName);
					else
						notSubset = false;
				}
				else
				{
					// When subsetting, the new tag is derived from the sum of the used glyph ids.
					baseFont = fontDescriptor.FontName.Subset(glyphs.Sum());
				}

				if (notSubset)
					fontDescriptor.FontName = baseFont;

				bool embeddedFontDataChanged = false;
				// | binds before ||: the data is rewritten when subsetting or renaming, or when
				// nothing has been written yet.
				if (!isNotSubset | notSubset || fontFile.Dictionary.ParentStream.Length == 0)
				{
					using (MemoryStream stream = new MemoryStream())
					{
						if (isNotSubset)
							fontInfo.Save(stream);
						else
							fontInfo.SaveSubsetPdf(stream, simpleFont != null, glyphs);

						if (fontInfo.Format != FontFormat.OpenType)
							fontFile.Length1 = (int)stream.Length;

						stream.Position = 0;

						using (Stream parentStream = fontFile.Dictionary.ParentStream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
							StreamExtensions.CopyTo(stream, parentStream);
						fontFile.Dictionary.ParentStream.DecodedLength = null;

						embeddedFontDataChanged = true;
					}
				}

				if (simpleFont != null)
				{
					if (notSubset)
						simpleFont.BaseFont = baseFont;

					// Widths and space displacement are refreshed only when new widths were added.
					if (simpleFontWidths.Count > lastSimpleFontWidthsCount)
					{
						simpleFont.SaveWidths();
						simpleFont.InvalidateSpaceDisplacement();

						lastSimpleFontWidthsCount = simpleFontWidths.Count;
					}

					if (embeddedFontDataChanged)
						simpleFont.InvalidateEmbeddedFontProgram();
				}
				if (compositeFont != null)
				{
					if (notSubset)
					{
						cidFont.BaseFont = baseFont;
						// CIDFontType2 keeps the plain name; the other CID font type combines the
						// name with the Identity-H CMap name.
						compositeFont.BaseFont = cidFont is PdfType2CIDFont ? baseFont : new PdfFontName(baseFont, defaultCMapEncodingName);
					}

					if (cidFontWidths.Count > lastCidFontWidthsCount)
					{
						cidFont.SaveWidths();
						compositeFont.InvalidateSpaceDisplacement();

						lastCidFontWidthsCount = cidFontWidths.Count;
					}

					if (embeddedFontDataChanged)
						compositeFont.InvalidateEmbeddedFontProgram();
				}

				lastCacheCount = cache.Count;
			}

			// This check sits outside the cache-count block because CheckExistingCacheEntry can
			// add ToUnicode entries without growing the cache.
			if (compositeFont != null && toUnicode.Count > lastToUnicodeCount)
			{
				compositeFont.SaveToUnicode();

				lastToUnicodeCount = toUnicode.Count;
			}
		}
	}
}
