/*
 * Turns one run of PDF text content into a WPF GlyphRun. CreateGlyphRun reads the content chars
 * and their Unicode text from the content's enumerator, then picks a GlyphTypeface: the one the
 * renderer context resolves for the PDF font, or a fallback chosen by laying the text out with
 * WPF's own font fallback. It then maps every content char to a glyph index, using rules that
 * depend on the font kind and on whether the typeface is a fallback. Per-glyph advance widths come
 * from the PDF text state: size, character and word spacing, horizontal scaling and TJ position
 * adjustments. The glyph and width generators are lazy and are fully consumed by ToArray inside
 * CreateGlyphRun, and the StringBuilder field is scratch space shared by every call.
 */
using RalsaLin.Binary;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Text;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Content.Text.FontPrograms;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Media;
using StyleSimulations = RalsaLin.Drawing.StyleSimulations;
using Point = System.Windows.Point;
using DrawingContext = System.Windows.Media.DrawingContext;
using FlowDirection = System.Windows.FlowDirection;
using FormattedText = System.Windows.Media.FormattedText;

namespace RalsaLin.Pdf.Rendering
{
    internal sealed class WpfGlyphRunBuilder
    {
        private readonly WpfRendererContext context;

        /// <summary>
        /// Scratch buffer reused for each glyph-name lookup in GetGlyphIndicies, and cleared before
        /// each use there, so one builder should only run one generator at a time.
        /// </summary>
        private readonly StringBuilder unicodeBuilder = new StringBuilder();

        internal WpfGlyphRunBuilder(WpfRendererContext context)
        {
            this.context = context;
        }

        /// <summary>
        /// Scale is 1 for normal string rendering and &lt; 1 when it's the last word and TJ wordSpacing >= 0
        /// </summary>
        public GlyphRun CreateGlyphRun(PdfTextContent textContent, double renderingEmSize, Point baselineOrigin, double advanceWidthScale)
        {
            string unicode = null;
            bool displacementDefined = false;

            List<PdfContentChar> contentChars = new List<PdfContentChar>();
            // Unicode and DisplacementDefined are read after the whole enumeration, while the
            // enumerator is still undisposed, so they cover every char collected.
            using (PdfContentCharEnumerator enumerator = textContent.GetEnumerator(true, true))
            {
                while (enumerator.MoveNext())
                    contentChars.Add(enumerator.Current);
                unicode = enumerator.Unicode;
                displacementDefined = enumerator.DisplacementDefined;
            }

            // Empty content yields null rather than an empty GlyphRun, so callers must handle
            // null.
            if (contentChars.Count == 0)
                return null;

            PdfBasicFont font = textContent.formatData.Text.Font;
            if (font.Subtype == PdfObjectType.Type3)
            {
                // Control characters sometimes are mapped to non-control
                //   characters mistakenly. That interferes with this changeset.
                //   There is a sample that shows Type3 glyph names per progress.
                //   I've filtered it's text to spaces.
                char[] chars = unicode.ToCharArray();
                // The replacement is one character for one, so the string length and the per-char
                // UnicodeLength offsets used later stay aligned. The new spaces also pick up word
                // spacing in CalculateAdvanceWidths.
                for (int i = 0; i < chars.Length; i++)
                    if (chars[i] >= 0x0001 && chars[i] <= 0x001F)
                        chars[i] = ' ';
                unicode = new string(chars);
            }

            GlyphTypeface glyphTypeface = GetGlyphTypeface(textContent, unicode, out bool isFallbackGlyphTypeface);
            // No typeface could be found even through fallback, for example when the laid-out text
            // produced no glyph runs.
            if (glyphTypeface == null)
                return null;

            ushort[] glyphIndices = GetGlyphIndicies(font, glyphTypeface, unicode, contentChars.ToArray(), isFallbackGlyphTypeface).ToArray();
            double[] advanceWidths = CalculateAdvanceWidths(font, glyphTypeface, textContent, unicode, glyphIndices, contentChars.ToArray(), displacementDefined, advanceWidthScale).ToArray();
            // Forces the width array to the glyph count, cutting off extra widths or padding with
            // zero widths, because GlyphRun requires both arrays to have equal length.
            Array.Resize(ref advanceWidths, glyphIndices.Length);

            char[] chars2 = unicode.ToCharArray();

            // With equal counts a null cluster map means one glyph per character. Otherwise an
            // all-zero map ties every character to the first glyph, so the run stays valid when a
            // char's text has more than one unit.
            ushort[] unicodedIndicies = null;
            if (glyphIndices.Length != chars2.Length)
                unicodedIndicies = new ushort[chars2.Length];

            // Bidi level 0, not sideways, no glyph offsets, device font, caret stops or language.
            return new GlyphRun(glyphTypeface, 0, false, renderingEmSize, glyphIndices, baselineOrigin, advanceWidths, null, chars2, null, unicodedIndicies, null, null);
        }

