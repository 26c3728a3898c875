/*
 * Singleton factory that parses a stream into an ExternalSvgDocument. Instance is null when GDI+
 * use is disabled through interop or the Svg library reports the system as unable to use it, so
 * callers must check it for null.
 */
using System.IO;

namespace External.Rendering.Svg
{
    internal sealed class ExternalSvgDocumentFactory : SvgDocumentFactory
    {
        private static ExternalSvgDocumentFactory CreateInstance()
        {
            if (global::Svg.SvgDocument.SystemIsGdiPlusCapable())
            {
                return new ExternalSvgDocumentFactory();
            }

            return null;
        }

        /// <summary>
        /// Evaluated once, when the type is initialized; CreateInstance runs only when
        /// GdiPlusInterop allows GDI+.
        /// </summary>
        public static ExternalSvgDocumentFactory Instance { get; } = RalsaLin.Drawing.GdiPlusInterop.CanUseGdiPlus ? CreateInstance() : null;

        private ExternalSvgDocumentFactory()
        {
        }

        public override SvgDocument CreateDocument(Stream stream)
        {
            // Parsing errors from the Svg library propagate to the caller.
            ExternalSvgDocument document = new ExternalSvgDocument(global::Svg.SvgDocument.Open<global::Svg.SvgDocument>(stream));
            // A seekable stream is rewound after parsing so the caller can read it again from the start.
            if (stream.CanSeek)
            {
                stream.Seek(0, SeekOrigin.Begin);
            }
            return document;
        }
    }
}
