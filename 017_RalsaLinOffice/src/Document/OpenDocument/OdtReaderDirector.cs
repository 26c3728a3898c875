#region namespace settings

using System;
using System.IO;
using RalsaLin.Office.Document.OpenDocument.Processing;
using RalsaLin.Office.IO;

#endregion

namespace RalsaLin.Office.Document.OpenDocument
{

    #region class OdtReaderDirector

    /// <summary>
    /// Provides a director that reads an OpenDocument text package into a document model.
    /// </summary>
    internal sealed class OdtReaderDirector : OdtPackageDirector
    {
        private readonly OdtReaderContext context;
        private readonly bool preserveTemplate;
        public OdtReaderDirector(OdtPackageBuilderBase builder, DocumentModel document, bool preserveTemplate)
            : base (builder)
        {
            this.preserveTemplate = preserveTemplate;
            this.context = new OdtReaderContext(document, builder);
        }

        /// <summary>
        /// A missing part is skipped silently. The reader advances until the named root element,
        /// then hands control to the action positioned on it.
        /// </summary>
        private void ReadPart(string part, string mainNode, Action<OdtXmlTextReader> readAction)
        {
            Stream partStream;

            if (!Builder.TryGetPart(part, out partStream))
                return;

            using (OdtXmlTextReader reader = new OdtXmlTextReader(partStream))
            {
                // If the root element is never found, the part is skipped when the reader
                // reaches the end of the stream.
                do
                {
                    if (!reader.Read())
                        return;
                }
                while (reader.Name != mainNode);

                readAction(reader);
            }
        }

        /// <summary>
        /// Reads the manifest, meta, styles and content parts into the document model.
        /// </summary>
        public override void Construct()
        {
            // Order matters: the manifest supplies media types used when pictures are loaded, and
            // styles must be known before content refers to them.
            ReadPart(Manifest, "manifest:manifest", reader => ManifestContentReader.ReadManifest(reader, context));
            ReadPart(MetaXml, "office:document-meta", reader => MetaContentReader.ReadMeta(reader, context));
            ReadPart(StylesXml, "office:document-styles", reader => DocumentStyleReader.ReadDocumentStyles(reader, context));
            ReadPart(ContentXml, "office:document-content", reader => DocumentContentReader.ReadDocument(reader, context));
        }
    }

    #endregion

}