        private GlyphTypeface GetGlyphTypeface(PdfTextContent textContent, string text, out bool isFallbackGlyphTypeface)
        {
            // Bold comes from the format data and oblique from the text transform; both can be set
            // at once.
            StyleSimulations styleSimulations = StyleSimulations.None;
            if (textContent.formatData.IsBoldSimulated)
                styleSimulations |= StyleSimulations.BoldSimulation;
            if (textContent.textTransform.IsObliqueSimulated)
                styleSimulations |= StyleSimulations.ItalicSimulation;

            GlyphTypeface result = context.GetGlyphTypeface(textContent.formatData.Text.Font, styleSimulations, out isFallbackGlyphTypeface);
            // When the context has no typeface for the font, the fallback path is used and the
            // glyph mapping switches to its fallback rules.
            if (result == null)
            {
                result = GetFallbackGlyphTypeface(textContent.formatData.Text.Font, styleSimulations, text);
                isFallbackGlyphTypeface = true;
            }
            return result;
        }

        /// <summary>
        /// Lets WPF's font fallback split the text across typefaces by drawing it at size 10, then
        /// picks the typeface that covers the most code points. Example: for text with two
        /// characters where the first typeface lacks one, it scores 1; a later typeface that maps
        /// both scores 0, wins and ends the search.
        /// </summary>
        private GlyphTypeface GetFallbackGlyphTypeface(PdfBasicFont font, StyleSimulations styleSimulations, string text)
        {
            FormattedText formattedText = new FormattedText(text, System.Globalization.CultureInfo.InvariantCulture, FlowDirection.LeftToRight, context.GetTypeface(font, styleSimulations), 10, Brushes.Black);

            DrawingGroup group = new DrawingGroup();
            using (DrawingContext drawingContext = group.Open())
                drawingContext.DrawText(formattedText, new Point());

            GlyphTypeface result = null;
            // -1 means not yet counted, so text drawn in a single typeface is never scanned at
            // all.
            int unsupportedGlyphs = -1;

            foreach (var glyphTypeface in GetContentDrawings<GlyphRunDrawing>(group).Select(glyphRunDrawing => glyphRunDrawing.GlyphRun.GlyphTypeface))
            {
                if (result == null)
                {
                    result = glyphTypeface;
                }
                else if (!object.ReferenceEquals(glyphTypeface, result))
                {
                    // Repeats of the current typeface are skipped by the reference check, so each
                    // distinct typeface is scored only when it first differs from the current
                    // choice.
                    if (unsupportedGlyphs == -1)
                    {
                        unsupportedGlyphs = CountGlyphTypefaceUnsupportedGlyphs(result, text);
                        if (unsupportedGlyphs == 0)
                            break;
                    }

                    int currentUnsupportedGlyphs = CountGlyphTypefaceUnsupportedGlyphs(glyphTypeface, text);
                    if (currentUnsupportedGlyphs < unsupportedGlyphs)
                    {
                        unsupportedGlyphs = currentUnsupportedGlyphs;
                        result = glyphTypeface;
                        if (unsupportedGlyphs == 0)
                            break;
                    }
                }
            }

            return result;
        }

        /// <summary>
        /// Flattens nested DrawingGroups depth-first. Each leaf is cast directly to T, so a leaf of
        /// another type throws InvalidCastException.
        /// </summary>
        private static IEnumerable<T> GetContentDrawings<T>(DrawingGroup group) where T : System.Windows.Media.Drawing
        {
            foreach (var drawing in group.Children)
            {
                if (drawing is DrawingGroup subGroup)
                {
                    foreach (var subDrawing in GetContentDrawings<T>(subGroup))
                        yield return subDrawing;
                }
                else
                {
                    yield return (T)drawing;
                }
            }
        }

        /// <summary>
        /// Counts code points, not UTF-16 units: each loop step advances by the length GetCodePoint
        /// reports. A code point counts as unsupported when it is invalid, unmapped, or mapped to
        /// glyph 0.
        /// </summary>
        private static int CountGlyphTypefaceUnsupportedGlyphs(GlyphTypeface glyphTypeface, string text)
        {
            int unsupportedGlyphs = 0;

            var characterToGlyphMap = glyphTypeface.CharacterToGlyphMap;

            for (int i = 0; i < text.Length;)
            {
                int length;
                bool valid;
                int codePoint = UnicodeUtility.GetCodePoint(text, i, out length, out valid);

                if (!valid || !characterToGlyphMap.TryGetValue(codePoint, out ushort glyphIndex) || glyphIndex == 0)
                    unsupportedGlyphs++;

                i += length;
            }

            return unsupportedGlyphs;
        }

