/*
 * Base for SVG document factories. It exposes CurrentFactory, taken from
 * ExternalSvgDocumentFactory.Instance, and two static helpers: one rasterizes an SVG stream to
 * PNG, and one reads an SVG's size. Both helpers return false instead of throwing when GDI+ is
 * unavailable, when no factory exists, or when anything inside fails.
 */
using System.IO;
using System.Drawing;
using System.Drawing.Imaging;
using Drawing = RalsaLin.Drawing;

namespace External.Rendering.Svg
{
    internal abstract class SvgDocumentFactory
    {
        /// <summary>
        /// Null when no GDI+-capable factory exists; both helpers check this first.
        /// </summary>
        public static readonly SvgDocumentFactory CurrentFactory = ExternalSvgDocumentFactory.Instance;

        public abstract SvgDocument CreateDocument(Stream stream);

        public static bool TryRasterizeSvg(Stream svgStream, ref Stream pngStream)
        {
            if (Drawing::GdiPlusInterop.HasGdiPlus && CurrentFactory != null)
            {
                try
                {
                    // A seekable input stream is rewound so that parsing starts at the beginning
                    // even after an earlier read.
                    if (svgStream.CanSeek && svgStream.Position != 0)
                        svgStream.Position = 0;
                    double svgWidth, svgHeight;
                    using (SvgDocument svgDocument = CurrentFactory.CreateDocument(svgStream))
                    {
                        svgDocument.GetSize(out svgWidth, out svgHeight);
                        // The bitmap size is truncated to whole pixels, so 120.7 x 80.2 gives
                        // 120x80. A size below one pixel makes the Bitmap constructor throw, and
                        // the method then returns false.
                        using (Bitmap bitmap = new Bitmap((int)svgWidth, (int)svgHeight))
                        {
                            using (System.Drawing.Graphics graphics = System.Drawing.Graphics.FromImage(bitmap))
                            {
                                svgDocument.Draw(graphics);
                            }
                            // A non-empty seekable output stream is rewound and truncated before
                            // reuse. If none is given, a new MemoryStream is created and handed
                            // back through ref. After saving, the stream is left positioned at its
                            // end.
                            if (pngStream != null)
                            {
                                if (pngStream.CanSeek && pngStream.Length != 0)
                                {
                                    pngStream.Position = 0;
                                    pngStream.SetLength(0);
                                }
                            }
                            else
                                pngStream = new MemoryStream();
                            bitmap.Save(pngStream, ImageFormat.Png);
                        }
                    }
                    return true;
                }
                catch
                { }
            }
            return false;
        }

        /// <summary>
        /// Parses the stream only to read its dimensions. It returns Size.Empty and false when GDI+
        /// or a factory is unavailable, or when parsing fails.
        /// </summary>
        public static bool TryGetSvgSize(Stream svgStream, out Drawing::Size size)
        {
            if (Drawing::GdiPlusInterop.HasGdiPlus && CurrentFactory != null)
            {
                try
                {
                    if (svgStream.CanSeek && svgStream.Position != 0)
                        svgStream.Position = 0;
                    double svgWidth, svgHeight;
                    using (SvgDocument svgDocument = CurrentFactory.CreateDocument(svgStream))
                    {
                        svgDocument.GetSize(out svgWidth, out svgHeight);
                        size = new Drawing::Size(svgWidth, svgHeight);
                    }
                    return true;
                }
                catch
                {
                    size = Drawing::Size.Empty;
                    return false;
                }
            }
            size = Drawing::Size.Empty;
            return false;
        }
    }
}
