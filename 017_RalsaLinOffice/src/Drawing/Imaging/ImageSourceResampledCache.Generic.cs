/*
 * Maps an image's data key to the key of a copy shrunk to a target DPI, and caches one result per
 * source key. The indexer returns the key unchanged when the target DPI is zero, when the format
 * value is negative, WMF, EMF or SVG, or when the source already has a higher DPI. Otherwise it
 * takes the max-size version from the shared cache, shrinks it through the bitmap processor and
 * lets the subclass wrap the new stream in a key. GetResampled turns that key back into a stream
 * through the subclass.
 */
using System.IO;

namespace RalsaLin.Office.Drawing.Imaging
{
    internal abstract class ImageSourceResampledCache<TDataKey> : ImageSourceResampledCache
    {
        private readonly ImageSourceMaxSizeCache<TDataKey> maxSizeCache;
        private readonly double dpi;
        /// <summary>
        /// Created on the first lookup that needs resampling; maps each source key to its resampled
        /// key, or to itself when the stream came back unchanged.
        /// </summary>
        private System.Collections.Generic.Dictionary<TDataKey, TDataKey> dictionary;

        public ImageSourceResampledCache(
            ImageSourceMaxSizeCache<TDataKey> maxSizeCache,
            double dpi,
            BitmapProcessor bitmapProcessor) : base(bitmapProcessor)
        {
            this.maxSizeCache = maxSizeCache;
            this.dpi = dpi;
        }

        protected sealed override Stream GetResampled(IImageSource imageSource)
            => GetDataStream(this[imageSource]);

        public TDataKey this[IImageSource imageSource] {
            get {
                TDataKey key = (TDataKey)imageSource.DataKey;
                if (dpi == 0.0d)
                    return key;

                ImageFormat format = imageSource.DataFormat;
                if ((int)format < 0 ||
                    format == ImageFormat.Wmf ||
                    format == ImageFormat.Emf ||
                    format == ImageFormat.Svg ||
                    imageSource.Dpi > dpi)
                {
                    return key;
                }

                TDataKey resampledKey;
                if (dictionary == null)
                    dictionary = new System.Collections.Generic.Dictionary<TDataKey, TDataKey>();
                else if (dictionary.TryGetValue(key, out resampledKey))
                    return resampledKey;

                IImageSource maxSizeResized = maxSizeCache[key];
                Stream stream = maxSizeResized.DataStream;
                Stream resampled;

                string requestedMimeType;
                BitmapEncodingFormat encodingFormat = BitmapDecoder.GetEncodingFormat(stream, out requestedMimeType);
                // Streams whose encoding format is 0, 9, 10 or 11 pass through unchanged; the
                // unsigned cast folds the 9-to-11 range into one compare, because values below 9
                // wrap to large numbers.
                if (encodingFormat == 0 || (uint)(encodingFormat - 9) <= 2u)
                {
                    resampled = stream;
                }
                else
                {
                    resampled = bitmapProcessor.Shrink(stream, maxSizeResized.Width, maxSizeResized.Height, dpi);
                }

                // Shrink may hand back the same stream; the source key itself is then cached, so
                // later lookups skip the work.
                resampledKey = ReferenceEquals(resampled, stream) ? key : CreateDataKey(key, resampled, dpi);
                dictionary.Add(key, resampledKey);
                return resampledKey;
            }
        }

        protected abstract TDataKey CreateDataKey(TDataKey dataKey, Stream resampledDataStream, double dpi);
        protected abstract Stream GetDataStream(TDataKey dataKey);
    }
}
