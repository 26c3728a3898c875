/*
 * Wraps a WPF Typeface together with the glyph typeface, width and Unicode maps, encoding and
 * vertical metrics of one font, and exposes them as read-only properties. The full constructor
 * resolves the glyph typeface and derives ascent and descent from the best source available; the
 * name-only constructor fills in just the typeface. The display name and the width of a space are
 * computed on first use and cached. When no glyph typeface is held, WPF's own font fallback is
 * consulted by laying out text into a drawing and taking the typeface of its first glyph run.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Windows;
using System.Windows.Media;

namespace External.Fixed.Content
{
    internal sealed class Font
    {
        private readonly Typeface typeface;
        private readonly GlyphTypeface glyphTypeface; // null if system font not found and fallback font used
        private readonly CharWidthMap widthMap;
        private readonly UnicodeMap unicodeMap;
        private readonly FontEncoding encoding;
        private readonly double ascent;
        private readonly double descent;
        private readonly bool isCid;
        private string name;
        private double? whitespaceAdvanceWidth;

        /// <summary>
        /// Ascent comes from the glyph typeface if one was given or found, otherwise from the
        /// supplied value in thousandths of an em (891 becomes 0.891), otherwise from the font
        /// family's baseline. Descent follows the same order and is negative below the baseline: a
        /// glyph Baseline of 0.9 and a Height of 1.15 give -0.25.
        /// </summary>
        public Font(Typeface typeface, GlyphTypeface glyphTypeface, CharWidthMap widthMap, UnicodeMap unicodeMap,
                    FontEncoding encoding, double? ascent, double? descent, bool isCid)
        {
            this.typeface = typeface;
            if (glyphTypeface == null)
            {
                // If the typeface has no matching glyph typeface, the out value is null and the
                // field stays null.
                typeface.TryGetGlyphTypeface(out glyphTypeface);
            }

            this.glyphTypeface = glyphTypeface;
            this.widthMap = widthMap;
            this.unicodeMap = unicodeMap;
            this.encoding = encoding;

            if (this.glyphTypeface != null)
            {
                this.ascent = this.glyphTypeface.Baseline;
            }
            else if (ascent != null)
            {
                this.ascent = ascent.Value / 1000;
            }
            else
            {
                this.ascent = typeface.FontFamily.Baseline;
            }

            if (this.glyphTypeface != null)
            {
                this.descent = this.ascent - glyphTypeface.Height;
            }
            else if (descent != null)
            {
                this.descent = descent.Value / 1000;
            }
            else
            {
                this.descent = typeface.FontFamily.Baseline - typeface.FontFamily.LineSpacing;
            }

            this.isCid = isCid;
        }

        /// <summary>
        /// Only the typeface is set here. The glyph typeface, maps and encoding stay null and
        /// ascent and descent are 0, so GetWhitespaceAdvanceWidth takes the fallback path.
        /// </summary>
        public Font(string name, bool bold, bool italic)
        {
            this.typeface = new Typeface(new FontFamily(name), italic ? FontStyles.Italic : FontStyles.Normal, bold ? FontWeights.Bold : FontWeights.Normal, FontStretches.Normal);
        }

        public string Name
        {
            get
            {
                // Built on the first read and cached in the name field.
                if (this.name == null)
                {
                    string name = this.typeface.FontFamily.Source; // unlike Typeface.FaceName, preserves "MT" suffix in Arial Narrow and Times New Roman
                    if (name.StartsWith(@"./#", StringComparison.Ordinal)) // path/filename embedded after encoded subset prefix
                    {
                        name = name.Substring(3);
                    }

                    // Normal and Bold weights add no suffix. Any other weight is appended once: a
                    // SemiBold face named X becomes "X SemiBold" unless the name already ends that
                    // way.
                    var weight = this.typeface.Weight;
                    if (weight != FontWeights.Normal && weight != FontWeights.Bold)
                    {
                        string weightSuffix = " " + weight.ToString();
                        if (!name.EndsWith(weightSuffix, StringComparison.Ordinal))
                        {
                            name += weightSuffix;
                        }
                    }

                    if (name == "TimesNewRoman")
                    {
                        name = "Times New Roman";
                    }

                    this.name = name;
                }

                return this.name;
            }
        }

        public bool Bold
        {
            get { return this.typeface.Weight == FontWeights.Bold; }
        }

        public bool Italic
        {
            // Oblique also counts as italic.
            get { return this.typeface.Style == FontStyles.Italic || this.typeface.Style == FontStyles.Oblique; }
        }

        public CharWidthMap WidthMap
        {
            get { return this.widthMap; }
        }

        public UnicodeMap UnicodeMap
        {
            get { return this.unicodeMap; }
        }

        public FontEncoding Encoding
        {
            get { return this.encoding; }
        }

        public double Ascent
        {
            get { return this.ascent; }
        }

        public double Descent
        {
            get { return this.descent; }
        }

        public bool IsCid
        {
            get { return this.isCid; }
        }

        /// <summary>
        /// Not guaranteed to succeed, especially for fallback fonts
        /// </summary>
        public GlyphTypeface ToWpfGlyphTypeface()
        {
            return this.glyphTypeface;
        }

        public double GetWhitespaceAdvanceWidth()
        {
            if (this.whitespaceAdvanceWidth == null)
            {
                // The space is character U+0020, and glyph 0 is used if the typeface has no
                // mapping for it. The width is in em units and is cached after the first call.
                var glyphTypeface = this.glyphTypeface ?? GetFallbackGlyphTypeface(" ");
                ushort glyphIndex;
                if (!glyphTypeface.CharacterToGlyphMap.TryGetValue(0x0020, out glyphIndex))
                    glyphIndex = 0;

                this.whitespaceAdvanceWidth = glyphTypeface.AdvanceWidths[glyphIndex];
            }

            return this.whitespaceAdvanceWidth.Value;
        }

        public GlyphTypeface GetFallbackGlyphTypeface(string text)
        {
            // Lays the text out at size 10 only so WPF picks a typeface; the drawn geometry is
            // discarded. Returns the typeface of the first glyph run, or null when the drawing
            // holds none.
            var ft = new FormattedText(text, System.Globalization.CultureInfo.InvariantCulture, FlowDirection.LeftToRight, this.typeface, 10, Brushes.Black);
            var group = new DrawingGroup();

            using (var dc = group.Open())
            {
                dc.DrawText(ft, new System.Windows.Point());
            }

            foreach (var glyphRun in GetContentDrawings<GlyphRunDrawing>(group))
            {
                return glyphRun.GlyphRun.GlyphTypeface;
            }

            return null;
        }

        /// <summary>
        /// Walks the drawing tree depth-first, descending into nested groups and yielding every
        /// other child cast to T in order.
        /// </summary>
        private static IEnumerable<T> GetContentDrawings<T>(DrawingGroup group) where T : System.Windows.Media.Drawing
        {
            foreach (var contentDrawing in group.Children)
            {
                var subgroup = contentDrawing as DrawingGroup;
                if (subgroup != null)
                {
                    foreach (var subgroupItem in GetContentDrawings<T>(subgroup))
                    {
                        yield return subgroupItem;
                    }
                }
                else
                {
                    yield return (T)contentDrawing;
                }
            }
        }
    }
}
