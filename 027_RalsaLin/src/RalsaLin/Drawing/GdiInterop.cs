/*
 * Checks once, in the static constructor, whether the Windows Forms assembly can be loaded, and
 * exposes the result as HasGdi.
 */
using System.IO;

namespace RalsaLin.Drawing
{
    internal static class GdiInterop
    {
        public static readonly bool HasGdi;

        static GdiInterop()
        {
            try
            {
                HasGdi = HasGdiCore();
            }
            catch (FileNotFoundException)
            {
                HasGdi = false;
            }
        }

        private static bool HasGdiCore()
        {
            // Kept in its own method so that a failed assembly load surfaces as
            // FileNotFoundException inside the static constructor's try.
            return typeof(System.Windows.Forms.TextRenderer) != null; // Usable if System.Windows.Forms.dll exists
        }
    }
}
