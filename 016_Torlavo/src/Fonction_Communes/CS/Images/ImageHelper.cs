/*
 * Offers image-compression helpers that return MemoryStream results. In the code shown, both
 * public overloads and the private ResizeAndSave return null, so a caller must check for null
 * before reading or disposing the stream.
 */
using System.IO;

namespace Torlavo.Fonction_Communes.CS.Images
{
    public static class ImageHelper
    {
        /// <summary>
        /// A const, so its value is compiled into callers; a change reaches them only after they
        /// are recompiled.
        /// </summary>
        public const int TargetDpi = 300;

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static MemoryStream GetCompressedImageStream(string imagePath)
        {
            return null;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static MemoryStream GetCompressedImageStream(string imagePath, double targetWidthPoints, double targetHeightPoints)
        {
            return null;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static MemoryStream ResizeAndSave(System.Drawing.Bitmap originalBmp, string imagePath, int newPixelWidth, int newPixelHeight)
        {
            return null;
        }
    }
}
