/*
 * Adds XML digital signatures to a zip package, one per properties entry. For each, it finds or
 * creates the signature origin part, adds a new sigN.xml part linked from the origin, and builds a
 * manifest with a digest reference for every ordinary part and for the relationships of the
 * package and of those parts. It then writes the signature into the new part. Part digests come
 * from bytes kept by MemoryKeepingZipArchive, relationship digests from a sorted, canonicalized
 * rewrite of the relationships.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Xml;
using RalsaLin.Office.Cryptography.Xml;

namespace RalsaLin.Office.Packaging.Cryptography
{
    internal class PackageSigner
    {
        public const string SignatureOriginDefaultName = "origin.sigs";
        public const string DefaultSignatureFolder = "/_xmlsignatures/";
        public const string RelationshipTransform = "http://schemas.openxmlformats.org/package/2006/RelationshipTransform";
        private readonly ZipPackage package;
        private readonly MemoryKeepingZipArchive zipArchive;
        /// <summary>
        /// Collected once at construction; CreatePartReference uses it to digest relationships
        /// parts in normalized form instead of as raw bytes.
        /// </summary>
        private readonly ICollection<string> relationshipPartNames;
        /// <summary>
        /// Folder of the origin part, ending in '/'; set by CreateSignatureParts and read by
        /// ShouldPartBeAddedAsReference.
        /// </summary>
        private string signatureLocation;

        private PackageSigner(ZipPackage package, MemoryKeepingZipArchive zipArchive)
        {
            this.package = package;
            this.zipArchive = zipArchive;
            relationshipPartNames = GetRelationshipPartNames(package);
        }

        private static ICollection<string> GetRelationshipPartNames(ZipPackage package)
        {
            var names = new HashSet<string>();
            foreach (var part in package.Parts)
                if (part.ContentType == PackageInfo.Relationships.ContentType)
                    names.Add(part.DisplayName);
            return names;
        }

        public static void Sign(ZipPackage package, MemoryKeepingZipArchive zipArchive, ICollection<XmlSignatureProperties> xmlSignaturePropertiesCollection)
        {
            new PackageSigner(package, zipArchive).Sign(xmlSignaturePropertiesCollection);
        }

        private void Sign(ICollection<XmlSignatureProperties> xmlSignaturePropertiesCollection)
        {
            // Signatures are added one after another; a later signature sees the parts an earlier
            // one added but leaves them out of its manifest through the content-type and folder
            // checks.
            foreach (var xmlSignatureProperties in xmlSignaturePropertiesCollection)
                Sign(xmlSignatureProperties);
        }

        private void Sign(XmlSignatureProperties xmlSignatureProperties)
        {
            Part signatureXmlPart, signatureOriginPart;
            // Must run before CreateSignature, because it sets signatureLocation, which the
            // reference filter depends on.
            CreateSignatureParts(out signatureOriginPart, out signatureXmlPart);
            var signature = CreateSignature(xmlSignatureProperties);
            WriteSignature(signature, signatureXmlPart, xmlSignatureProperties.CryptographyProperties);
        }

        private void CreateSignatureParts(out Part signatureOriginPart, out Part signatureXmlPart)
        {
            signatureOriginPart = GetSignatureOrigin();
            if (signatureOriginPart == null)
            {
                signatureLocation = DefaultSignatureFolder;
                signatureOriginPart = package.Parts.Add(DefaultSignatureFolder + SignatureOriginDefaultName,
                                                        PackageInfo.DigitalSignatureOrigin.ContentType, false, false, false);
            }
            else
            {
                // Keeps the name up to and including the last slash, so
                // '/_xmlsignatures/origin.sigs' gives '/_xmlsignatures/'.
                signatureLocation = signatureOriginPart.Name.Substring(0, signatureOriginPart.Name.LastIndexOf('/') + 1);
            }
            signatureXmlPart = CreateSignatureXmlPart(signatureLocation);
            // Links the origin to the new signature part, so each signature added gets its own
            // relationship from the origin.
            signatureOriginPart.Relationships.Add(PackageInfo.DigitalSignature.RelationshipType, signatureXmlPart);
        }

        private Part GetSignatureOrigin()
        {
            // If several parts carry the origin content type, the first in enumeration order is
            // used.
            foreach (var part in package.Parts)
                if (part.ContentType == PackageInfo.DigitalSignatureOrigin.ContentType)
                    return part;
            return null;
        }

        private Part CreateSignatureXmlPart(string location)
        {
            var n = 1;
            // Picks the lowest free number: with sig1.xml and sig2.xml present the new part is
            // sig3.xml, while a lone sig2.xml yields sig1.xml.
            while (package.Parts.Contains(location + $"sig{n}.xml"))
                n++;
            var signatureXmlPart = package.Parts.Add(location + $"sig{n}.xml", PackageInfo.DigitalSignature.ContentType, true, false, false);
            return signatureXmlPart;
        }

        private Signature CreateSignature(XmlSignatureProperties xmlSignatureProperties)
        {
            var signature = new Signature();
            signature.Objects.Add(CreateIdPackageObject(xmlSignatureProperties.CryptographyProperties));
            // Empty additional objects are skipped so they add no element to the signature.
            foreach (var signatureObject in xmlSignatureProperties.AdditionalSignatureObjects)
                if (!signatureObject.IsEmpty)
                    signature.Objects.Add(signatureObject);
            return signature;
        }

        private BasicSignatureObject CreateIdPackageObject(CryptographyProperties cryptographyProperties)
        {
            var obj = new BasicSignatureObject("idPackageObject");
            foreach (var part in package.Parts)
                if (ShouldPartBeAddedAsReference(part))
                    obj.Manifest.Add(CreatePartReference(part, cryptographyProperties.HashAlgorithm));
            // GetSelfAndParts includes the package itself, whose relationships are always
            // referenced because the cast gives null; a part's relationships are referenced only
            // when the part itself is.
            foreach (var packageOrPart in package.GetSelfAndParts())
                if (packageOrPart.HasRelationships)
                {
                    var part = packageOrPart as Part;
                    if (part == null || ShouldPartBeAddedAsReference(part))
                        obj.Manifest.Add(CreatePartRelationshipReference(packageOrPart, cryptographyProperties.HashAlgorithm));
                }
            var writer = new SignatureTimeWriter(cryptographyProperties.SignatureTime);
            // The property targets '#signatureId' and writes its content through the
            // SignatureTimeWriter callback.
            obj.SignatureProperties.Add(new SignatureProperty("idSignatureTime", "#signatureId", writer.WriteSignatureTime));
            return obj;
        }

        private bool ShouldPartBeAddedAsReference(Part part)
        {
            // Leaves out the origin, every signature part and anything stored under the signature
            // folder, so a signature never digests signature data.
            return part.ContentType != PackageInfo.DigitalSignatureOrigin.ContentType
                && part.ContentType != PackageInfo.DigitalSignature.ContentType
                && !part.Name.StartsWith(signatureLocation);
        }

        private Reference CreatePartReference(Part part, string hashAlgorithm)
        {
            // The reference URI is the part name followed by '?ContentType=' and the part's
            // content type.
            var name = part.Name + "?ContentType=" + part.ContentType;
            var digestMethod = DigestMethods.FromFriendlyName(hashAlgorithm);
            // Zip entry names lack the part name's leading slash, so '/word/document.xml' is
            // looked up as 'word/document.xml'. The entry must have been opened through zipArchive
            // so that ContentCopy holds its bytes.
            var entry = (MemoryKeepingZipArchive.MemoryKeepingZipWriteEntry) zipArchive.GetEntry(part.Name.Substring(1));
            var hasher = HashAlgorithm.Create(hashAlgorithm);
            // Relationships parts are parsed from their stored copy and digested in the same
            // normalized form the declared transforms produce.
            if (relationshipPartNames.Contains(part.Name))
                return CreateRelationshipReference(ReadRelationships(new MemoryStream(entry.ContentCopy.ToArray())), name, digestMethod, hasher);
            else
                return CreateSimpleReference(entry, name, digestMethod, hasher);
        }

        private Reference CreatePartRelationshipReference(PackageOrPart packageOrPart, string hashAlgorithm)
        {
            var relationships = new List<Relationship>();
            // The in-memory relationships carry a flag for external targets, mapped here to the
            // same TargetMode text a parsed part would hold.
            foreach (RalsaLin.Office.Packaging.Relationship relationship in packageOrPart.Relationships)
                relationships.Add(new Relationship(relationship.Id, relationship.RelationshipType, relationship.Target, relationship.IsTargetModeExternal ? "External" : "Internal"));
            var name = PartNameHelper.GetRelationshipPartName(packageOrPart.Name) + "?ContentType=" + PackageInfo.Relationships.ContentType;
            var digestMethod = DigestMethods.FromFriendlyName(hashAlgorithm);
            var hasher = HashAlgorithm.Create(hashAlgorithm);
            return CreateRelationshipReference(relationships, name, digestMethod, hasher);
        }

        private Reference CreateSimpleReference(MemoryKeepingZipArchive.MemoryKeepingZipWriteEntry entry, string name, string digestMethod, HashAlgorithm hasher)
        {
            return new Reference(
                name,
                Convert.ToBase64String(hasher.ComputeHash(entry.ContentCopy.ToArray())),
                digestMethod);
        }

        private Reference CreateRelationshipReference(IList<Relationship> relationships, string name, string digestMethod, HashAlgorithm hasher)
        {
            // The digest covers the sorted, canonicalized rewrite, not the bytes as stored in the
            // package.
            var hash = Convert.ToBase64String(DigestRelationships(relationships, hasher));
            var reference = new Reference(name, hash, digestMethod);

            var writer = new RelationshipTransformWriter(relationships);
            // Declared in this order, relationship transform then C14N, matching the steps
            // DigestRelationships applies before hashing.
            reference.Transforms.Add(new Transform(RelationshipTransform, writer.Write));
            reference.Transforms.Add(new Transform("http://www.w3.org/TR/2001/REC-xml-c14n-20010315", null));
            return reference;
        }

        private IList<Relationship> ReadRelationships(Stream stream)
        {
            var document = new XmlDocument();
            document.Load(stream);
            // Uses the first Relationships element found; each Relationship must have Id, Type and
            // Target attributes, while a missing TargetMode becomes null.
            var relationshipsElement = (XmlElement) document.GetElementsByTagName("Relationships")[0];
            var relationships = new List<Relationship>();
            foreach (XmlElement relationshipElement in relationshipsElement.GetElementsByTagName("Relationship"))
            {
                var relationship = new Relationship(
                    relationshipElement.Attributes["Id"].Value,
                    relationshipElement.Attributes["Type"].Value,
                    relationshipElement.Attributes["Target"].Value,
                    relationshipElement.Attributes["TargetMode"]?.Value
                );
                relationships.Add(relationship);
            }
            return relationships;
        }

        private byte[] DigestRelationships(IList<Relationship> relationships, HashAlgorithm hasher)
        {
            // The written bytes are decoded to text, canonicalized and encoded again as UTF-8
            // before hashing.
            var digestString = XmlCanonicalizer.Canonicalize(UTF8Encoding.UTF8.GetString(WriteRelationships(relationships)));
            var dataToHash = UTF8Encoding.UTF8.GetBytes(digestString);
            return hasher.ComputeHash(dataToHash);
        }

        private byte[] WriteRelationships(IList<Relationship> relationships)
        {
            using (var stream = new MemoryStream())
            using (var writer = new XmlTextWriter(stream, new UTF8Encoding(false)))
            {
                writer.WriteStartElement("Relationships", "http://schemas.openxmlformats.org/package/2006/relationships");
                // An ordinal sort by Id makes the digest independent of stored order; for example
                // 'rId10' sorts before 'rId2', since '1' is below '2'.
                foreach (var relationship in relationships.OrderBy(rel => rel.Id, StringComparer.Ordinal))
                {
                    writer.WriteStartElement("Relationship");
                    writer.WriteAttributeString("Id", relationship.Id);
                    writer.WriteAttributeString("Target", relationship.Target);
                    // A null TargetMode is written as 'Internal', so a parsed part with no
                    // TargetMode and an in-memory internal relationship give the same text.
                    // Attributes are written in alphabetical order.
                    writer.WriteAttributeString("TargetMode", relationship.TargetMode ?? "Internal");
                    writer.WriteAttributeString("Type", relationship.Type);
                    writer.WriteEndElement();
                }
                writer.WriteEndElement();
                writer.Flush();
                return stream.ToArray();
            }
        }

        private void WriteSignature(Signature signature, Part signatureXmlPart, CryptographyProperties cryptographyProperties)
        {
            // The part stream is disposed once the signature XML has been written.
            using (var stream = signatureXmlPart.GetStream())
            {
                var writer = new XmlSignatureWriter(signature, cryptographyProperties);
                writer.Write(stream);
            }
        }

        private class SignatureTimeWriter
        {
            private readonly DateTime signatureTime;

            public SignatureTimeWriter(DateTime signatureTime)
            {
                this.signatureTime = signatureTime;
            }

            public void WriteSignatureTime(XmlWriter writer)
            {
                // Writes an mdssi:SignatureTime element holding a fixed Format string and the
                // Value.
                writer.WriteStartElement("mdssi", "SignatureTime", PackageInfo.DigitalSignature.NamespaceUri);
                writer.WriteStartElement("Format", PackageInfo.DigitalSignature.NamespaceUri);
                writer.WriteString("YYYY-MM-DDThh:mm:ssTZD");
                writer.WriteEndElement();
                writer.WriteStartElement("Value", PackageInfo.DigitalSignature.NamespaceUri);
                // The time is formatted as given, in invariant culture, with a literal Z appended;
                // no time-zone conversion takes place here.
                writer.WriteString(signatureTime.ToString("yyyy-MM-dd'T'HH:mm:ss'Z'", System.Globalization.CultureInfo.InvariantCulture));
                writer.WriteEndElement();
                writer.WriteEndElement();
            }
        }

        private class Relationship
        {
            public string Id { get; }
            public string Type { get; }
            public string Target { get; }
            public string TargetMode { get; }

            public Relationship(string id, string type, string target, string targetMode)
            {
                Id = id;
                Type = type;
                Target = target;
                TargetMode = targetMode;
            }
        }

        private class RelationshipTransformWriter
        {
            private readonly IList<Relationship> relationships;

            public RelationshipTransformWriter(IList<Relationship> relationships)
            {
                this.relationships = relationships;
            }

            public void Write(XmlWriter writer)
            {
                // Writes one RelationshipReference per relationship, in list order, each declaring
                // the mdssi namespace on itself.
                foreach (var relationship in relationships)
                {
                    writer.WriteStartElement("mdssi:RelationshipReference");
                    writer.WriteAttributeString("xmlns:mdssi", PackageInfo.DigitalSignature.NamespaceUri);
                    writer.WriteAttributeString("SourceId", relationship.Id);
                    writer.WriteEndElement();
                }
            }
        }
    }
}