        /// <summary>
        /// http://word.tips.net/Pages/T003233_Hidden_Control_Characters.html
        /// </summary>
        private IEnumerable<ushort> GetGlyphIndicies(PdfBasicFont font, GlyphTypeface glyphTypeface, string text, PdfContentChar[] contentChars, bool isFallbackGlyphTypeface)
        {
            // Every branch yields exactly one index per content char, zero where nothing maps,
            // which keeps indices aligned with widths and positions.
            if (!isFallbackGlyphTypeface)
            {
                if (!font.IsSimple)
                {
                    // Type0

                    PdfType0Font font0 = (PdfType0Font)font;

                    PdfCIDFont cidFont = font0.DescendantFont;
                    if (cidFont is PdfType2CIDFont cidFont2)
                    {
                        // With a CIDToGIDMap the font converts the CID; otherwise the CID itself
                        // is used as the glyph index.
                        if (cidFont2.CIDToGIDMap != null)
                        {
                            foreach (PdfContentChar sch in contentChars)
                                yield return cidFont2.GetGlyphIndex(sch.Id);
                        }
                        else
                        {
                            foreach (PdfContentChar sch in contentChars)
                                yield return (ushort)sch.Id;
                        }
                    }
                    else if (font0.DescendantFont is PdfType0CIDFont cidFont0 && cidFont0.EmbeddedFontProgram is PdfOpenTypeFontProgram)
                    {
                        foreach (PdfContentChar sch in contentChars)
                            yield return (ushort)sch.Id;
                    }
                    else
                    {
                        // Other CID fonts get glyph 0 for each char, which keeps the count
                        // aligned.
                        for (int i = 0, l = contentChars.Length; i < l; i++)
                            yield return default;
                    }
                }
                else
                {
                    // Simple font

                    bool symbolic = PdfFontDescriptorFlagsHelper.IsSymbolic(font.FontDescriptor.Flags);

                    // For typefaces whose URI reports a Mac Roman cmap, each code is converted
                    // through Mac Roman. Codes below 32 in symbolic fonts are passed through
                    // unchanged.
                    if (glyphTypeface.FontUri is WpfPackFontUri uri && uri.IsCMapMacRoman)
                    {
                        foreach (PdfContentChar ch in contentChars)
                        {
                            int code = symbolic && ch.Id < 32 ? ch.Id : WpfPackFontUri.GetCharFromMacRomanCode(ch.Id);
                            yield return glyphTypeface.CharacterToGlyphMap.TryGetValue(code, out ushort glyphIndex) ? glyphIndex : (ushort)0;
                        }

                        yield break;
                    }

                    PdfSimpleFont simpleFont = (PdfSimpleFont)font;
                    // Non-symbolic fonts with an encoding decode the low byte of each code and
                    // turn the result into text with AdobeGlyphList. Only a result of exactly one
                    // UTF-16 unit is looked up; empty or longer results get glyph 0.
                    if ((simpleFont.Encoding != null || simpleFont.ImplicitBaseEncoding != null) && !symbolic)
                    {
                        foreach (var contentChar in contentChars)
                        {
                            ByteArraySegment unicodeSegment = simpleFont.Decode((byte)contentChar.Id);
                            if (unicodeSegment.Array != null)
                            {
                                unicodeBuilder.Length = 0;
                                AdobeGlyphList.ToString(unicodeSegment, false, unicodeBuilder);

                                if (unicodeBuilder.Length == 1)
                                {
                                    yield return glyphTypeface.CharacterToGlyphMap.TryGetValue(unicodeBuilder[0], out ushort glyphIndex) ? glyphIndex : (ushort)0;
                                }
                                else
                                {
                                    yield return default;
                                }
                            }
                            else
                            {
                                yield return default;
                            }
                        }
                    }
                    else
                    {
                        // Symbolic fonts, or fonts without any encoding, look the code up directly
                        // as a character.
                        foreach (var contentChar in contentChars)
                            yield return glyphTypeface.CharacterToGlyphMap.TryGetValue(contentChar.Id, out ushort glyphIndex) ? glyphIndex : (ushort)0;
                    }
                }
            }
            else
            {
                // Fallback typefaces: a symbol typeface takes the code as the glyph index.
                // Otherwise j walks the text by each char's UnicodeLength and only the first unit
                // is looked up. Example: if the first char has UnicodeLength 2, the second char
                // reads text[2].
                if (glyphTypeface.Symbol)
                {
                    foreach (PdfContentChar sch in contentChars)
                        yield return (ushort)sch.Id;
                }
                else
                {
                    for (int i = 0, j = 0; i < contentChars.Length; i++)
                    {
                        PdfContentChar contentChar = contentChars[i];
                        // U+FFFD marks text that could not be decoded. LF and CR codes then draw
                        // the space glyph, and any other code is used raw as a glyph index.
                        yield return text[j] == '\uFFFD'
                            ? (contentChar.Id == 0x000A || contentChar.Id == 0x000D
                                ? glyphTypeface.CharacterToGlyphMap.TryGetValue(0x0020, out ushort glyphIndex) ? glyphIndex : (ushort)0
                                : (ushort)contentChar.Id)
                            : glyphTypeface.CharacterToGlyphMap.TryGetValue(text[j], out ushort glyphIndex2) ? glyphIndex2 : (ushort)0;
                        j += contentChar.UnicodeLength;
                    }
                }
            }
        }

