/*
 * Static descriptors for the well-known Open XML packaging part kinds. Each descriptor fills only
 * the PartInfo properties that apply to it: relationship type, content type, XML namespace,
 * prefix, name hint or extension. The rest are left null. The class is abstract with a protected
 * constructor, so it serves only as a holder for these shared values.
 */
namespace RalsaLin.Packaging
{
    internal abstract class PackageInfo
    {
        protected PackageInfo() { }
        public static readonly PartInfo MarkupCompatibility = new PartInfo
        {
            NamespaceUri = "http://schemas.openxmlformats.org/markup-compatibility/2006"
        };
        public static readonly PartInfo Hyperlink = new PartInfo
        {
            RelationshipType = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/hyperlink"
        };
        public static readonly PartInfo CustomXml = new PartInfo
        {
            ContentType = "application/xml",
            Extension = "xml",
        };
        /// <summary>
        /// This NameHint has no leading slash because FullZipPackage compares it directly with raw
        /// zip entry names. That is how it finds the content-types entry and then skips it during
        /// part enumeration.
        /// </summary>
        public static readonly PartInfo ContentTypes = new PartInfo
        {
            NamespaceUri = "http://schemas.openxmlformats.org/package/2006/content-types",

            NameHint = "[Content_Types].xml",
        };
        public static readonly PartInfo Relationships = new PartInfo
        {
            ContentType = "application/vnd.openxmlformats-package.relationships+xml",
            NamespaceUri = "http://schemas.openxmlformats.org/package/2006/relationships",

            Extension = "rels",
        };
        /// <summary>
        /// Unlike the content-types hint, this NameHint is a part name that starts with "/". It is
        /// the only descriptor here that also sets a namespace prefix.
        /// </summary>
        public static readonly PartInfo CoreProperties = new PartInfo
        {
            RelationshipType = "http://schemas.openxmlformats.org/package/2006/relationships/metadata/core-properties",
            ContentType = "application/vnd.openxmlformats-package.core-properties+xml",
            NamespaceUri = "http://schemas.openxmlformats.org/package/2006/metadata/core-properties",
            NamespacePrefix = "cp",

            NameHint = "/docProps/core.xml",
        };
        /// <summary>
        /// The thumbnail has a relationship type and a base name, but no content type or extension.
        /// </summary>
        public static readonly PartInfo Thumbnail = new PartInfo
        {
            RelationshipType = "http://schemas.openxmlformats.org/package/2006/relationships/metadata/thumbnail",

            NameHint = "/docProps/thumbnail"
        };

        public static readonly PartInfo DigitalSignature = new PartInfo
        {
            RelationshipType = "http://schemas.openxmlformats.org/package/2006/relationships/digital-signature/signature",
            ContentType = "application/vnd.openxmlformats-package.digital-signature-xmlsignature+xml",
            NamespaceUri = "http://schemas.openxmlformats.org/package/2006/digital-signature",

        };
        /// <summary>
        /// The certificate and origin descriptors copy DigitalSignature.NamespaceUri. Static field
        /// initializers run in textual order, so DigitalSignature must stay declared above them;
        /// otherwise they would read null.
        /// </summary>
        public static readonly PartInfo DigitalSignatureCertificate = new PartInfo
        {
            RelationshipType = "http://schemas.openxmlformats.org/package/2006/relationships/digital-signature/certificate",
            ContentType = "application/vnd.openxmlformats-package.digital-signature-certificate",
            NamespaceUri = DigitalSignature.NamespaceUri,

        };
        public static readonly PartInfo DigitalSignatureOrigin = new PartInfo
        {
            RelationshipType = "http://schemas.openxmlformats.org/package/2006/relationships/digital-signature/origin",
            ContentType = "application/vnd.openxmlformats-package.digital-signature-origin",
            NamespaceUri = DigitalSignature.NamespaceUri,
        };
    }
}
