/*
 * Models one text-showing operation, keeping the raw string, its decoded Unicode form, the text
 * matrix and per-character kerning adjustments. ToVisuals combines the caller's matrix with the
 * drawing state into a full text matrix and splits the decoded text at whitespace into word boxes.
 * CalculateTotalAdvanceWidth sums the same per-glyph advances. Each advance comes from
 * CalculateAdvanceWidths, which takes raw glyph widths from GetGlyphAdvanceWidths and adds
 * character spacing, word spacing, horizontal scaling and adjustments.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.TextFormatting;
using External.Fixed.StructureRecognition;

namespace External.Fixed.Content
{
    internal sealed class TextDrawing : ContentDrawing
    {
        public TextDrawing(string text, Matrix textTransform, DrawingState state, IList<KeyValuePair<int, double>> adjustments)
            : base(state)
        {
            // Text is required because every later step indexes it or its decoded form.
            if (text == null)
                throw new ArgumentNullException(nameof(text));

            // TextBytes keeps the undecoded string, whose chars are read back as byte values
            // through ISO-8859-1 when codes are rebuilt.
            TextBytes = text;
            // Decoding prefers the font's UnicodeMap, then its Encoding; with neither, or with no
            // font, Text is the raw string unchanged.
            Text = state.TextFont?.UnicodeMap != null
                ? state.TextFont.UnicodeMap.Decode(text, state.TextFont.IsCid)
                : state.TextFont?.Encoding != null
                ? state.TextFont.Encoding.Decode(text)
                : text;
            TextTransform = textTransform;
            Adjustments = adjustments;
        }

        public string TextBytes { get; private set; }

        public string Text { get; private set; }

        public Matrix TextTransform { get; private set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DrawingType DrawingType => DrawingType.Text;

        /// <summary>
        /// Pairs of character index and amount in thousandths of a text unit. Keys must be in
        /// ascending order, because GetAdjustment moves past an entry only when the current index
        /// equals its key.
        /// </summary>
        public IList<KeyValuePair<int, double>> Adjustments { get; private set; }

        public override string ToText()
        {
            return Text;
        }

        public IEnumerable<TextVisual> ToVisuals(Matrix ctm)
        {
            var state = State;

            // horizontalScale multiplies only the X scales of the combined matrix and the text
            // matrix, so the advances it scales come out in the same units as x1.
            ctm = ctm.Prepend(state.Transform);
            double horizontalScale = ctm.ScaleX * TextTransform.ScaleX;

            // Font matrix: font size times horizontal scaling percent on X, font size on Y, rise
            // as vertical offset. Size 12, scaling 100 and rise 0 give a 12 by 12 scale.
            var matrix = new Matrix(
                state.TextFontSize * state.TextHorizontalScale / 100, 0,
                0, state.TextFontSize, 0, state.TextRise);
            // Prepend order applies the font matrix first, then the text matrix, then the combined
            // ctm; a result that IsSupportedText rejects yields no visuals.
            matrix = ctm.Prepend(TextTransform.Prepend(matrix));
            if (!matrix.IsSupportedText)
                yield break;

            Rectangle bounds;

            int charIndex = 0;
            int chunkIndex = 0;
            int textLength = 0;

            // descent is minus the Y scale, so a box spans baseline minus Ascent times descent to
            // baseline minus Descent times descent. Y scale 12 and Ascent 0.8 put the top at
            // baseline plus 9.6.
            double descent = -matrix.ScaleY;
            double baseline = matrix.TranslateY;
            double x1 = matrix.TranslateX;
            double width = 0;

            // Non-whitespace extends the current word; whitespace closes it and moves x1 past the
            // word and the space. Advances 5, 5, 3, 5 for "ab c" give "ab" from x1 to x1+10 and
            // "c" starting at x1+13.
            foreach (double advanceWidth in CalculateAdvanceWidths(horizontalScale))
            {
                if (!char.IsWhiteSpace(Text[charIndex]))
                {
                    width += advanceWidth;
                    textLength++;
                }
                else
                {
                    if (textLength > 0)
                    {
                        bounds = new Rectangle(x1, baseline - (state.TextFont?.Ascent ?? 0) * descent, x1 + width, baseline - (state.TextFont?.Descent ?? 0) * descent);
                        yield return new TextVisual(bounds, baseline, Text.Substring(chunkIndex, textLength), state.TextFont, descent, state.ToFontColor().GetValueOrDefault());
                    }

                    // Consecutive whitespace only advances x1 and produces no visual.
                    chunkIndex = charIndex + 1;
                    textLength = 0;
                    x1 += width + advanceWidth;
                    width = 0;
                }

                charIndex++;
            }

            // The last word has no trailing whitespace to close it, so it is emitted here.
            if (textLength > 0)
            {
                bounds = new Rectangle(x1, baseline - (state.TextFont?.Ascent ?? 0) * descent, x1 + width, baseline - (state.TextFont?.Descent ?? 0) * descent);
                yield return new TextVisual(bounds, baseline, Text.Substring(chunkIndex, textLength), state.TextFont, descent, state.ToFontColor().GetValueOrDefault());
            }
        }

        /// <summary>
        /// Passing a scale of 1 gives the width in the units of the font matrix, before the text
        /// matrix and ctm are applied.
        /// </summary>
        public double CalculateTotalAdvanceWidth(double scale)
        {
            double width = 0;
            foreach (double w in CalculateAdvanceWidths(scale))
                width += w;

            return width;
        }

        /// <summary>
        /// Each advance is ((w − adjustment/1000) × fontSize + charSpace + wordSpace for ' ' only)
        /// × scaling/100 × scale. For w 0.5, size 10, charSpace 1, scaling 100 and scale 1, the
        /// advance is 6. Other whitespace gets no word spacing.
        /// </summary>
        private IEnumerable<double> CalculateAdvanceWidths(double scale)
        {
            double fontSize = State.TextFontSize;
            double charSpace = State.TextCharSpace;
            double wordSpace = State.TextWordSpace;
            double horizontalScale = State.TextHorizontalScale / 100;

            int index = 0;
            int ajustmentIndex = 0;
            foreach (double w in GetGlyphAdvanceWidths())
            {
                double adjustment = GetAdjustment(ref ajustmentIndex, index);
                yield return ((w - (adjustment / 1000)) * fontSize + charSpace
                    + (Text[index] == ' ' ? wordSpace : 0))
                    * horizontalScale * scale;

                index++;
            }
        }

        /// <summary>
        /// Widths are in units of the font size, with per-mille map entries divided by 1000. A
        /// width map gives one value per code, read as the text was decoded (byte pairs joined where
        /// Decode joined them), otherwise there is one per decoded character.
        /// Without a font, all widths are zero.
        /// </summary>
        private IEnumerable<double> GetGlyphAdvanceWidths()
        {
            Font font = State.TextFont;
            if (font != null)
            {
                if (font.WidthMap != null)
                {
                    var widthMap = font.WidthMap;
                    GlyphTypeface typeface = null;
                    // Widths are looked up by the same codes Decode uses: with a UnicodeMap and a
                    // NUL or CID font, char pairs become big-endian 16-bit codes, so "\0A" reads
                    // as 0x0041.
                    string codes = font.UnicodeMap != null && (TextBytes.Contains("\0") || font.IsCid)
                        ? Encoding.BigEndianUnicode.GetString(Encoding.GetEncoding("iso-8859-1").GetBytes(TextBytes))
                        : TextBytes;
                    for (int i = 0; i < codes.Length; i++)
                    {
                        var width = widthMap[codes[i]];
                        if (width == null)
                        {
                            // The typeface is loaded only once, on the first code the width map
                            // lacks.
                            if (typeface == null)
                                typeface = GetGlyphTypeface();
                            yield return typeface.AdvanceWidths[GetGlyphIndex(typeface, Text, TextBytes, i)];
                        }
                        else
                            yield return width.Value / 1000;
                    }
                }
                else
                {
                    // With no width map, each decoded character uses the typeface advance of its
                    // glyph, and a missing glyph counts as 0.
                    GlyphTypeface typeface = GetGlyphTypeface();
                    for (int i = 0; i < Text.Length; i++)
                    {
                        double value;
                        yield return
                            typeface.AdvanceWidths.TryGetValue(GetGlyphIndex(typeface, Text, TextBytes, i), out value) ?
                                value :
                                0;
                    }
                }
            }
            else
            {
                // With no font, there is one zero width per raw char.
                for (int i = 0; i < TextBytes.Length; i++)
                    yield return 0;
            }
        }

        /// <summary>
        /// When the typeface has a character map, the decoded char is looked up and an unknown char
        /// gives glyph 0. Otherwise the raw code is the glyph index. When the raw string is twice
        /// the decoded length, the second char of each pair is used, so "\0A" at index 0 gives
        /// 0x41.
        /// </summary>
        private static ushort GetGlyphIndex(GlyphTypeface glyphTypeface, string text, string textBytes, int index)
        {
            if (glyphTypeface.CharacterToGlyphMap.Count > 0)
            {
                ushort glyphIndex;
                return glyphTypeface.CharacterToGlyphMap.TryGetValue(text[index], out glyphIndex) ? glyphIndex : (ushort)0;
            }
            if (textBytes.Length == 2 * text.Length)
            {
                index = index * 2 + 1;
                return textBytes[index];
            }
            return textBytes[index];
        }

        private double GetAdjustment(ref int adjustmentIndex, int charIndex)
        {
            // With no adjustments, or once all are consumed, the adjustment is zero.
            if (Adjustments == null || adjustmentIndex >= Adjustments.Count)
                return 0;

            KeyValuePair<int, double> adjustment = Adjustments[adjustmentIndex];
            if (adjustment.Key == charIndex)
            {
                adjustmentIndex++;
                return adjustment.Value;
            }
            return 0;
        }

        /// <summary>
        /// Called only when TextFont is non-null. It uses the font's own WPF typeface, or the
        /// fallback chosen for Text when that is null.
        /// </summary>
        private GlyphTypeface GetGlyphTypeface()
        {
            return State.TextFont.ToWpfGlyphTypeface() ?? State.TextFont.GetFallbackGlyphTypeface(Text);
        }
    }
}
