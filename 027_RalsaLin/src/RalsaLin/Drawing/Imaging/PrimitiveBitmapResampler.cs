// Used by DefaultBitmapProcessorImpl.
using System;

namespace RalsaLin.Drawing.Imaging
{
    /// <summary>
    /// Resamples tightly packed pixels of whole bytes (8 bits a channel).
    /// </summary>
    internal static class PrimitiveBitmapResampler
    {
        /// <summary>
        /// Each target pixel takes the source pixel its centre falls in.
        /// </summary>
        public static void ResampleNearestNeighbor8(int bytesPerPixel, byte[] source, int sourceOffset, int sourceWidth, int sourceHeight,
            byte[] target, int targetOffset, int targetWidth, int targetHeight)
        {
            if (sourceWidth <= 0 || sourceHeight <= 0 || targetWidth <= 0 || targetHeight <= 0)
                return;
            int sourceStride = sourceWidth * bytesPerPixel;
            int targetStride = targetWidth * bytesPerPixel;
            for (int y = 0; y < targetHeight; y++)
            {
                int sy = Math.Min((int)((y + 0.5) * sourceHeight / targetHeight), sourceHeight - 1);
                for (int x = 0; x < targetWidth; x++)
                {
                    int sx = Math.Min((int)((x + 0.5) * sourceWidth / targetWidth), sourceWidth - 1);
                    System.Buffer.BlockCopy(source, sourceOffset + sy * sourceStride + sx * bytesPerPixel, target, targetOffset + y * targetStride + x * bytesPerPixel, bytesPerPixel);
                }
            }
        }

        /// <summary>
        /// Bilinear resampling of every channel: each target pixel takes the four source pixels
        /// around the point its centre maps to, weighted by distance.
        /// </summary>
        public static void ResampleBilinear8(int bytesPerPixel, byte[] source, int sourceOffset, int sourceWidth, int sourceHeight,
            byte[] target, int targetOffset, int targetWidth, int targetHeight)
        {
            if (sourceWidth <= 0 || sourceHeight <= 0 || targetWidth <= 0 || targetHeight <= 0)
                return;
            int sourceStride = sourceWidth * bytesPerPixel;
            int targetStride = targetWidth * bytesPerPixel;
            double scaleX = (double)sourceWidth / targetWidth;
            double scaleY = (double)sourceHeight / targetHeight;
            for (int y = 0; y < targetHeight; y++)
            {
                double sy = Math.Max(0, (y + 0.5) * scaleY - 0.5);
                int y0 = Math.Min((int)sy, sourceHeight - 1);
                int y1 = Math.Min(y0 + 1, sourceHeight - 1);
                double fy = sy - y0;
                for (int x = 0; x < targetWidth; x++)
                {
                    double sx = Math.Max(0, (x + 0.5) * scaleX - 0.5);
                    int x0 = Math.Min((int)sx, sourceWidth - 1);
                    int x1 = Math.Min(x0 + 1, sourceWidth - 1);
                    double fx = sx - x0;
                    int p00 = sourceOffset + y0 * sourceStride + x0 * bytesPerPixel;
                    int p01 = sourceOffset + y0 * sourceStride + x1 * bytesPerPixel;
                    int p10 = sourceOffset + y1 * sourceStride + x0 * bytesPerPixel;
                    int p11 = sourceOffset + y1 * sourceStride + x1 * bytesPerPixel;
                    int t = targetOffset + y * targetStride + x * bytesPerPixel;
                    for (int c = 0; c < bytesPerPixel; c++)
                    {
                        double top = source[p00 + c] + (source[p01 + c] - source[p00 + c]) * fx;
                        double bottom = source[p10 + c] + (source[p11 + c] - source[p10 + c]) * fx;
                        target[t + c] = (byte)Math.Round(top + (bottom - top) * fy);
                    }
                }
            }
        }
    }
}
