/*
 * Stores paragraph-level formatting (default run properties, direction, alignment, indent and line
 * height) and turns it into WPF's abstract TextParagraphProperties on demand. Equals and
 * GetHashCode compare by content, which lets instances act as dictionary keys for sharing equal
 * settings. The single-value setters report whether anything changed. GetWpf builds its WPF
 * adapter once and then keeps returning that same object.
 */
using System.Windows.Media.TextFormatting;

namespace RalsaLin.Drawing.Text.Formatting
{
    internal sealed class TextParagraphProperties : System.IEquatable<TextParagraphProperties>
    {
        /// <summary>
        /// Adapter created by the first GetWpf call and reused afterwards.
        /// </summary>
        WpfTextParagraphProperties wpf;

        public TextRunProperties TextProperties { get; }
        public FlowDirection FlowDirection { get; private set; }
        public TextAlignment TextAlignment { get; private set; }
        public double Indent { get; private set; }
        public double LineHeight { get; private set; }

        /// <summary>
        /// Leaves direction, alignment, indent and line height at their zero defaults, with fresh
        /// run properties for Set to fill.
        /// </summary>
        internal TextParagraphProperties()
        {
            this.TextProperties = new TextRunProperties();
        }

        internal TextParagraphProperties(TextRunProperties textProperties, FlowDirection flowDirection, TextAlignment textAlignment, double indent, double lineHeight)
        {
            this.TextProperties = textProperties;
            this.FlowDirection = flowDirection;
            this.TextAlignment = textAlignment;
            this.Indent = indent;
            this.LineHeight = lineHeight;
        }

        internal void Set(ITypeface typeface, double size, Language language, Color color, TypographyFeatures typographyFeatures, TextDecoration underline, TextDecoration strikethrough, FlowDirection flowDirection, TextAlignment textAlignment, double indent, double lineHeight)
        {
            // TextProperties keeps the same object; its own Set receives the run-level values.
            TextProperties.Set(typeface, size, language, color, typographyFeatures, underline, strikethrough);
            this.FlowDirection = flowDirection;
            this.TextAlignment = textAlignment;
            this.Indent = indent;
            this.LineHeight = lineHeight;
        }

        /// <summary>
        /// Returns true only when the stored value differed; assigning the same value leaves it
        /// untouched and returns false.
        /// </summary>
        internal bool SetFlowDirection(FlowDirection value)
        {
            if (this.FlowDirection != value)
            {
                FlowDirection = value;
                return true;
            }

            return false;
        }

        internal bool SetTextAlignment(TextAlignment value)
        {
            if (this.TextAlignment != value)
            {
                TextAlignment = value;
                return true;
            }

            return false;
        }

        /// <summary>
        /// The comparison uses !=, so NaN never matches the stored value and is always reported as
        /// a change.
        /// </summary>
        internal bool SetIndent(double value)
        {
            if (Indent != value)
            {
                Indent = value;
                return true;
            }

            return false;
        }

        internal bool SetLineHeight(double value)
        {
            if (LineHeight != value)
            {
                LineHeight = value;
                return true;
            }

            return false;
        }

        #region IEquatable<TextParagraphProperties> Members

        public override bool Equals(object obj)
            => obj is TextParagraphProperties other &&
               Equals(other);

        /// <summary>
        /// Compares every field, including the nested run properties; the doubles use exact
        /// equality.
        /// </summary>
        public bool Equals(TextParagraphProperties other)
            => TextProperties.Equals(other.TextProperties) &&
               FlowDirection == other.FlowDirection &&
               TextAlignment == other.TextAlignment &&
               Indent == other.Indent &&
               LineHeight == other.LineHeight;

        /// <summary>
        /// Folds the same five values that Equals compares, in a fixed order, so equal instances
        /// hash alike.
        /// </summary>
        public override int GetHashCode()
            => Hash.Scramble(
                Hash.Multiply(
                Hash.Multiply(
                Hash.Multiply(
                Hash.Multiply(TextProperties.GetHashCode()) + FlowDirection.GetHashCode()) +
                TextAlignment.GetHashCode()) +
                Indent.GetHashCode()) +
                LineHeight.GetHashCode());

        #endregion

        /// <summary>
        /// Built lazily once, so later calls return the first adapter whatever provider or
        /// pixelsPerDip they pass. Direction and alignment are cast by numeric value to the WPF
        /// enums, so their values must line up with WPF's.
        /// </summary>
        public System.Windows.Media.TextFormatting.TextParagraphProperties GetWpf(IWpfFontPackageProvider fontPackageProvider, double pixelsPerDip)
            => wpf ?? (wpf = new WpfTextParagraphProperties(TextProperties.GetWpf(fontPackageProvider, pixelsPerDip), (System.Windows.FlowDirection)FlowDirection, (System.Windows.TextAlignment)TextAlignment, Indent, LineHeight));

        /// <summary>
        /// Fixed-value WPF adapter: never the first line of a paragraph, always wrapping, no list
        /// markers.
        /// </summary>
        sealed class WpfTextParagraphProperties : System.Windows.Media.TextFormatting.TextParagraphProperties
        {
            public override System.Windows.Media.TextFormatting.TextRunProperties DefaultTextRunProperties { get; }
            public override System.Windows.FlowDirection FlowDirection { get; }
            public override System.Windows.TextAlignment TextAlignment { get; }
            public override double Indent { get; }
            public override double LineHeight { get; }
            public override bool FirstLineInParagraph => false;
            public override System.Windows.TextWrapping TextWrapping => System.Windows.TextWrapping.Wrap;
            public override System.Windows.Media.TextFormatting.TextMarkerProperties TextMarkerProperties => null;

            internal WpfTextParagraphProperties(System.Windows.Media.TextFormatting.TextRunProperties defaultTextRunProperties, System.Windows.FlowDirection flowDirection, System.Windows.TextAlignment textAlignment, double indent, double lineHeight)
            {
                DefaultTextRunProperties = defaultTextRunProperties;
                FlowDirection = flowDirection;
                TextAlignment = textAlignment;
                Indent = indent;
                LineHeight = lineHeight;
            }
        }
    }
}
