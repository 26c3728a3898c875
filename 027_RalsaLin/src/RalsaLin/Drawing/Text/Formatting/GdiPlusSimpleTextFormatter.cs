/*
 * Measures strings with GDI+ Graphics.MeasureString on a private 1 by 1 bitmap. The bitmap's
 * resolution follows the given pixels-per-DIP scale, and the page unit is the point. The static
 * CanUseGdiPlus probe reports whether measuring works at all in the current environment. The
 * Graphics, bitmap and StringFormat belong to the instance and are disposed before the base class
 * releases its fonts.
 */
using System.Drawing;
using System.Drawing.Text;
using RalsaLin.Drawing.Text.Common;

namespace RalsaLin.Drawing.Text.Formatting {
    internal sealed class GdiPlusSimpleTextFormatter : GdiBaseSimpleTextFormatter {
        private readonly Bitmap bitmap;

        private readonly Graphics graphics;

        private readonly StringFormat stringFormat;

        /// <summary>
        /// Evaluated once when the type is initialized; false if any step of the probe throws or
        /// measures a zero width.
        /// </summary>
        public static readonly bool CanUseGdiPlus = GetCanUseGdiPlus();

        private static bool GetCanUseGdiPlus() {
            try {
                using (var bitmap = new Bitmap(1, 1)) {
                    using (var graphics = Graphics.FromImage(bitmap)) {
                        using (var font = new Font(System.Drawing.FontFamily.GenericSansSerif, 10)) {
                            SizeF size = graphics.MeasureString("A", font);
                            return size.Width > 0;
                        }
                    }
                }
            }
            catch {
                return false;
            }
        }

        public GdiPlusSimpleTextFormatter(double pixelsPerDip) {
            bitmap = new Bitmap(1, 1);
            // A NaN scale falls back to 96 dpi; a scale of 1.0 gives 96 dpi, so one pixel equals
            // one device-independent pixel.
            float dpi = double.IsNaN(pixelsPerDip) ? 96f : (float)(pixelsPerDip * 96d);
            bitmap.SetResolution(dpi, dpi);
            graphics = Graphics.FromImage(bitmap);
            // Measured sizes come back in points regardless of the bitmap resolution.
            graphics.PageUnit = GraphicsUnit.Point;
            // One format instance is reused for every measurement and disposed with the formatter.
            stringFormat = new StringFormat(StringFormatFlags.NoClip | StringFormatFlags.FitBlackBox);
        }

        protected override Size Measure(string value, Font font, double width, out int charactersFitted) {
            // A width of 0 becomes an empty layout size, which leaves the string unconstrained.
            // Otherwise the width is bounded and the height unlimited. The line count is
            // discarded.
            return (Size)graphics.MeasureString(value, font, width == 0 ? SizeF.Empty : new SizeF((float)width, float.MaxValue), stringFormat, out charactersFitted, out int linesFilled);
        }

        /// <summary>
        /// Drawing objects are disposed first, then the base releases fonts, families and private
        /// font memory.
        /// </summary>
        public override void Dispose() {
            stringFormat.Dispose();
            graphics.Dispose();
            bitmap.Dispose();
            base.Dispose();
        }
    }
}
