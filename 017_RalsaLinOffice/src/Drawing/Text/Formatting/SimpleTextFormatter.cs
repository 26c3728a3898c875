using RalsaLin.Office;
using System;
using System.Security;
using System.Security.Permissions;
using System.Windows;

namespace RalsaLin.Office.Drawing.Text.Formatting
{
    /// <summary>
    /// Provides simple text formatting services that compute how text will
    /// be distributed by WPF if it were to be rendered using glyph runs.
    /// </summary>
    internal abstract class SimpleTextFormatter : IDisposable
    {
        /// <summary>
        /// Guesstimate of average number of characters per line
        /// that we might expect to be shapeable.  Used to initialize
        /// the size of shaping buffers initially.
        /// </summary>
        private protected const int TypicalCharactersPerLine = 100;

        // --------------------------------------------------------------------

        /// <summary>
        /// Measures how text will be arranged when rendered.
        /// </summary>
        /// <remarks>
        /// <para>
        /// Computes how much vertical space is needed for the text which can be drawn
        /// inside of a given width.  If the maximum width specified is infinity, then
        /// the measure will just return the total size that corresponds to all the
        /// text rendered on a single line.  Note that this is the size you should use
        /// for the layout and size of your layout object, NOT the extents of the text
        /// itself.  The typographic extents are only useful for positioning and aligning
        /// your text on screen.
        /// </para>
        /// <para>
        /// Returns the width and height of the text rectangle required to display the
        /// text given the specified paragraph width constraint.
        /// </para>
        /// </remarks>
        /// <param name="paragraph">The paragraph to measure.  Must not be null.</param>
        /// <param name="firstCharIndex">The index of the first character in the paragraph to measure.</param>
        /// <param name="paragraphWidth">The desired paragraph width constraint.  Use a <see cref="double.PositiveInfinity"/> value if there is no constraint.</param>
        public abstract Size Measure(TextParagraph paragraph, int firstCharIndex, double paragraphWidth);

        /// <summary>
        /// Creates the best available text formatter for the current platform.
        /// </summary>
        /// <param name="fontPackageProvider">The custom font package provider to use, or null for none.</param>
        /// <param name="pixelsPerDip">The number of device pixels per DIP used when fonts are rasterized.</param>
        /// <returns>The text formatter.</returns>
        public static SimpleTextFormatter Create(IWpfFontPackageProvider fontPackageProvider = null, bool useGDICompatibleFontMetrics = false,
            double pixelsPerDip = double.NaN, bool memoryFontsRequired = false, bool allowGdiUsage = true)
        {
            // Requesting memory fonts needs unmanaged code permission; without it, creation falls
            // back to the WPF formatter below.
            if (memoryFontsRequired)
            {
                try
                {
                    new SecurityPermission(SecurityPermissionFlag.UnmanagedCode).Demand();
                }
                catch (SecurityException)
                {
                    // Memory fonts require unmanaged code permission (to allocate
                    // the necessary memory).  If we don't have this permission, then
                    // just fall back to the built-in WPF text formatter which likewise
                    // doesn't support environments with reduced permissions, ironically
                    // enough.  Feels a bit like robbing Peter to pay Paul.
                    return TextFormatter.Create(fontPackageProvider, useGDICompatibleFontMetrics, pixelsPerDip);
                }
            }

            // GDI is tried first, then GDI+, then the WPF or default formatter. Memory fonts rule
            // out GDI.
            if (WindowsInterop.IsWindows && GdiInterop.HasGdi && !memoryFontsRequired && allowGdiUsage
                && TryCreateGdiTextFormatter(out SimpleTextFormatter gdiTextFormatter))
            {
                return gdiTextFormatter;
            }

            if (WindowsInterop.IsWindows && GdiPlusInterop.HasGdiPlus
                && TryCreateGdiPlusTextFormatter(pixelsPerDip, out SimpleTextFormatter gdiPlusTextFormatter))
            {
                return gdiPlusTextFormatter;
            }

            return TextFormatter.Create(fontPackageProvider, useGDICompatibleFontMetrics, pixelsPerDip);
        }

        /// <summary>
        /// Returns false instead of throwing when GDI is unavailable or its constructor fails.
        /// </summary>
        private static bool TryCreateGdiTextFormatter(out SimpleTextFormatter textFormatter)
        {
            if (GdiSimpleTextFormatter.CanUseGdi)
            {
                try
                {
                    textFormatter = new GdiSimpleTextFormatter();
                    return true;
                }
                catch
                {
                    // If platform invocation for getting the font cache failed,
                    // then fallback to using the WPF text formatter instead.
                }
            }

            textFormatter = null;
            return false;
        }

        private static bool TryCreateGdiPlusTextFormatter(double pixelsPerDip, out SimpleTextFormatter textFormatter)
        {
            if (GdiPlusInterop.CanUseGdiPlus)
            {
                textFormatter = new GdiPlusSimpleTextFormatter(pixelsPerDip);
                return true;
            }

            textFormatter = null;
            return false;
        }

        // ---------------------------------------------------------------------

        /// <summary>
        /// Releases resources owned by the formatter.
        /// </summary>
        public virtual void Dispose()
        {
        }

        // --------------------------------------------------------------------

        /// <summary>
        /// Gets a text run of shapeable text starting at the current index.
        /// </summary>
        /// <param name="paragraph">The paragraph.</param>
        /// <param name="charIndex">The character index.</param>
        /// <returns>The text run.</returns>
        private protected static TextRun GetShapeableTextRun(TextParagraph paragraph, int charIndex,
            bool excludeTypographyFeatures)
        {
            // Returns non-character runs alone. Adjacent character runs are merged while their
            // shaping properties match, until the length reaches TypicalCharactersPerLine or more;
            // the last merged run may push it past that limit.
            TextRun firstTextRun = paragraph.GetTextRun(charIndex);

            // Handle objects in a special way.
            if (firstTextRun.RunType != TextRunType.Characters)
                return firstTextRun;

            // This is not optimal but it's a pretty good guess.
            int count = firstTextRun.Length;

            while (count < TypicalCharactersPerLine)
            {
                TextRun nextRun = paragraph.GetTextRun(charIndex + count);

                if (nextRun.RunType != TextRunType.Characters
                    || !nextRun.Properties.EqualsShapeable(firstTextRun.Properties, excludeTypographyFeatures))
                    break;

                count += nextRun.Length;
            }

            if (count != firstTextRun.Length)
                return new TextRun(firstTextRun.OffsetToFirstChar, count, TextRunType.Characters,
                    firstTextRun.Properties, firstTextRun.Paragraph);

            return firstTextRun;
        }
    }
}
