using System;
using System.Linq;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.TextFormatting;

namespace RalsaLin.Office.Drawing.Text.Formatting
{
    /// <summary>
    /// Provides essential text layout services.  Can be used to simulate and
    /// predict how text will be arranged by WPF when rendered with glyph runs.
    /// </summary>
    internal abstract class TextFormatter : SimpleTextFormatter
    {
        /// <summary>
        /// Gets a value that identifies the internal text formatting mode.
        /// </summary>
        public abstract TextFormattingMode Mode { get; }

        /// <summary>
        /// Formats a line of text.
        /// </summary>
        /// <remarks>
        /// <para>
        /// Lays out as much text as will fit from the specified starting point.  Ignores
        /// <see cref="TextLayoutProperties.AvailableHeight"/> because this method lays
        /// out a single line of text.  The number of characters laid out is determined
        /// by how much text will fit horizontally within the available width.
        /// </para>
        /// <para>
        /// If the text lays out fully within the available width then the end of the
        /// line corresponds to the end of the source text buffer, or at a newline character.
        /// If the text overflows the maximum width then the end of the line corresponds
        /// to how much text will fit within the maximum width.
        /// </para>
        /// The resulting line can be drawn as often
        /// as needed to implement multiline display.  If a different consecutive
        /// subset of characters from the source buffer is desired to be formatted as a
        /// line, call this method again with a new starting offset.
        /// </remarks>
        /// <param name="paragraph">The paragraph to format.  Must not be null.</param>
        /// <param name="firstCharIndex">The index of the first character in the paragraph to start laying out as the beginning of the formatted line.</param>
        /// <param name="paragraphWidth">The width of the paragraph to use for wrapping.  Use a <see cref="double.PositiveInfinity"/> value if there is no constraint.</param>
        /// <returns>The resulting text line.</returns>
        public abstract TextLine FormatLine(TextParagraph paragraph, int firstCharIndex, double paragraphWidth);

        /// <summary>
        /// Creates a TextFormatter object for the text formatting mode specified.
        /// </summary>
        /// <param name="textFormattingMode">The text formatting mode.</param>
        /// <param name="fontPackageProvider">The custom font package provider to use, or null for none.</param>
        /// <param name="pixelsPerDip">The number of device pixels per DIP used when fonts are rasterized.</param>
        /// <returns>The text formatter.</returns>
        public static TextFormatter Create(TextFormattingMode textFormattingMode, IWpfFontPackageProvider fontPackageProvider = null, double pixelsPerDip = double.NaN)
        {
            switch (textFormattingMode)
            {
                case TextFormattingMode.Default:
                    return new DefaultTextFormatter();

                case TextFormattingMode.WPF:
                    WpfInterop.VerifyWpfUsage(false);
                    // The WPF formatter takes pixels per point, so DIPs at 96 per inch are
                    // converted to points at 72 per inch. For example, 1.25 becomes about 1.667. NaN
                    // passes through unchanged.
                    return new WpfTextFormatter(false, fontPackageProvider, pixelsPerDip * 96d / 72d);

                case TextFormattingMode.WPFDisplay:
                    WpfInterop.VerifyWpfUsage(false);
                    return new WpfTextFormatter(true, fontPackageProvider, pixelsPerDip * 96d / 72d);

                case TextFormattingMode.HarfBuzz:
                    throw new NotSupportedException("HarfBuzz text formatting cannot be used on the current platform.");

                default:
                    throw new NotSupportedException();
            }
        }

        /// <summary>
        /// Creates a TextFormatter object for the best available native
        /// text formatting mode.
        /// </summary>
        /// <returns>The text formatter.</returns>
        public static TextFormatter Create(IWpfFontPackageProvider fontPackageProvider = null, bool useGDICompatibleFontMetrics = false, double pixelsPerDip = double.NaN)
        {
            // Always prefer WPF if available.
            if (WpfInterop.CanUseWpf)
                return new WpfTextFormatter(useGDICompatibleFontMetrics, fontPackageProvider, pixelsPerDip * 96d / 72d);

            // Otherwise, use the default text formatter.
            return new DefaultTextFormatter();
        }

        // --------------------------------------------------------------------

        public sealed override Size Measure(TextParagraph paragraph, int firstCharIndex, double paragraphWidth)
        {
            // Width is the widest line and height is the sum of line heights. Each line must
            // consume at least one character, or this loop never ends.
            double width = 0, height = 0;
            int charPosition = firstCharIndex;

            // Starting at or after the end of the text gives an empty size.
            while (charPosition < paragraph.Text.Length)
            {
                TextLine line = FormatLine(paragraph, charPosition, paragraphWidth);

                double lineWidth = line.Width;
                if (lineWidth > width)
                    width = lineWidth;

                height += line.Height;
                charPosition += line.Length;
            }

            return new Size(width, height);
        }

        // --------------------------------------------------------------------

        protected TextFormatter()
        {
        }

        // --------------------------------------------------------------------

        protected TextLineBuilder LineBuilder { get; } = new TextLineBuilder();
        /// <summary>
        /// One buffer per formatter, shared by all lines it formats, so a formatter must not format
        /// two lines at once.
        /// </summary>
        protected GlyphRunBuffer GlyphRunBuffer { get; } = new GlyphRunBuffer();
    }
}
