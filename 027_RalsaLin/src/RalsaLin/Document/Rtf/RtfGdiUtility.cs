// Used by RtfBlockWriterStrategyBase.WritePicture: the Windows metafile copy of a picture that RTF
// readers without support for the picture's own format show (\nonshppict with \wmetafile8).
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;

namespace RalsaLin.Document.Rtf
{
    internal static class RtfGdiUtility
    {
        private const uint PlaceableMetafileKey = 0x9AC6CDD7;
        private const int PlaceableHeaderSize = 22;

        /// <summary>
        /// The picture as a metafile without its placeable header: a WMF is taken as it is, any
        /// other picture is decoded and drawn on white into a metafile holding one device
        /// independent bitmap (a picture that cannot be decoded gives the invalid-image placeholder).
        /// </summary>
        public static MemoryStream ConvertToWmf(MemoryStream pictureStream)
        {
            byte[] data = pictureStream.ToArray();
            if (data.Length >= PlaceableHeaderSize && BitConverter.ToUInt32(data, 0) == PlaceableMetafileKey)
                return new MemoryStream(data, PlaceableHeaderSize, data.Length - PlaceableHeaderSize, false, true);
            if (data.Length >= 6 && (BitConverter.ToUInt16(data, 0) == 1 || BitConverter.ToUInt16(data, 0) == 2) && BitConverter.ToUInt16(data, 2) == 9)
                return new MemoryStream(data, 0, data.Length, false, true);

            try
            {
                using (var source = new MemoryStream(data))
                using (var image = System.Drawing.Image.FromStream(source, false, false))
                    return WriteDibMetafile(image);
            }
            catch (Exception e) when (e is ArgumentException || e is ExternalException || e is OutOfMemoryException)
            {
                using (MemoryStream placeholder = PictureData.invalidImage)
                using (var image = System.Drawing.Image.FromStream(placeholder, false, false))
                    return WriteDibMetafile(image);
            }
        }

        // A memory metafile: window origin and extent in pixels, one META_STRETCHDIB of a 24-bit
        // bottom-up bitmap, end of file.
        private static MemoryStream WriteDibMetafile(System.Drawing.Image image)
        {
            int width = Math.Min(Math.Max(image.Width, 1), short.MaxValue);
            int height = Math.Min(Math.Max(image.Height, 1), short.MaxValue);
            byte[] pixels = GetBottomUpPixels(image, width, height, out int stride);

            const int bitmapInfoSize = 40;
            int dibSize = bitmapInfoSize + pixels.Length;
            int stretchDibWords = (28 + dibSize) / 2;
            const int windowRecordWords = 5;
            const int eofWords = 3;
            int totalWords = 9 + 2 * windowRecordWords + stretchDibWords + eofWords;

            var stream = new MemoryStream(totalWords * 2);
            var writer = new BinaryWriter(stream);

            // META_HEADER
            writer.Write((ushort)1);
            writer.Write((ushort)9);
            writer.Write((ushort)0x0300);
            writer.Write((uint)totalWords);
            writer.Write((ushort)0);
            writer.Write((uint)stretchDibWords);
            writer.Write((ushort)0);

            // META_SETWINDOWORG (y, x) and META_SETWINDOWEXT (height, width)
            writer.Write((uint)windowRecordWords);
            writer.Write((ushort)0x020B);
            writer.Write((short)0);
            writer.Write((short)0);
            writer.Write((uint)windowRecordWords);
            writer.Write((ushort)0x020C);
            writer.Write((short)height);
            writer.Write((short)width);

            // META_STRETCHDIB: SRCCOPY, DIB_RGB_COLORS, source and destination rectangles, the DIB.
            writer.Write((uint)stretchDibWords);
            writer.Write((ushort)0x0F43);
            writer.Write(0x00CC0020u);
            writer.Write((ushort)0);
            writer.Write((short)height);
            writer.Write((short)width);
            writer.Write((short)0);
            writer.Write((short)0);
            writer.Write((short)height);
            writer.Write((short)width);
            writer.Write((short)0);
            writer.Write((short)0);
            writer.Write(bitmapInfoSize);
            writer.Write(width);
            writer.Write(height);
            writer.Write((ushort)1);
            writer.Write((ushort)24);
            writer.Write(0u);
            writer.Write((uint)pixels.Length);
            writer.Write(2835);
            writer.Write(2835);
            writer.Write(0u);
            writer.Write(0u);
            writer.Write(pixels);

            // META_EOF
            writer.Write((uint)eofWords);
            writer.Write((ushort)0);

            writer.Flush();
            stream.Position = 0;
            return stream;
        }

        private static byte[] GetBottomUpPixels(System.Drawing.Image image, int width, int height, out int stride)
        {
            stride = (width * 3 + 3) & ~3;
            byte[] pixels = new byte[stride * height];
            using (var bitmap = new System.Drawing.Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format24bppRgb))
            {
                using (System.Drawing.Graphics graphics = System.Drawing.Graphics.FromImage(bitmap))
                {
                    graphics.Clear(System.Drawing.Color.White);
                    graphics.InterpolationMode = InterpolationMode.HighQualityBicubic;
                    graphics.DrawImage(image, new System.Drawing.Rectangle(0, 0, width, height));
                }

                System.Drawing.Imaging.BitmapData locked = bitmap.LockBits(new System.Drawing.Rectangle(0, 0, width, height), ImageLockMode.ReadOnly, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
                try
                {
                    byte[] row = new byte[Math.Abs(locked.Stride)];
                    for (int y = 0; y < height; y++)
                    {
                        Marshal.Copy(IntPtr.Add(locked.Scan0, y * locked.Stride), row, 0, row.Length);
                        Buffer.BlockCopy(row, 0, pixels, (height - 1 - y) * stride, Math.Min(stride, row.Length));
                    }
                }
                finally
                {
                    bitmap.UnlockBits(locked);
                }
            }
            return pixels;
        }
    }
}
