/*
 * Abstract base for caches that map an image source to a resampled stream. The indexer forwards to
 * GetResampled, and subclasses share the processor given at construction.
 */
using System.IO;
using System.Windows.Media;

namespace RalsaLin.Drawing.Imaging
{
	internal abstract class ImageSourceResampledCache
	{
		private protected readonly BitmapProcessor bitmapProcessor;

		public Stream this[IImageSource imageSource] => GetResampled(imageSource);

		protected abstract Stream GetResampled(IImageSource imageSource);

		protected ImageSourceResampledCache(BitmapProcessor bitmapProcessor)
		{
			this.bitmapProcessor = bitmapProcessor;
		}
	}
}
