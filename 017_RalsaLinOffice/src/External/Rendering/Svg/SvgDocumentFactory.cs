using External.Rendering.DocumentObjectModel;
using RalsaLin.Office.Drawing;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;

namespace External.Rendering.Svg
{
    /// <summary>
    /// Provides a template for SVG rendering engines.
    /// </summary>
    internal abstract class SvgDocumentFactory
    {
        /// <summary>
        /// Gets the current registered SVG rendering engine.
        /// </summary>
        public static readonly SvgDocumentFactory CurrentFactory = ExternalSvgDocumentFactory.Instance;

        /// <summary>
        /// Parses the XML source as an SVG document and returns the raster (PNG) equivalent.
        /// </summary>
        /// <param name="svgStream">Seekable stream containing SVG XML source.</param>
        /// <param name="pngStream">Where the image is to be written; if null: a new one is created.</param>
        /// <returns>Whether the image was successfully rendered to the stream.</returns>
        public static bool TryRasterizeSvg(Stream svgStream, ref Stream pngStream)
        {
            bool result;
            // Without GDI+ or a registered factory this returns false at once, leaving pngStream
            // as it was.
            if (GdiPlusInterop.HasGdiPlus && CurrentFactory != null)
            {
                try
                {
                    // Non-seekable streams are read from their current position.
                    if (svgStream.CanSeek)
                    {
                        if (svgStream.Position != 0)
                        {
                            svgStream.Position = 0;
                        }
                    }
                    using (SvgDocument svgDocument = CurrentFactory.CreateDocument(svgStream))
                    {
                        svgDocument.GetSize(out double width, out double height);
                        // Bitmap size is the SVG size truncated to whole pixels; a size under one
                        // pixel throws and yields false.
                        using (Bitmap image = new Bitmap((int)width, (int)height))
                        {
                            using (Graphics graphics = Graphics.FromImage(image))
                            {
                                svgDocument.Draw(graphics);
                            }

                            if (pngStream != null)
                            {
                                if (pngStream.CanSeek)
                                {
                                    // A seekable, non-empty target is truncated so no old bytes
                                    // follow the new PNG.
                                    if (pngStream.Length != 0)
                                    {
                                        pngStream.Position = 0;
                                        pngStream.SetLength(0);
                                    }
                                }
                            }
                            else
                            {
                                pngStream = new MemoryStream();
                            }
                            image.Save(pngStream, ImageFormat.Png);
                        }
                    }
                    result = true;
                }
                catch
                {
                    result = false;
                }
            }
            else
            {
                return false;
            }
            return result;
        }

        /// <summary>
        /// Attempts to return the size of a drawing
        /// </summary>
        /// <param name="svgStream">Seekable stream wherefrom the image is to be read.</param>
        /// <param name="size">size of the document.</param>
        /// <returns>Whether the image size could be retrieved.</returns>
        public static bool TryGetSvgSize(Stream svgStream, out RalsaLin.Office.Drawing.Size size)
        {
            bool result;
            if (GdiPlusInterop.HasGdiPlus && CurrentFactory != null)
            {
                try
                {
                    if (svgStream.CanSeek)
                    {
                        if (svgStream.Position != 0)
                        {
                            svgStream.Position = 0;
                        }
                    }
                    // Only the size is read; the document is disposed without drawing.
                    using (SvgDocument svgDocument = CurrentFactory.CreateDocument(svgStream))
                    {
                        svgDocument.GetSize(out double width, out double height);
                        size = new RalsaLin.Office.Drawing.Size(width, height);
                    }
                    result = true;
                }
                catch
                {
                    size = RalsaLin.Office.Drawing.Size.Empty;
                    result = false;
                }
            }
            else
            {
                size = RalsaLin.Office.Drawing.Size.Empty;
                return false;
            }
            return result;
        }

        /// <summary>
        /// Initializes the document.
        /// </summary>
        /// <param name="stream">A seekable stream containing the SVG XML source.</param>
        public abstract SvgDocument CreateDocument(Stream stream);
    }
}