        /// <summary>
        /// Scale is 1 for normal string rendering and &lt; 1 when it's the last word and TJ wordSpacing >= 0
        /// </summary>
        private static IEnumerable<double> CalculateAdvanceWidths(PdfBasicFont font, GlyphTypeface glyphTypeface, PdfTextContent textContent, string text, ushort[] glyphIndices, PdfContentChar[] contentChars, bool displacementDefined, double scale)
        {
            // Width per glyph is ((glyph width - next char's adjustment) * size + Tc + Tw if
            // space) * Th, clamped at zero and scaled. Example: width 0.5, size 12, next
            // adjustment 100 (0.1), no spacing, scaling 1 gives (0.5 - 0.1) * 12 = 4.8.
            PdfTextFormatData textData = textContent.formatData.Text;
            double scaledFontSize = textData.Size;
            double cs = textData.CharacterSpacing;
            double ws = textData.WordSpacing;
            double hs = textData.HorizontalScaling;

            double[] positionAdjustArray = GetPositionAdjustments(contentChars).ToArray();

            int i = 0;
            int textIndex = 0;

            foreach (double ga in GetGlyphAdvanceWidths(font, glyphTypeface, glyphIndices, contentChars, displacementDefined))
            {
                // A TJ adjustment stored on a char moves that char, so it shrinks the previous
                // glyph's advance; the last glyph gets none.
                double posAdjust = i < positionAdjustArray.Length - 1 ? positionAdjustArray[i + 1] : 0;
                // Word spacing applies when the char's first text unit is a space, whatever its
                // code.
                double aw = (ga - posAdjust) * scaledFontSize + cs + (text[textIndex] == ' ' ? ws : 0);
                aw *= hs;
                // http://partners.adobe.com/public/developer/en/pdf/PDFReference16.pdf Sec 5.3.3
                if (aw < 0)
                    aw = 0;
                // The clamp comes before the scale, so the scale cannot make a width negative.
                yield return scale * aw;
                textIndex += contentChars[i].UnicodeLength;
                i++;
            }
        }

        private static IEnumerable<double> GetGlyphAdvanceWidths(PdfBasicFont font, GlyphTypeface glyphTypeface, ushort[] glyphIndices, PdfContentChar[] contentChars, bool displacementDefined)
        {
            PdfType3Font type3Font = font as PdfType3Font;

            // WPF's GlyphRun class explicitly multiplies it's specified advance widths by 1/1000
            // regardless of the font matrix value. This means that to make things work in WPF
            // we have to specify the advance widths in units of 1000ths regardless of the matrix
            // value. So, get the scaling factor from the font matrix and use this when calculating
            // the widths specified in the widths array/glyph dictionary.
            double scaleFactor = type3Font != null ? type3Font.FontMatrix.M11 : 0.001;

            if (displacementDefined)
            {
                foreach (PdfContentChar ch in contentChars)
                    yield return ch.Displacement * scaleFactor;
            }
            else
            {
                // Without PDF displacements the typeface's own em-relative widths are used, and
                // unknown glyph indices get zero width.
                foreach (ushort glyphIndex in glyphIndices)
                    yield return glyphTypeface.AdvanceWidths.TryGetValue(glyphIndex, out double width) ? width : 0;
            }
        }

        private static IEnumerable<double> GetPositionAdjustments(PdfContentChar[] contentChars)
        {
            // TJ adjustments are in thousandths of a text unit, so 250 becomes 0.25.
            foreach (PdfContentChar c in contentChars)
                yield return c.PositionAdjustment / 1000.0;
        }
    }
}
