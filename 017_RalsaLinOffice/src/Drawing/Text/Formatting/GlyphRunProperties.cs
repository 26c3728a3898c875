using System;
using System.Linq;

namespace RalsaLin.Office.Drawing.Text.Formatting
{
    /// <summary>
    /// Defines properties that apply to a <see cref="GlyphRun"/> such
    /// as font rendering size, or character rendering effects.
    /// </summary>
    internal sealed class GlyphRunProperties : IEquatable<GlyphRunProperties>
    {
        /// <summary>
        /// Gets the device font to render the <see cref="GlyphRun"/>.
        /// </summary>
        /// <value>
        /// A <see cref="GlyphRunFont"/> object.
        /// </value>
        public GlyphRunFont Font { get; }

        /// <summary>
        /// Gets the XML language tag of the characters being displayed, or null 
        /// to use the language tag inherited from the parent element.
        /// </summary>
        /// <remarks>
        /// For example, a <see cref="GlyphRun"/> with text "box" will be rendered differently
        /// depending on the language tag of the enclosing element.  "box" means
        /// a container in English whereas it means a kind of Chinese food when
        /// rendered in zh-CN.
        /// </remarks>
        /// <value>The XML language tag, or null.</value>
        public Language Language { get; private set; }

        /// <summary>
        /// Gets the fore color of the glyphs, or null to use the foreground color
        /// inherited from the parent element.
        /// </summary>
        /// <value>The glyph color, or null.</value>
        public Color Color { get; private set; }

        /// <summary>
        /// Gets the flow direction of the paragraph being displayed.
        /// </summary>
        /// <value>The paragraph flow direction.</value>
        public FlowDirection FlowDirection { get; private set; }

        // ---------------------------------------------------------------------

        internal GlyphRunProperties()
        {
            // The parameterless form exists so GlyphRunBuffer can fill it in later through Set.
            Font = new GlyphRunFont();
        }

        internal GlyphRunProperties(GlyphRunFont font, Language language, Color color, FlowDirection flowDirection)
        {
            this.Font = font;
            this.Language = language;
            this.Color = color;
            this.FlowDirection = flowDirection;
        }

        // ---------------------------------------------------------------------

        internal void Set(CanonicalGlyphTypeface typeface, CanonicalCompositeTypeface deviceFont, string deviceFontName, double size,
            Language language, Color color, FlowDirection flowDirection)
        {
            // Mutates the shared font in place; instances held by the cache must never reach this
            // method.
            Font.Set(typeface, deviceFont, deviceFontName, size);
            this.Language = language;
            this.Color = color;
            this.FlowDirection = flowDirection;
        }

        // ---------------------------------------------------------------------

        public override bool Equals(object obj)
        {
            GlyphRunProperties other = obj as GlyphRunProperties;

            if (other == null)
                return false;

            return Equals(other);
        }

        public bool Equals(GlyphRunProperties other)
        {
            // Language is compared by reference, so two equal tags held in different instances do
            // not match. other must not be null.
            return Font.Equals(other.Font)
                && ReferenceEquals(Language, other.Language)
                && Color == other.Color
                && FlowDirection == other.FlowDirection;
        }

        public override int GetHashCode()
        {
            int hashCode = Font.GetHashCode();

            // A null Language adds nothing to the hash, which keeps it in line with Equals.
            if (Language != null)
                hashCode = Hash.Multiply(hashCode) + Language.GetHashCode();

            hashCode = Hash.Multiply(hashCode) + Color.GetHashCode();
            hashCode = Hash.Multiply(hashCode) + FlowDirection.GetHashCode();

            return Hash.Scramble(hashCode);
        }
    }
}
