/*
 * Loads an OpenDocument text package from a stream into a new DocumentModel. Load opens the stream
 * as a zip package for reading, and LoadInternal hands that package builder to a reader director
 * that fills the model.
 */
using System.Diagnostics.CodeAnalysis;
using System.IO;
using RalsaLin.Document.OpenDocument;

namespace RalsaLin.Document
{
    [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification = "Sorry!")]
    public sealed class OdtLoadOptions : LoadOptions
    {
        public OdtLoadOptions()
        {
            // On by default. LoadInternal passes this flag to the reader director on every load.
            PreserveUnsupportedFeatures = true;
        }

        internal override DocumentModel Load(Stream stream, string path)
        {
            // The builder is disposed only after Construct returns, so the whole document is read
            // before the package closes.
            using (OdtZipBuilder builder = new OdtZipBuilder(stream, FileAccess.Read))
            {
                return LoadInternal(builder);
            }
        }

        private DocumentModel LoadInternal(OdtPackageBuilderBase builder)
        {
            DocumentModel document = new DocumentModel();
            new OdtReaderDirector(builder, document, PreserveUnsupportedFeatures).Construct();
            return document;
        }
    }
}
