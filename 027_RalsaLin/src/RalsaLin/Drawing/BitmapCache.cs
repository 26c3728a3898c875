// Made by the save options and read by the drawing contexts.
using System.Collections.Generic;
using System.IO;
using RalsaLin.Drawing.Imaging;

namespace RalsaLin.Drawing
{
    /// <summary>
    /// The bitmaps of the pictures drawn, each made once: the picture's data (resampled when a
    /// resampling cache is given, rasterized at the scale factor when it is a metafile), then
    /// cropped, toned and made transparent as the picture says.
    /// </summary>
    internal sealed class BitmapCache
    {
        private readonly double metafileScaleFactor;
        private readonly ImageSourceResampledCache resampledCache;
        private readonly BitmapProcessor bitmapProcessor;
        private readonly Dictionary<IBitmapSource, Bitmap> bitmaps = new Dictionary<IBitmapSource, Bitmap>();

        public BitmapCache(double metafileScaleFactor, ImageSourceResampledCache resampledCache, BitmapProcessor bitmapProcessor)
        {
            this.metafileScaleFactor = metafileScaleFactor;
            this.resampledCache = resampledCache;
            this.bitmapProcessor = bitmapProcessor;
        }

        /// <summary>The bitmap of the picture, or null when its data cannot be read.</summary>
        public Bitmap this[IBitmapSource bitmapSource]
        {
            get
            {
                if (!bitmaps.TryGetValue(bitmapSource, out Bitmap bitmap))
                {
                    bitmap = Create(bitmapSource);
                    bitmaps.Add(bitmapSource, bitmap);
                }
                return bitmap;
            }
        }

        private Bitmap Create(IBitmapSource source)
        {
            try
            {
                Stream stream = resampledCache?[source] ?? source.DataStream;
                if (stream == null)
                    return null;
                stream.Position = 0;
                bool isMetafile = source.DataFormat == ImageFormat.Wmf || source.DataFormat == ImageFormat.Emf;
                if (isMetafile)
                    stream = bitmapProcessor.RasterizeMetafile(stream, metafileScaleFactor);
                stream = bitmapProcessor.Adjust(stream, source.CropLeft, source.CropTop, source.CropRight, source.CropBottom,
                    source.Brightness, source.Contrast, source.Opacity, source.TransparentColorArgb);
                byte[] data;
                using (var memory = new MemoryStream())
                {
                    stream.Position = 0;
                    stream.CopyTo(memory);
                    data = memory.ToArray();
                }
                return new Bitmap(data, source.Width, source.Height, source.Title, source.Description, !isMetafile);
            }
            catch (System.Exception)
            {
                return null;
            }
        }
    }
}
