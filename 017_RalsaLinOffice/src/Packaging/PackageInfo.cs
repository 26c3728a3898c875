/*
 * Holds a static catalog of PartInfo descriptors for well-known package parts and relationships.
 * Each descriptor sets only the fields that apply to it, such as relationship type, content type,
 * XML namespace, prefix, default name or extension.
 */
namespace RalsaLin.Office.Packaging
{
    abstract class PackageInfo
    {
        protected PackageInfo()
        {
        }

        /// <summary>
        /// Only a namespace is set, with no part name, content type or relationship type of its
        /// own.
        /// </summary>
        public static readonly PartInfo MarkupCompatibility = new PartInfo
        {
            NamespaceUri = "http://schemas.openxmlformats.org/markup-compatibility/2006",
        };

        public static readonly PartInfo Hyperlink = new PartInfo
        {
            RelationshipType = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/hyperlink",
        };

        public static readonly PartInfo CustomXml = new PartInfo
        {
            ContentType = "application/xml",
            Extension = "xml",
        };

        /// <summary>
        /// NameHint has no leading slash because FullZipPackage compares it directly against raw
        /// zip entry names, not against part names.
        /// </summary>
        public static readonly PartInfo ContentTypes = new PartInfo
        {
            NamespaceUri = "http://schemas.openxmlformats.org/package/2006/content-types",
            NameHint = "[Content_Types].xml",
        };

        /// <summary>
        /// The extension "rels" has no dot, the same form that PartNameHelper.GetExtension returns.
        /// </summary>
        public static readonly PartInfo Relationships = new PartInfo
        {
            ContentType = "application/vnd.openxmlformats-package.relationships+xml",
            NamespaceUri = "http://schemas.openxmlformats.org/package/2006/relationships",
            Extension = "rels",
        };

        /// <summary>
        /// Unlike ContentTypes, this NameHint is a part name with a leading slash.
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
        /// Only a base name is given, with no extension and no content type.
        /// </summary>
        public static readonly PartInfo Thumbnail = new PartInfo
        {
            RelationshipType = "http://schemas.openxmlformats.org/package/2006/relationships/metadata/thumbnail",
            NameHint = "/docProps/thumbnail",
        };

        public static readonly PartInfo DigitalSignature = new PartInfo
        {
            RelationshipType = "http://schemas.openxmlformats.org/package/2006/relationships/digital-signature/signature",
            ContentType = "application/vnd.openxmlformats-package.digital-signature-xmlsignature+xml",
            NamespaceUri = "http://schemas.openxmlformats.org/package/2006/digital-signature",
        };

        /// <summary>
        /// Static fields initialize in textual order, so DigitalSignature must stay declared above
        /// this field and the next. If it were moved below them, its NamespaceUri would still be
        /// null here.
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
