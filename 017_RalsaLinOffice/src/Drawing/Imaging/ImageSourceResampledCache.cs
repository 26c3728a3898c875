/*
 * Indexing by an image source returns GetResampled's stream. Subclasses resample using the shared
 * BitmapProcessor given to the constructor.
 */
using System.IO;

namespace RalsaLin.Office.Drawing.Imaging;

internal abstract class ImageSourceResampledCache
{
    private protected readonly BitmapProcessor bitmapProcessor;

    protected ImageSourceResampledCache(BitmapProcessor bitmapProcessor)
    {
        this.bitmapProcessor = bitmapProcessor;
    }

    public Stream this[IImageSource imageSource] => GetResampled(imageSource);

    protected abstract Stream GetResampled(IImageSource imageSource);
}
