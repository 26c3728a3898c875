/*
 * Holds the part paths and namespace URIs of an OpenDocument package, plus the builder through
 * which a subclass's Construct reads or writes those parts.
 */
using RalsaLin.Office.OpenXml.IO.Packaging;

namespace RalsaLin.Office.Document.OpenDocument
{
    internal abstract class OdtPackageDirector
    {
        /// <summary>
        /// The namespace constants add a name and version to this prefix, as in the manifest
        /// namespace ending in "manifest:1.0".
        /// </summary>
        public const string SchemasPrefix = "urn:oasis:names:tc:opendocument:xmlns:";
        public const string XmlnsManifestSchema = SchemasPrefix + "manifest:1.0";
        protected const string MetaNamespace = SchemasPrefix + "meta:1.0";
        public const string ContentXml = "/content.xml";
        public const string MainRoot = "/";
        public const string ManifesRdf = "/manifest.rdf";
        public const string Manifest = "/META-INF/manifest.xml";
        public const string MetaXml = "/meta.xml";
        public const string MimeType = "/mimetype";
        public const string Pictures = "/Pictures";
        public const string SettingsXml = "/settings.xml";
        public const string StylesXml = "/styles.xml";
        /// <summary>
        /// Set once by the constructor and shared with subclasses for all part access.
        /// </summary>
        protected OdtPackageBuilderBase Builder;

        public OdtPackageDirector(OdtPackageBuilderBase builder)
        {
            Builder = builder;
        }

        public abstract void Construct();
    }
}
