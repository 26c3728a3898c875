/*
 * Turns an image described by a Dictionary into a WPF BitmapSource. The public Convert entry point
 * sits beside private Decode and Create helpers, a pixel-format and palette helper, and
 * GetRGBPalette, which takes an Array describing an indexed color space.
 */
namespace External.Pdf.Fixed.Content
{
    using System;
    using System.Collections.Generic;
    using System.Windows;
    using System.Windows.Media;
    using System.Windows.Media.Imaging;

    #region BitmapConverter
    internal static class BitmapConverter
    {
        /// <summary>
        /// Static setup runs the same two external calls as the other types here, once for this
        /// type.
        /// </summary>
        static BitmapConverter()
        {
            kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.FgGGydmTP();
            fJs8l3DpXtivckXTqR.TgQgN68JaUHZKveHwD.MLx4Q2xYLgvWr();
        }

    #region Public Methods
        public static BitmapSource Convert(Dictionary image)
        {
            return default(BitmapSource);
        }
    #endregion
    #region Private Methods
        private static BitmapSource Decode(Dictionary image)
        {
            return default(BitmapSource);
        }

        private static BitmapSource Create(Dictionary image)
        {
            return default(BitmapSource);
        }

        /// <summary>
        /// Both out parameters are assigned first, to PixelFormats.Default and null, so every
        /// return path leaves them defined; the caller reads them together with the bool result.
        /// </summary>
        private static bool GetPixelFormatAndBitmapPalette(Dictionary image, out PixelFormat pixelFormat, out BitmapPalette bitmapPalette)
        {
            pixelFormat = PixelFormats.Default;
            bitmapPalette = null;
            return default(bool);
        }

        private static BitmapPalette GetRGBPalette(External.Pdf.Fixed.Array indexedColorSpaceArray)
        {
            return default(BitmapPalette);
        }
    #endregion

    }
    #endregion
}
