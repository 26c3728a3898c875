/*
 * Writes a DocumentModel as an OpenDocument text package. Save opens a write-mode zip builder over
 * the stream, a writer director fills it, and disposing the builder ends the write.
 */
using System.IO;
using RalsaLin.Document.OpenDocument;

namespace RalsaLin.Document
{
    public class OdtSaveOptions : SaveOptions
    {
        public override string ContentType => "application/vnd.oasis.opendocument.text";

        internal override bool CopyToMemoryStream => true;

        internal override void Save(DocumentModel document, Stream stream, string path)
        {
            using (OdtZipBuilder builder = new OdtZipBuilder(stream, FileAccess.Write))
            {
                new OdtWriterDirector(builder, document).Construct();
            }
        }
    }
}
