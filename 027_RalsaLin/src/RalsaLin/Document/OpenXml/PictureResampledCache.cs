// Used by the DOCX writer (one cache over the document's pictures) and the PDF save (a cache over
// the renderer's images).
using System.Collections.Generic;
using System.IO;
using System.Linq;
using RalsaLin.Drawing.Imaging;

namespace RalsaLin.Document.OpenXml
{
    /// <summary>
    /// Bitmaps shrunk to a target resolution: each picture's data is cut down to the pixels its
    /// largest use in the document needs at that resolution; vector data and bitmaps already coarse
    /// enough are kept as they are.
    /// </summary>
    internal sealed class PictureResampledCache : ImageSourceResampledCache<Stream>
    {
        /// <summary>A cache over the images a renderer has collected.</summary>
        public PictureResampledCache(ImageSourceMaxSizeCache<Stream> maxSizeCache, double dpi)
            : base(maxSizeCache, dpi, BitmapProcessor.Default)
        {
        }

        /// <summary>A cache over the pictures of the document (found among its elements; the list items are not needed for them).</summary>
        public PictureResampledCache(DocumentModel document, ListItemCollection listItems, double dpi)
            : this(new ImageSourceMaxSizeCache<Stream>(document.GetChildElements(true, ElementType.Picture).Cast<IImageSource>()), dpi)
        {
        }

        protected override Stream CreateDataKey(Stream dataKey, Stream resampledDataStream, double dpi)
        {
            return resampledDataStream;
        }

        protected override Stream GetDataStream(Stream dataKey)
        {
            return dataKey;
        }
    }
}
