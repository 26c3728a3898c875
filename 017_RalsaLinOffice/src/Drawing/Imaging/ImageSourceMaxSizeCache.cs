/*
 * Keeps, for each data key, the image source with the largest pixel area. The non-generic base
 * lets callers add sources without knowing the key type. The dictionary is created lazily on the
 * first Add, so the indexer fails if nothing was added, and fails for any key that is absent.
 */
using System.Collections.Generic;

namespace RalsaLin.Office.Drawing.Imaging;

internal abstract class ImageSourceMaxSizeCache
{
    public abstract void Add(IImageSource imageSource);
}

internal sealed class ImageSourceMaxSizeCache<TDataKey> : ImageSourceMaxSizeCache
{
    private Dictionary<TDataKey, IImageSource>? dictionary;

    public ImageSourceMaxSizeCache(IEnumerable<IImageSource>? imageSources = null)
    {
        if (imageSources is { })
        {
            foreach (var imageSource in imageSources)
            {
                Add(imageSource);
            }
        }
    }

    public IImageSource this[TDataKey dataKey] => dictionary![dataKey];

    public override void Add(IImageSource imageSource)
    {
        // The cast throws if a source's DataKey is not of type TDataKey.
        var key = (TDataKey)imageSource.DataKey;
        if (dictionary is null)
        {
            dictionary = new Dictionary<TDataKey, IImageSource>
            {
                { key, imageSource }
            };

            return;
        }

        if (!dictionary.TryGetValue(key, out var existing))
        {
            dictionary.Add(key, imageSource);
            return;
        }

        // The strict comparison keeps the earlier source on a tie. For example, 100×50 does not
        // replace 50×100.
        if (imageSource.Width * imageSource.Height > existing.Width * existing.Height)
        {
            dictionary[key] = imageSource;
        }
    }

    /// <summary>
    /// Copies only the dictionary: the clone and the original share the same image sources but can
    /// be changed independently.
    /// </summary>
    public ImageSourceMaxSizeCache<TDataKey> Clone()
    {
        return new ImageSourceMaxSizeCache<TDataKey>
        {
            dictionary = dictionary is { } ? new Dictionary<TDataKey, IImageSource>(dictionary) : null
        };
    }
}
