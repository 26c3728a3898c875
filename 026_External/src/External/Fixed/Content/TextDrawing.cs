/*
 * Models a run of glyphs drawn on a fixed page and computes its advance widths. It holds the text,
 * an optional parallel string of per-character bytes, a transform and a list of position
 * adjustments, and ToText returns the text unchanged. CalculateTotalAdvanceWidth sums the lazily
 * produced sequence from CalculateAdvanceWidths. That method either reads the font's character
 * width map or, when bytes are present, looks up glyphs in a GlyphTypeface chosen from the drawing
 * state's font, weight and style. Adjustments are consumed in order by one cursor while the
 * characters are walked, so they must be sorted by character index.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows.Markup;
using System.Windows.Media;
using System.Windows;
using System.Diagnostics;
using External.Fixed.StructureRecognition;

namespace External.Fixed.Content
{
    /// <summary>
    /// Represents a drawing that contains glyphs.
    /// </summary>
    sealed class TextDrawing : ContentDrawing
    {
        /// <summary>
        /// Holds one byte per character of Text, read at the same index; characters past its end
        /// are mapped by the character alone.
        /// </summary>
        private string textBytes;
        private string text;
        private Matrix textTransform;
        /// <summary>
        /// Pairs of character index and adjustment value; the value is divided by 1000 and added to
        /// that character's advance.
        /// </summary>
        private IList<KeyValuePair<int, double>> adjustments;
    
        /// <summary>
        /// Gets TextBytes.
        /// </summary>
        public string TextBytes
        {
            get
            {
                return this.textBytes;
            }
            private set
            {
                this.textBytes = value;
            }
        }

        /// <summary>
        /// Gets Text.
        /// </summary>
        public string Text
        {
            get
            {
                return this.text;
            }
            private set
            {
                this.text = value;
            }
        }

        /// <summary>
        /// Gets TextTransform.
        /// </summary>
        public Matrix TextTransform
        {
            get
            {
                return this.textTransform;
            }
            private set
            {
                this.textTransform = value;
            }
        }

        /// <summary>
        /// Gets Adjustments.
        /// </summary>
        public IList<KeyValuePair<int, double>> Adjustments
        {
            get
            {
                return this.adjustments;
            }
            private set
            {
                this.adjustments = value;
            }
        }
    
        /// <summary>
        /// Gets DrawingType.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DrawingType DrawingType
        {
            get
            {
                return DrawingType.Text;
            }
        }

        public override string ToText()
        {
            return this.Text;
        }

        public double CalculateTotalAdvanceWidth(double scale)
        {
            // The widths are produced lazily, so the glyph typeface and the font maps are read
            // only when Sum enumerates them.
            return this.CalculateAdvanceWidths(scale).Sum();
        }
        /// <summary>
        /// When TextBytes is null, widths come from the font's character width map and are scaled
        /// here; otherwise they are raw glyph advances plus adjustments, scaled the same way.
        /// </summary>
        private IEnumerable<double> CalculateAdvanceWidths(double scale)
        {
            GlyphTypeface notdef = this.GetGlyphTypeface();
            if (this.TextBytes == null)
            {
                foreach (double advanceWidth in this.GetGlyphAdvanceWidths())
                {
                    yield return advanceWidth * scale;
                }
            }
            else
            {
                // item is the adjustment cursor that GetAdjustment moves forward across all
                // characters; num is the character index.
                int item = 0;
                int num = 0;
                while (num < this.Text.Length)
                {
                    int num3;
                    double advanceWidth2;
                    // When TextBytes is shorter than Text, the trailing characters are looked up
                    // by their character value alone instead of the combined key.
                    if (num >= this.TextBytes.Length)
                    {
                        num3 = notdef.CharacterToGlyphMap[this.Text[num]];
                        advanceWidth2 = notdef.AdvanceWidths[(ushort)num3];
                    }
                    else
                    {
                        num3 = TextDrawing.GetGlyphIndex(notdef, this.Text, this.TextBytes, num);
                        advanceWidth2 = notdef.AdvanceWidths[(ushort)num3];
                    }
                    // Example: advance 0.5 with adjustment value -120 gives (0.5 - 0.12) * scale;
                    // with scale 10 that is 3.8.
                    yield return (advanceWidth2 + (double)this.GetAdjustment(ref item, num)) * scale;
                    num++;
                }
            }
            yield break;
        }
        private IEnumerable<double> GetGlyphAdvanceWidths()
        {
            Font font = this.State.Font;
            int glyphCount = font.GlyphCount;
            CharWidthMap charWidthMap = font.CharWidthMap;
            int item = 0;
            double? num = null;
            // Walks Text by code point; the step at the loop's end moves two places over a
            // surrogate pair so its halves are not measured separately.
            while (item < this.Text.Length)
            {
                int num2 = (int)char.ConvertToUtf32(this.Text, item);
                ushort item2 = (ushort)font.CharWidthMap.MapCharToGlyphIndex((char)num2);
                // A glyph index within the font's glyph count uses the width map value divided by
                // 1000, so 600 becomes 0.6; otherwise the fixed value below is used.
                if (item2 < glyphCount)
                {
                    double num3 = (double)charWidthMap[(int)num2] / 1000.0;
                    double num4;
                    if (num == null)
                    {
                        num4 = num3;
                    }
                    else
                    {
                        num4 = num3 + num.GetValueOrDefault();
                    }
                    yield return num4;
                }
                else
                {
                    double num3 = 0.30000001192092896;
                    double num4;
                    if (num == null)
                    {
                        num4 = num3;
                    }
                    else
                    {
                        num4 = num3 + num.GetValueOrDefault();
                    }
                    yield return num4;
                }
                item += char.IsSurrogatePair(this.Text, item) ? 2 : 1;
            }
            yield break;
        }
        private static ushort GetGlyphIndex(GlyphTypeface glyphTypeface, string text, string textBytes, int index)
        {
            // The lookup key packs the character's code point above its byte: 'A' (0x41) with byte
            // 0x03 gives 0x4103.
            int c = (char.ConvertToUtf32(text, index) << 8) + (int)textBytes[index];
            return glyphTypeface.CharacterToGlyphMap[c];
        }
        private double GetAdjustment(ref int adjustmentIndex, int charIndex)
        {
            // Only the adjustment at the cursor is checked, and it applies once its Key is at or
            // before charIndex, so each character takes at most one adjustment and entries must be
            // sorted by Key to land where intended.
            if (this.Adjustments != null && adjustmentIndex < this.Adjustments.Count && this.Adjustments[adjustmentIndex].Key <= charIndex)
            {
                double result = this.Adjustments[adjustmentIndex].Value / 1000.0;
                adjustmentIndex++;
                return result;
            }
            return 0.0;
        }
        private GlyphTypeface GetGlyphTypeface()
        {
            XpsFont xpsFont = this.State.Font as XpsFont;
            // The font's own GlyphTypeface is returned when the state font is an XpsFont and the
            // weight is normal or the style is neither italic nor oblique.
            if (xpsFont != null && (this.State.FontWeight == FontWeights.Normal || (this.State.FontStyle != FontStyles.Italic && this.State.FontStyle != FontStyles.Oblique)))
            {
                return xpsFont.GlyphTypeface;
            }
            XpsFontFamilyName xpsFontFamilyName = new XpsFontFamilyName(this.State.Font.FontFamilyName);
            // Artificial bold and italic flags are set from the state's weight and style only for
            // a family name not already marked artificial bold.
            if (!xpsFontFamilyName.IsArtificialBold)
            {
                if (this.State.FontWeight != FontWeights.Normal)
                {
                    xpsFontFamilyName.IsArtificialBold = true;
                }
                if (this.State.FontStyle == FontStyles.Italic || this.State.FontStyle == FontStyles.Oblique)
                {
                    xpsFontFamilyName.IsArtificialItalic = true;
                }
            }
            return XpsTypeface.GetTypeface(xpsFont as Font, xpsFontFamilyName.Typeface, this.State.FontStyle, this.State.FontWeight);
        }
    }
}
