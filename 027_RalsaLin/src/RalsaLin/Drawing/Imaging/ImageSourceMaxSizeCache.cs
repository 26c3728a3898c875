using System.Collections.Generic;
using System.Windows.Media;

namespace RalsaLin.Drawing.Imaging
{
	/// <summary>
	/// Caches reference to the maximum size image.
	/// </summary>
	internal abstract class ImageSourceMaxSizeCache
	{
		public abstract void Add(IImageSource imageSource);
	}

	internal sealed class ImageSourceMaxSizeCache<TDataKey> : ImageSourceMaxSizeCache
	{
		private Dictionary<TDataKey, IImageSource> dictionary;

		/// <summary>
		/// Creates a cache based on an existing enumeration.
		/// </summary>
		/// <param name="imageSources">A sequence of image sources that implement <see cref="IImageSource"/>.</param>
		public ImageSourceMaxSizeCache(IEnumerable<IImageSource> imageSources = null)
		{
			if(imageSources != null)
			{
				foreach(IImageSource imageSource in imageSources)
				{
					Add(imageSource);
				}
			}
		}

		/// <summary>
		/// Throws KeyNotFoundException for an absent key, and NullReferenceException when nothing
		/// was ever added.
		/// </summary>
		public IImageSource this[TDataKey dataKey] => dictionary[dataKey];

		public override void Add(IImageSource imageSource)
		{
			// The source's DataKey must be a TDataKey or the cast throws.
			TDataKey dataKey = (TDataKey)imageSource.DataKey;
			// The dictionary is created lazily on the first add.
			if(dictionary == null)
			{
				dictionary = new Dictionary<TDataKey, IImageSource> { { dataKey, imageSource } };
				return;
			}

			if(!dictionary.TryGetValue(dataKey, out IImageSource cachedImageSource))
			{
				dictionary.Add(dataKey, imageSource);
			}
			else if(imageSource.Width * imageSource.Height > cachedImageSource.Width * cachedImageSource.Height)
			{
				dictionary[dataKey] = imageSource;
			}
		}

		/// <summary>
		/// Returns a new instance of this cache class with all the cached data.
		/// </summary>
		public ImageSourceMaxSizeCache<TDataKey> Clone()
		{
			// Copies the dictionary but not the image sources, so both caches share the same
			// instances.
			return new ImageSourceMaxSizeCache<TDataKey>
			{
				dictionary = dictionary != null
							 ? new Dictionary<TDataKey, IImageSource>(dictionary)
							 : null
			};
		}
	}
}
