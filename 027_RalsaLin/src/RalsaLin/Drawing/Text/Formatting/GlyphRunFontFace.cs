/*
 * Describes the font behind a glyph run: a canonical glyph typeface, an optional composite device
 * font with its name, and units per em. Character-to-glyph mapping, advance widths and a
 * bold-simulation advance increment are read lazily and cached, each with its own flag so a null
 * result is cached too. Equality and hashing consider only the typeface identity and the device
 * font name.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Drawing.Text.Common;
using RalsaLin.Drawing.Text.Fonts;

namespace RalsaLin.Drawing.Text.Formatting {
    internal sealed class GlyphRunFontFace : IEquatable<GlyphRunFontFace> {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool characterToGlyphInitialized;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool advanceWidthsInitialized;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool boldSimulationAdvanceIncrementInitialized;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ICharacterToGlyphProvider characterToGlyph;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private IGlyphMetricsProvider advanceWidths;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private IGlyphMetricsProvider boldSimulationAdvanceIncrement;

        public CanonicalGlyphTypeface Typeface { get; private set; }
        public CanonicalCompositeTypeface DeviceFont { get; private set; }
        public string DeviceFontName { get; private set; }
        public int UnitsPerEm { get; }

        /// <summary>
        /// Prefers the device font when one is set, else the glyph typeface.
        /// </summary>
        internal CanonicalTypeface DeviceFontOrTypeface => DeviceFont ?? (CanonicalTypeface)Typeface;

        /// <summary>
        /// Leaves every property null and marks each provider as resolved, so all three provider
        /// getters return null.
        /// </summary>
        internal GlyphRunFontFace() {
            characterToGlyphInitialized = advanceWidthsInitialized = boldSimulationAdvanceIncrementInitialized =true;
        }

        internal GlyphRunFontFace(CanonicalGlyphTypeface typeface, CanonicalCompositeTypeface deviceFont, string deviceFontName) {
            this.Typeface = typeface;
            this.DeviceFont = deviceFont;
            this.DeviceFontName = deviceFontName;
            // Faces with a device font name use a fixed 1000 units per em. Others take it from the
            // typeface, which must then be non-null.
            this.UnitsPerEm = deviceFontName == null ? typeface.UnitsPerEm : 1000;
        }

        public ICharacterToGlyphProvider CharacterToGlyph {
            get {
                if (!characterToGlyphInitialized) {
                    characterToGlyph = Typeface?.CharacterToGlyph;
                    characterToGlyphInitialized = true;
                }
                return characterToGlyph;
            }
        }

        public IGlyphMetricsProvider AdvanceWidths {
            get {
                if (!advanceWidthsInitialized) {
                    advanceWidths = Typeface?.AdvanceWidths;
                    advanceWidthsInitialized = true;
                }
                return advanceWidths;
            }
        }

        /// <summary>
        /// Non-null only for a bold-simulated typeface; any other typeface, or none, caches null.
        /// </summary>
        public IGlyphMetricsProvider BoldSimulationAdvanceIncrement {
            get {
                if (!boldSimulationAdvanceIncrementInitialized) {
                    if (Typeface?.IsBoldSimulated == true) {
                        boldSimulationAdvanceIncrement = new BoldSimulationGlyphAdvanceIncrementProvider(UnitsPerEm, Typeface.NumberOfContours);
                    }
                    boldSimulationAdvanceIncrementInitialized = true;
                }
                return boldSimulationAdvanceIncrement;
            }
        }

        /// <summary>
        /// Widens each glyph by 2% of the em, rounded: 2048 units per em gives 41, and 1000 gives
        /// 20. Glyphs reporting zero contours get no increment; without contour data every glyph
        /// gets it.
        /// </summary>
        private sealed class BoldSimulationGlyphAdvanceIncrementProvider : IGlyphMetricsProvider {
            private readonly int increment;
            private readonly IGlyphMetricsProvider numberOfContours;

            public BoldSimulationGlyphAdvanceIncrementProvider(int unitsPerEm, IGlyphMetricsProvider numberOfContours) {
                increment = (int)(unitsPerEm * 0.02 + 0.5);
                this.numberOfContours = numberOfContours;
            }

            public int this[int glyphIndex] {
                get {
                    if (numberOfContours != null && numberOfContours[glyphIndex] == 0) {
                        return 0;
                    }
                    return increment;
                }
            }
        }

        /// <summary>
        /// Replaces the font identity only; UnitsPerEm and any providers already cached keep their
        /// earlier values.
        /// </summary>
        internal void Set(CanonicalGlyphTypeface typeface, CanonicalCompositeTypeface deviceFont, string deviceFontName) {
            this.Typeface = typeface;
            this.DeviceFont = deviceFont;
            this.DeviceFontName = deviceFontName;
        }

        public override bool Equals(object obj) => obj is GlyphRunFontFace other && Equals(other);
        /// <summary>
        /// DeviceFont itself is not compared, only its name. Two faces with null typefaces are
        /// equal when the names match.
        /// </summary>
        public bool Equals(GlyphRunFontFace other) => (Typeface is null ? other.Typeface is null : other.Typeface is not null && Typeface.Id.Equals(other.Typeface.Id)) && DeviceFontName == other.DeviceFontName;

        /// <summary>
        /// Mixes in the same two parts that Equals compares, so equal faces hash alike; a null name
        /// adds nothing to a typeface hash.
        /// </summary>
        public override int GetHashCode() {
            int hash;
            if (Typeface is not null) {
                hash = Typeface.Id.GetHashCode();
                if (DeviceFontName is not null) {
                    hash = Hash.Multiply(hash) + DeviceFontName.GetHashCode();
                }
            } else {
                hash = DeviceFontName?.GetHashCode() ?? 0;
            }
            return Hash.Scramble(hash);
        }
    }
}
