/*
 * Converts a DOC stream into an in-memory stream and loads that result with DOCX options, passing
 * on the PreserveUnsupportedFeatures setting.
 */
using System.IO;
using External.Office.WordprocessingMLMapping;

namespace RalsaLin.Document
{
    /// <summary>
    /// Options for processing DOC file.
    /// </summary>
    public sealed class DocLoadOptions : LoadOptions
    {
        public DocLoadOptions()
        {
        }

        internal override bool MustBeSeekableStream => true;

        internal override DocumentModel Load(Stream stream, string path)
        {
            using (var memoryStream = new MemoryStream())
            {
                Converter.Convert(stream, memoryStream);
                // Conversion leaves the position at the end of the written data, so the stream is
                // rewound before the loader reads it.
                memoryStream.Seek(0, SeekOrigin.Begin);
                return DocumentModel.Load(memoryStream, new DocxLoadOptions { PreserveUnsupportedFeatures = this.PreserveUnsupportedFeatures });
            }
        }
    }
}
