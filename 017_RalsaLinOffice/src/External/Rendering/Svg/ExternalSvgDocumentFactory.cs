/*
 * Creates ExternalSvgDocument instances from SVG streams, and is available only where GDI+ can be
 * used. Instance is null when the interop check or the SVG library's capability check fails, and
 * SvgDocumentFactory.CurrentFactory then stays null.
 */
using Image = System.Drawing.Image;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Drawing;
using System.IO;
using System.Drawing.Drawing2D;
using System.Drawing;
using RalsaLin.Office;
using RalsaLin.Office.Drawing.Imaging;

namespace External.Rendering.Svg
{
    /// <summary>
    /// Provides an instance of the SVG rendering engine comprised of External.
    /// </summary>
    internal sealed class ExternalSvgDocumentFactory : SvgDocumentFactory
    {
        private static ExternalSvgDocumentFactory CreateInstance()
        {
            if (External.Svg.SvgDocument.SystemIsGdiPlusCapable())
            {
                return new ExternalSvgDocumentFactory();
            }
            return null;
        }

        private ExternalSvgDocumentFactory()
        {
        }

        public override SvgDocument CreateDocument(Stream stream)
        {
            var externalDocument = new ExternalSvgDocument(External.Svg.SvgDocument.Open<External.Svg.SvgDocument>(stream));
            // The stream is rewound after parsing so callers can read it again; this requires a
            // seekable stream.
            stream.Seek(0, SeekOrigin.Begin);
            return externalDocument;
        }

        public static ExternalSvgDocumentFactory Instance { get; } = GdiPlusInterop.CanUseGdiPlus ? CreateInstance() : null;
    }
}
