using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.CompilerServices;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Imaging;
using RalsaLin.Drawing.Imaging.Pdf;
using RalsaLin.Pdf;
using RalsaLin.Pdf.Content;

namespace External.Pdf.Advanced
{
    /// <summary>
    /// Represents the images used in the document.
    /// </summary>
    internal sealed class PdfImageTable : PdfResourceTable
    {
        // Keeps track of PdfImages already seen.
        private readonly Dictionary<Bitmap, PdfImage> images = new Dictionary<Bitmap, PdfImage>();

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfImageTable"/> class.
        /// </summary>
        public PdfImageTable(PdfDocument document)
            : base(document) { }

        /// <summary>
        /// Built on first use from the owner's version and conformance level. Later changes to
        /// either do not reach options that already exist.
        /// </summary>
        ImageLoadOptions defaultLoadOptions;
        ImageLoadOptions DefaultLoadOptions
        {
            get
            {
                if (defaultLoadOptions == null)
                    defaultLoadOptions = new ImageLoadOptions(owner);
                return defaultLoadOptions;
            }
        }

        /// <summary>
        /// Gets the PdfImage for the specified value.
        /// </summary>
        public PdfImage GetImage(Bitmap bitmap)
        {
            // Is the bitmap already in the PDF image list?
            if (!this.images.TryGetValue(bitmap, out PdfImage image))
            {
                // Any failure while creating or loading leaves image null. That null is cached, so
                // later calls for the same bitmap return null without retrying.
                try
                {
                    // No, create a new PDF image.
                    image = PdfImage.Create(this.owner);

                    // Create image from bitmap.
                    using (var stream = new MemoryStream(bitmap.RawData))
                        PdfImageLoader.Load(image, stream, DefaultLoadOptions, BitmapProcessor.Default, null);
                    image.SetMetadata(bitmap.Title, bitmap.Description);
                    // /Interpolate is written only when no conformance level is defined.
                    if (!owner.ConformanceLevel.IsConformanceLevelDefined() && bitmap.Interpolate)
                        image.Elements.SetBoolean("/Interpolate", true);
                }
                catch (Exception)
                {
                    image = null;
                }

                // Store information to avoid duplicate images.
                images.Add(bitmap, image);
            }
            return image;
        }

        sealed class ImageLoadOptions : IPdfImageLoadOptions
        {
            public ImageLoadOptions(PdfDocument document)
            {
                Version = document.Version;
                // Transparency is turned off only for conformance level 1.
                AllowTransparency = !document.ConformanceLevel.IsConformanceLevel1();
            }

            public int Version { get; }
            public bool AllowTransparency { get; }
            public int FrameIndex => 0;
            public Color? BackdropColor => null;
            /// <summary>
            /// The loader writes no metadata; the title and description come from the bitmap in
            /// GetImage.
            /// </summary>
            public bool SetMetadata => false;
        }
    }
}
