namespace RalsaLin.Pdf.Content.Text.Formatting
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics.CodeAnalysis;
    using System.IO;
    using System.Linq;
    using Binary;
    using Collections;
    using Drawing.Text;
    using Drawing.Text.Fonts;
    using Pdf.Filters;
    using Pdf.Objects;
    using Pdf.Text;

    internal sealed class PdfTrueTypeOpenFontFace : PdfBasicFontFace
    {
        private static readonly PdfSimpleFontEncoding defaultSimpleFontEncoding = PdfSimpleFontEncodings.Get(PdfSimpleFontEncodingName.WinAnsiEncoding);
        private static readonly PdfName defaultCMapEncodingName = PdfEnum.GetName(PdfPredefinedEncodingCMapName.Identity_H);
        private static readonly PdfCIDSystemInfo defaultCharacterCollection = PdfEncodingCMaps.GetCharacterCollection(PdfPredefinedEncodingCMapName.Identity_H, PdfVersion.PDF_1_5);

        private readonly PdfTrueTypeOpenFontFace @base;
        private readonly PdfFontInfo fontInfo;
        private readonly bool isNonSymbolic;
        private readonly PdfEmbeddedFontProgram fontFile;
        private readonly Dictionary<int, PdfBasicFontCharacterCodeAndWidth> cache = new Dictionary<int, PdfBasicFontCharacterCodeAndWidth>();
        private readonly HashSet<int> glyphs = new HashSet<int>();
        private PdfSimpleFont simpleFont;
        private PdfType0Font compositeFont;
        private PdfCIDFont cidFont;
        private PdfSimpleFontWidths simpleFontWidths;
        private PdfCIDFontWidths cidFontWidths;
        private PdfToUnicodeCMap toUnicode;
        private ByteArrayRefBuilder toUnicodeBuffer;
        private int lastCacheCount;
        private int lastSimpleFontWidthsCount;
        private int lastCidFontWidthsCount;
        private int lastToUnicodeCount = -1;

        public PdfTrueTypeOpenFontFace(PdfFontInfo fontInfo)
            : base(PdfFontDescriptor.Create())
        {
            this.isNotSubset = (fontInfo.EmbeddingRights & 256) != 0;
            this.fontInfo = fontInfo;
            this.isNonSymbolic = (fontInfo.Flags & PdfFontInfo.FontFlags.Symbolic) == 0;

            PdfIndirectObject.Create(this.fontDescriptor.Dictionary);

            this.fontDescriptor.FontName = new PdfFontName(fontInfo.FontName);
            this.fontDescriptor.Flags = (PdfFontDescriptorFlags)fontInfo.Flags;
            this.fontDescriptor.FontBBox = PdfRectangle.Create(
                fontInfo.XMin * fontInfo.PdfUnitFactor,
                fontInfo.YMin * fontInfo.PdfUnitFactor,
                fontInfo.XMax * fontInfo.PdfUnitFactor,
                fontInfo.YMax * fontInfo.PdfUnitFactor);
            this.fontDescriptor.ItalicAngle = fontInfo.ItalicAngle / 65536F;
            this.fontDescriptor.Ascent = fontInfo.Ascent * fontInfo.PdfUnitFactor;
            this.fontDescriptor.Descent = fontInfo.Descent * fontInfo.PdfUnitFactor;
            this.fontDescriptor.CapHeight = fontInfo.CapHeight * fontInfo.PdfUnitFactor;
            this.fontDescriptor.StemV = fontInfo.StemV;

            if (fontInfo.FontFamily != null)
                this.fontDescriptor.FontFamily = fontInfo.FontFamily;

            if (fontInfo.FontStretch.HasValue)
                this.fontDescriptor.FontStretch = (PdfFontStretch)fontInfo.FontStretch.GetValueOrDefault().ToOpenTypeStretch();

            if (fontInfo.FontWeight.HasValue)
                this.fontDescriptor.FontWeight = (PdfFontWeight)fontInfo.FontWeight.GetValueOrDefault().ToOpenTypeWeight();

            if (fontInfo.Leading.HasValue)
                this.fontDescriptor.Leading = fontInfo.Leading.GetValueOrDefault() * fontInfo.PdfUnitFactor;

            if (fontInfo.XHeight.HasValue)
                this.fontDescriptor.XHeight = fontInfo.XHeight.GetValueOrDefault() * fontInfo.PdfUnitFactor;

            if (fontInfo.StemH.HasValue)
                this.fontDescriptor.StemH = fontInfo.StemH.GetValueOrDefault();

            if (fontInfo.AvgWidth.HasValue)
                this.fontDescriptor.AvgWidth = fontInfo.AvgWidth.GetValueOrDefault() * fontInfo.PdfUnitFactor;

            if (fontInfo.MaxWidth.HasValue)
                this.fontDescriptor.MaxWidth = fontInfo.MaxWidth.GetValueOrDefault() * fontInfo.PdfUnitFactor;

            if (fontInfo.MissingWidth.HasValue)
                this.fontDescriptor.MissingWidth = fontInfo.MissingWidth.GetValueOrDefault() * fontInfo.PdfUnitFactor;

            this.fontFile = this.CreateFontFile();
        }

        public PdfTrueTypeOpenFontFace(PdfTrueTypeOpenFontFace @base)
            : base(PdfFontDescriptor.Create(@base.fontDescriptor))
        {
            this.@base = @base;
            this.fontInfo = @base.fontInfo;
            this.isNonSymbolic = @base.isNonSymbolic;

            this.fontFile = this.CreateFontFile();

            this.fontDescriptor.FontName = new PdfFontName(fontInfo.FontName);
        }

        [SuppressMessage("Microsoft.Design", "CA1024:UsePropertiesWhereAppropriate")]
        private PdfEmbeddedFontProgram CreateFontFile()
        {
            var result = PdfEmbeddedFontProgram.Create();

            if (fontInfo.Format == FontFormat.OpenType)
            {
                result.Subtype = PdfObjectType.OpenType;
                fontDescriptor.FontFile3 = result;
            }
            else
            {
                result.Length1 = 0;
                fontDescriptor.FontFile2 = result;
            }

            result.Dictionary.ParentStream.Filters.AddFilter(PdfFilterType.FlateDecode);

            return result;
        }

        private PdfSimpleFont SimpleFont
        {
            get
            {
                if (this.simpleFont == null)
                {
                    if (fontInfo.Format == FontFormat.OpenType)
                        this.simpleFont = new PdfType1Font(this, null, simpleFontWidths = new PdfSimpleFontWidths(), fontDescriptor, defaultSimpleFontEncoding, null);
                    else
                        this.simpleFont = new PdfTrueTypeFont(this, null, simpleFontWidths = new PdfSimpleFontWidths(), fontDescriptor, defaultSimpleFontEncoding, null);
                }

                return this.simpleFont;
            }
        }

        private PdfType0Font CompositeFont
        {
            get
            {
                if (this.compositeFont == null)
                {
                    if (fontInfo.Format == FontFormat.OpenType)
                        this.cidFont = new PdfType0CIDFont(defaultCharacterCollection.Clone(), this.fontDescriptor, cidFontWidths = new PdfCIDFontWidths());
                    else
                        this.cidFont = new PdfType2CIDFont(defaultCharacterCollection.Clone(), this.fontDescriptor, cidFontWidths = new PdfCIDFontWidths());

                    this.toUnicode = new PdfToUnicodeCMap(null, PdfToUnicodeCMaps.TwoByteCodespaceRanges, new Dictionary<ByteArraySegment, ByteArraySegment>());
                    this.toUnicodeBuffer = new ByteArrayRefBuilder();
                    this.compositeFont = new PdfType0Font(this, toUnicode, defaultCMapEncodingName, cidFont);
                }

                return this.compositeFont;
            }
        }

        public override bool IsNonStandard
        {
            get { return true; }
        }

#if !SILVERLIGHT && !NET35
        [SuppressMessage("Microsoft.Performance", "CA1822:MarkMembersAsStatic")]
#endif
        public override double UnitFactor
        {
            get { return fontInfo.PdfUnitFactor; }
        }

        public override void Seal()
        {
            if (!this.IsSealed)
            {
                base.Seal();

                if (this.simpleFont != null)
                    this.simpleFont.Dictionary.SetDeepReadOnly();

                if (this.compositeFont != null)
                    this.compositeFont.Dictionary.SetDeepReadOnly();
            }
        }

        [SuppressMessage("Microsoft.Design", "CA1021:AvoidOutParameters", MessageId = "1#")]
        [SuppressMessage("Microsoft.Design", "CA1021:AvoidOutParameters", MessageId = "2#")]
        [SuppressMessage("Microsoft.Design", "CA1021:AvoidOutParameters", MessageId = "3#")]
        [SuppressMessage("Microsoft.Design", "CA1021:AvoidOutParameters", MessageId = "4#")]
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

        [SuppressMessage("Microsoft.Design", "CA1021:AvoidOutParameters", MessageId = "1#")]
        [SuppressMessage("Microsoft.Design", "CA1021:AvoidOutParameters", MessageId = "2#")]
        [SuppressMessage("Microsoft.Design", "CA1021:AvoidOutParameters", MessageId = "3#")]
        [SuppressMessage("Microsoft.Design", "CA1021:AvoidOutParameters", MessageId = "4#")]
        public override PdfBasicFont GetFontCharacterCodeAndWidth(int glyph, ArrayListSegment<char> chars, out byte? characterCodeHigh, out byte characterCode, out int width, out bool addReplacementText)
        {
            char actualChar;
            int key;
            bool isSingleChar = chars.Count == 1;
            if (isSingleChar)
            {
                actualChar = chars[0];
                key = (actualChar << 16) | glyph;
            }
            else
            {
                actualChar = '\0';
                key = glyph;
            }

            // base
            PdfBasicFontCharacterCodeAndWidth fontCharacterCodeAndWidth;
            if (@base != null && @base.TryGetFontCharacterCodeAndWidth(key, chars, out fontCharacterCodeAndWidth, out addReplacementText))
            {
                characterCodeHigh = fontCharacterCodeAndWidth.CharacterCodeHigh;
                characterCode = fontCharacterCodeAndWidth.CharacterCode;
                width = fontCharacterCodeAndWidth.Width;
                return fontCharacterCodeAndWidth.Font;
            }

            // cache
            if (cache.TryGetValue(key, out fontCharacterCodeAndWidth))
            {
                characterCodeHigh = fontCharacterCodeAndWidth.CharacterCodeHigh;
                characterCode = fontCharacterCodeAndWidth.CharacterCode;
                width = fontCharacterCodeAndWidth.Width;

                CheckExistingCacheEntry(glyph, chars, ref fontCharacterCodeAndWidth, out addReplacementText);

                return fontCharacterCodeAndWidth.Font;
            }

            // new
            int characterCodeValue;
            int actualGlyph;
            if (isNonSymbolic && isSingleChar
                && (characterCodeValue = defaultSimpleFontEncoding.GetByte(actualChar)) >= 0
                && fontInfo.CharacterToGlyphMap.TryGet(actualChar, out actualGlyph)
                && actualGlyph == glyph)
            {
                addReplacementText = false;
                fontCharacterCodeAndWidth = AddSimpleFontCacheEntry(key, glyph, chars, (byte)characterCodeValue);
            }
            else
                fontCharacterCodeAndWidth = AddCompositeFontCacheEntry(isSingleChar, key, glyph, chars, out addReplacementText);

            characterCodeHigh = fontCharacterCodeAndWidth.CharacterCodeHigh;
            characterCode = fontCharacterCodeAndWidth.CharacterCode;
            width = fontCharacterCodeAndWidth.Width;

            return fontCharacterCodeAndWidth.Font;
        }

        [SuppressMessage("Microsoft.Design", "CA1021:AvoidOutParameters", MessageId = "1#")]
        [SuppressMessage("Microsoft.Design", "CA1021:AvoidOutParameters", MessageId = "2#")]
        private void CheckExistingCacheEntry(int glyph, ArrayListSegment<char> chars, ref PdfBasicFontCharacterCodeAndWidth fontCharacterCodeAndWidth, out bool addReplacementText)
        {
            addReplacementText = false;

            if (chars.Count > 0 && fontCharacterCodeAndWidth.HasEmptyChars)
            {
                toUnicode.Add(fontCharacterCodeAndWidth.CharacterCodeHigh.GetValueOrDefault(), fontCharacterCodeAndWidth.CharacterCode, chars, toUnicodeBuffer);
                cache[glyph] = fontCharacterCodeAndWidth = new PdfBasicFontCharacterCodeAndWidth(fontCharacterCodeAndWidth.Font, fontCharacterCodeAndWidth.CharacterCodeHigh, fontCharacterCodeAndWidth.CharacterCode, fontCharacterCodeAndWidth.Width, chars);
            }
        }

        [SuppressMessage("Microsoft.Design", "CA1021:AvoidOutParameters", MessageId = "5#")]
        private PdfBasicFontCharacterCodeAndWidth AddSimpleFontCacheEntry(int key, int glyph, ArrayListSegment<char> chars, byte characterCode)
        {
            int width = fontInfo.AdvanceWidths[glyph];

            // this Font implies a SimpleFont
            PdfSimpleFont simpleFont = this.SimpleFont;
            simpleFontWidths.Add(characterCode, width * fontInfo.PdfUnitFactor);

            var fontCharacterCodeAndWidth = new PdfBasicFontCharacterCodeAndWidth(simpleFont, null, characterCode, width, chars);
            glyphs.Add(glyph);
            cache.Add(key, fontCharacterCodeAndWidth);

            return fontCharacterCodeAndWidth;
        }

        [SuppressMessage("Microsoft.Design", "CA1021:AvoidOutParameters", MessageId = "4#")]
        private PdfBasicFontCharacterCodeAndWidth AddCompositeFontCacheEntry(bool isBmp, int key, int glyph, ArrayListSegment<char> chars, out bool addReplacementText)
        {
            PdfBasicFontCharacterCodeAndWidth fontCharacterCodeAndWidth;
            if (isBmp && cache.TryGetValue(glyph, out fontCharacterCodeAndWidth))
                CheckExistingCacheEntry(glyph, chars, ref fontCharacterCodeAndWidth, out addReplacementText);
            else
            {
                addReplacementText = false;
                byte characterCodeHigh = (byte)(glyph >> 8), characterCodeLow = (byte)glyph;
                int width = fontInfo.AdvanceWidths[glyph];

                // this Font implies a Type0Font
                PdfType0Font compositeFont = this.CompositeFont;
                cidFontWidths.Add(glyph, width * fontInfo.PdfUnitFactor);
                if (chars.Count > 0)
                    toUnicode.Add(characterCodeHigh, characterCodeLow, chars, toUnicodeBuffer);

                fontCharacterCodeAndWidth = new PdfBasicFontCharacterCodeAndWidth(compositeFont, characterCodeHigh, characterCodeLow, width, chars);

                if (isBmp)
                    cache.Add(glyph, fontCharacterCodeAndWidth);

                glyphs.Add(glyph);
            }

            cache.Add(key, fontCharacterCodeAndWidth);

            return fontCharacterCodeAndWidth;
        }

        private PdfBasicFont GetNotSubsetFontBase()
        {
            if (@base != null)
            {
                PdfBasicFont base_ = @base.GetNotSubsetFontBase();
                if (base_ != null)
                    return base_;
            }

            if (!isNotSubset)
                return null;

            return isNonSymbolic ? (PdfBasicFont)simpleFont : compositeFont;
        }

        public override PdfBasicFont GetNotSubsetFont()
        {
            if (@base != null)
            {
                PdfBasicFont base_ = @base.GetNotSubsetFontBase();
                if (base_ != null)
                    return base_;
            }

            if (!isNotSubset)
            {
                isNotSubset = true;

                ICharacterToGlyphProvider characterToGlyphMap = fontInfo.CharacterToGlyphMap;
                if (isNonSymbolic)
                {
                    var characters = new ArrayList<char>(defaultSimpleFontEncoding.Characters);
                    for (int i = 0; i < characters.Count; i++)
                    {
                        var c = characters[i];
                        if (c == '\uFFFD')
                            continue;

                        int glyph;
                        if (!characterToGlyphMap.TryGet(c, out glyph))
                            continue;

                        int key;
                        if (cache.ContainsKey(key = ((int)c << 16) | glyph))
                            continue;

                        AddSimpleFontCacheEntry(key, glyph, new ArrayListSegment<char>(characters, i, 1), (byte)defaultSimpleFontEncoding.GetByte(c));
                    }
                }
                else
                {
                    var characters = new ArrayList<char>();
                    int glyphsOffset = 0;
                    foreach (var mappedChar in characterToGlyphMap)
                    {
                        int c = mappedChar.Key, glyph = mappedChar.Value;

                        bool isBmp = UnicodeUtility.IsBmp(c);
                        int key = isBmp ? (c << 16) | glyph : glyph;
                        if (cache.ContainsKey(key))
                            continue;

                        ArrayListSegment<char> cs;
                        if (isBmp)
                        {
                            characters.Add((char)c);
                            cs = new ArrayListSegment<char>(characters, glyphsOffset, 1);
                            glyphsOffset++;
                        }
                        else
                        {
                            char high, low;
                            UnicodeUtility.GetSurrogates(c, out high, out low);
                            characters.Add(high);
                            characters.Add(low);
                            cs = new ArrayListSegment<char>(characters, glyphsOffset, 2);
                            glyphsOffset += 2;
                        }

                        bool addReplacementText;
                        AddCompositeFontCacheEntry(isBmp, key, glyph, cs, out addReplacementText);
                    }
                }

                AcceptChanges();
            }

            return isNonSymbolic ? (PdfBasicFont)simpleFont : compositeFont;
        }

        public override void AcceptChanges()
        {
            // cache.Count was changed
            if (cache.Count > lastCacheCount)
            {
                var changedFontName = true;
                var name = default(PdfFontName);
                if (isNotSubset)
                {
                    if (fontDescriptor.FontName.IsSubset)
                        name = new PdfFontName(fontInfo.FontName);
                    else
                        changedFontName = false;
                }
                else
                    name = fontDescriptor.FontName.Subset(glyphs.Sum());

                if (changedFontName)
                    fontDescriptor.FontName = name;

                bool saveFontProgram = false;
                if (!isNotSubset || changedFontName || fontFile.Dictionary.ParentStream.Length == 0)
                {
                    using (var stream = new MemoryStream())
                    {
                        if (isNotSubset)
                            fontInfo.Save(stream);
                        else
                            fontInfo.SaveSubsetPdf(stream, simpleFont != null, glyphs);

                        if (fontInfo.Format != FontFormat.OpenType)
                            fontFile.Length1 = (int)stream.Length;

                        stream.Position = 0;
                        using (Stream s = fontFile.Dictionary.ParentStream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
                            stream.CopyTo(s);

                        fontFile.Dictionary.ParentStream.DecodedLength = null;
                        saveFontProgram = true;
                    }
                }

                if (simpleFont != null)
                {
                    if (changedFontName)
                        simpleFont.BaseFont = name;

                    if (simpleFontWidths.Count > lastSimpleFontWidthsCount)
                    {
                        simpleFont.SaveWidths();
                        simpleFont.InvalidateSpaceDisplacement();
                        lastSimpleFontWidthsCount = simpleFontWidths.Count;
                    }

                    if (saveFontProgram)
                        simpleFont.InvalidateEmbeddedFontProgram();
                }

                if (compositeFont != null)
                {
                    if (changedFontName)
                    {
                        cidFont.BaseFont = name;
                        // 9.7.3 CID-Keyed Fonts Overview
                        compositeFont.BaseFont = (cidFont is PdfType2CIDFont) ? name : new PdfFontName(name, defaultCMapEncodingName);
                    }

                    if (cidFontWidths.Count > lastCidFontWidthsCount)
                    {
                        cidFont.SaveWidths();
                        compositeFont.InvalidateSpaceDisplacement();
                        lastCidFontWidthsCount = cidFontWidths.Count;
                    }

                    if (saveFontProgram)
                        compositeFont.InvalidateEmbeddedFontProgram();
                }

                this.lastCacheCount = cache.Count;
            }

            if (compositeFont != null && toUnicode.Count > lastToUnicodeCount)
            {
                compositeFont.SaveToUnicode();
                lastToUnicodeCount = toUnicode.Count;
            }
        }
    }
}
