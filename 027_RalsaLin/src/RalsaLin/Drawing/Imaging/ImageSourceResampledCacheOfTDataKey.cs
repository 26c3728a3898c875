/*
 * Maps an image source to the data key of a copy shrunk to the target dpi, caching one result per
 * original key in a lazily created dictionary. The source's own key is returned when the target
 * dpi is zero, the format is negative, Wmf, Emf or Svg, or the source dpi already exceeds the
 * target. Otherwise the largest variant from the max-size cache is shrunk, and subclasses turn the
 * new stream into a key and a key back into a stream.
 */
using System.Collections.Generic;
using System.IO;

namespace RalsaLin.Drawing.Imaging {
	internal abstract class ImageSourceResampledCache<TDataKey> : ImageSourceResampledCache {
		readonly ImageSourceMaxSizeCache<TDataKey> maxSizeCache;
		readonly double dpi;
		Dictionary<TDataKey, TDataKey> dictionary;
		protected abstract TDataKey CreateDataKey(TDataKey dataKey, Stream resampledDataStream, double dpi);
		protected abstract Stream GetDataStream(TDataKey dataKey);
		public ImageSourceResampledCache(ImageSourceMaxSizeCache<TDataKey> maxSizeCache, double dpi, BitmapProcessor bitmapProcessor) : base(bitmapProcessor) {
			this.maxSizeCache = maxSizeCache;
			this.dpi = dpi;
		}
		public TDataKey this[IImageSource imageSource] {
			get {
				TDataKey key = (TDataKey)imageSource.DataKey;
				if (dpi == 0)
					return key;
				ImageFormat format = imageSource.DataFormat;
				if (format < 0 || format == ImageFormat.Wmf || format == ImageFormat.Emf || format == ImageFormat.Svg || imageSource.Dpi > dpi)
					return key;
				TDataKey dataKey;
				if (dictionary == null)
					dictionary = new Dictionary<TDataKey, TDataKey>();
				else if (dictionary.TryGetValue(key, out dataKey))
					return dataKey;
				IImageSource maxImageSource = maxSizeCache[key];
				Stream maxImageStream = maxImageSource.DataStream;
				Stream resampledStream;
				BitmapEncodingFormat encodingFormat = BitmapDecoder.GetEncodingFormat(maxImageStream, out _);
				// Unknown encodings and the native PNG range are passed through without shrinking.
				if (encodingFormat == BitmapEncodingFormat.Unknown || encodingFormat >= BitmapEncodingFormat.AppleNativePng && encodingFormat <= BitmapEncodingFormat.GoogleNativePng)
					resampledStream = maxImageStream;
				else
					resampledStream = bitmapProcessor.Shrink(maxImageStream, maxImageSource.Width, maxImageSource.Height, dpi);
				// When the stream is the max-size stream itself, no new key is created and the
				// original key is cached against itself.
				dataKey = ReferenceEquals(resampledStream, maxImageStream) ? key : CreateDataKey(key, resampledStream, dpi);
				dictionary.Add(key, dataKey);
				return dataKey;
			}
		}
		protected sealed override Stream GetResampled(IImageSource imageSource) {
			return GetDataStream(this[imageSource]);
		}
	}
}
