using System.Drawing;
using System.IO;
using Bitmap = System.Drawing.Bitmap;
using Font = System.Drawing.Font;
using Graphics = System.Drawing.Graphics;
using SizeF = System.Drawing.SizeF;

namespace RalsaLin.Drawing
{
    /// <summary>
    /// Both flags are computed once by the type initializer. Each is false when GDI+ cannot be
    /// loaded or a test measurement fails, and CanUseGdiPlus is never true unless HasGdiPlus is.
    /// </summary>
    internal static class GdiPlusInterop
    {
        // Indicates whether GDI+ is loaded or not.
        public static readonly bool HasGdiPlus;

        // Indicates whether GDI+ can be used to measure text.
        public static readonly bool CanUseGdiPlus;

        static GdiPlusInterop()
        {
            // First, check if the GDI+ assembly is loaded.
            try
            {
                // Resolving the Graphics type loads System.Drawing. If that assembly is missing,
                // FileNotFoundException is thrown here.
                GdiPlusInterop.HasGdiPlus = GdiPlusInterop.HasGdiPlusCore();
            }
            catch (FileNotFoundException)
            {
                GdiPlusInterop.HasGdiPlus = false;
            }

            // Afterwards, check whether we can use GDI+ to measure text.
            try
            {
                // && stops the test measurement from running when GDI+ is missing. Any exception
                // from measuring is taken to mean text measurement cannot be used.
                GdiPlusInterop.CanUseGdiPlus = GdiPlusInterop.HasGdiPlus && GdiPlusInterop.GetCanUseGdiPlusCore();
            }
            catch
            {
                GdiPlusInterop.CanUseGdiPlus = false;
            }
        }

        // Checks that the GDI+ types can be resolved.
        private static bool HasGdiPlusCore()
        {
            return typeof(Graphics) != null;
        }

        // Measures a sample string to check that GDI+ text measurement works.
        private static bool GetCanUseGdiPlusCore()
        {
            // A 1x1 bitmap is enough to get a Graphics that can measure text.
            using (Bitmap bitmap = new Bitmap(width: 1, height: 1))
            using (Graphics graphics = Graphics.FromImage(bitmap))
            using (Font font = new Font(FontFamily.GenericSansSerif, 10f))
            {
                SizeF size = graphics.MeasureString("A", font);
                // A zero width is treated the same as a failure.
                return size.Width > 0;
            }
        }
    }
}
