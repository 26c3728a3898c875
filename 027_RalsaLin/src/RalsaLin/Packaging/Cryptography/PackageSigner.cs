/*
 * Adds XML digital signatures to a ZipPackage, one new signature part per properties entry. Each
 * pass finds or creates the signature origin part and adds the next free sigN.xml part, linked
 * from the origin by a relationship. It then builds a Signature whose idPackageObject manifest
 * holds a digest reference for each ordinary part and for each relationship set, and writes it
 * through XmlSignatureWriter. Part digests are taken from the in-memory copies kept by
 * MemoryKeepingZipArchive, so parts must already have been written through that archive.
 * CreateSignatureParts sets signatureLocation, and the manifest filter reads it, so parts are
 * created before the signature is built.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Xml;
using RalsaLin.Cryptography.Xml;

namespace RalsaLin.Packaging.Cryptography
{
    class PackageSigner
    {
        // Define the origin signature name e.g /_xmlsignatures/origin.sigs
        public const string SignatureOriginDefaultName = "origin.sigs";
        // This folder stores files related to signatures
        public const string DefaultSignatureFolder = "/_xmlsignatures/";
        /// <summary>
        /// Transform algorithm URI attached to each relationship reference, placed ahead of XML
        /// C14N.
        /// </summary>
        public const string RelationshipTransform = "http://schemas.openxmlformats.org/package/2006/RelationshipTransform";

        private readonly ZipPackage package;
        private readonly MemoryKeepingZipArchive zipArchive;
        /// <summary>
        /// Names of parts whose content type is the relationships type. They are captured once at
        /// construction and looked up by part name in CreatePartReference.
        /// </summary>
        private readonly ICollection<string> relationshipPartNames;
        /// <summary>
        /// Folder of the origin part, with its trailing slash, such as "/_xmlsignatures/". It is
        /// reset on each signing pass and used to keep that folder's parts out of the manifest.
        /// </summary>
        private string signatureLocation;

        /// <summary>
        /// Emits an mdssi:SignatureTime element with a fixed Format child and a Value child.
        /// </summary>
        class SignatureTimeWriter
        {
            readonly DateTime signatureTime;

            public SignatureTimeWriter(DateTime signatureTime)
            {
                this.signatureTime = signatureTime;
            }

            public void WriteSignatureTime(XmlWriter writer)
            {
                writer.WriteStartElement("mdssi", "SignatureTime", PackageInfo.DigitalSignature.NamespaceUri);
                writer.WriteStartElement("Format", PackageInfo.DigitalSignature.NamespaceUri);
                writer.WriteString("YYYY-MM-DDThh:mm:ssTZD");
                writer.WriteEndElement();
                writer.WriteStartElement("Value", PackageInfo.DigitalSignature.NamespaceUri);
                // The time is formatted without any time-zone conversion; the trailing Z is
                // literal text, and InvariantCulture keeps the digits and separators fixed.
                writer.WriteString(signatureTime.ToString("yyyy-MM-dd'T'HH:mm:ss'Z'", System.Globalization.CultureInfo.InvariantCulture));
                writer.WriteEndElement();
                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// One relationship. TargetMode is null when it was read from XML that lacks the attribute,
        /// and WriteRelationships then writes Internal.
        /// </summary>
        class Relationship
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
        
        /// <summary>
        /// Writes the relationship transform body: one RelationshipReference element per
        /// relationship, naming it by Id, in list order.
        /// </summary>
        class RelationshipTransformWriter
        {
            readonly IList<Relationship> relationships;

            public RelationshipTransformWriter(IList<Relationship> relationships)
            {
                this.relationships = relationships;
            }

            public void Write(XmlWriter writer)
            {
                foreach (var relationship in relationships)
                {
                    // The prefixed name and its namespace declaration are written as a literal
                    // element name and attribute on every element.
                    writer.WriteStartElement("mdssi:RelationshipReference");
                    writer.WriteAttributeString("xmlns:mdssi", PackageInfo.DigitalSignature.NamespaceUri);
                    writer.WriteAttributeString("SourceId", relationship.Id);
                    writer.WriteEndElement();
                }
            }
        }
        
        PackageSigner(ZipPackage package, MemoryKeepingZipArchive zipArchive)
        {
            this.package = package;
            this.zipArchive = zipArchive;
            
            // Computed once, before this signer adds any signature parts.
            relationshipPartNames = GetRelationshipPartNames(package);
        }

        static ICollection<string> GetRelationshipPartNames(ZipPackage package)
        {
            var relationshipPartNames = new HashSet<string>();
            foreach (var part in package.Parts)
            {
                if (part.ContentType == PackageInfo.Relationships.ContentType)
                {
                    relationshipPartNames.Add(part.DisplayName);
                }
            }
            return relationshipPartNames;
        }
        
        public static void Sign(ZipPackage package, MemoryKeepingZipArchive zipArchive, ICollection<XmlSignatureProperties> xmlSignaturePropertiesCollection)
        {
            new PackageSigner(package, zipArchive).Sign(xmlSignaturePropertiesCollection);
        }

        void Sign(ICollection<XmlSignatureProperties> xmlSignaturePropertiesCollection)
        {
            // The first pass may create the origin part; later passes find it through
            // GetSignatureOrigin and add further sigN.xml parts beside it.
            foreach (var xmlSignatureProperties in xmlSignaturePropertiesCollection)
            {
                Sign(xmlSignatureProperties);
            }
        }

        void Sign(XmlSignatureProperties xmlSignatureProperties)
        {
            CreateSignatureParts(out Part packageSignatureOrigin, out Part signatureXmlPart);
            
            // This must follow CreateSignatureParts, because ShouldPartBeAddedAsReference reads
            // the signatureLocation set there.
            Signature signature = CreateSignature(xmlSignatureProperties);

            WriteSignature(signature, signatureXmlPart, xmlSignatureProperties.CryptographyProperties);
        }

        void CreateSignatureParts(out Part signatureOriginPart, out Part signatureXmlPart)
        {
            signatureOriginPart = GetSignatureOrigin();
            // No origin part exists yet, so it is created in the default folder.
            if (signatureOriginPart == null)
            {
                signatureLocation = DefaultSignatureFolder;
                signatureOriginPart = package.Parts.Add(DefaultSignatureFolder + SignatureOriginDefaultName, PackageInfo.DigitalSignatureOrigin.ContentType, false, false, false);
            }
            else
            {
                // Keeps the folder including its final slash, so "/a/b/origin.sigs" gives "/a/b/".
                signatureLocation = signatureOriginPart.Name.Substring(0, signatureOriginPart.Name.LastIndexOf('/') + 1);
            }

            signatureXmlPart = CreateSignatureXmlPart(signatureLocation);
            // The origin points to each signature part through a digital-signature relationship.
            signatureOriginPart.Relationships.Add(PackageInfo.DigitalSignature.RelationshipType, signatureXmlPart);
        }
        
        Part GetSignatureOrigin()
        {
            foreach (var part in package.Parts)
            {
                if (part.ContentType == PackageInfo.DigitalSignatureOrigin.ContentType)
                {
                    return part;
                }
            }
            return null;
        }

        Part CreateSignatureXmlPart(string location)
        {
            int i = 1;
            // Takes the first unused number; with sig1.xml and sig2.xml present, this yields
            // sig3.xml.
            while (package.Parts.Contains(location + $"sig{i}.xml"))
            {
                ++i;
            }

            return package.Parts.Add(location + $"sig{i}.xml", PackageInfo.DigitalSignature.ContentType, true, false, false);
        }

        Signature CreateSignature(XmlSignatureProperties xmlSignatureProperties)
        {
            var signature = new Signature();
            
            var idPackageObject = CreateIdPackageObject(xmlSignatureProperties.CryptographyProperties);
            signature.Objects.Add(idPackageObject);
            
            // Empty additional objects are skipped, so they add nothing to the signature.
            foreach (var signatureObject in xmlSignatureProperties.AdditionalSignatureObjects)
            {
                if (!signatureObject.IsEmpty)
                {
                    signature.Objects.Add(signatureObject);
                }
            }
            
            return signature;
        }

        BasicSignatureObject CreateIdPackageObject(CryptographyProperties cryptographyProperties)
        {
            var idPackageObject = new BasicSignatureObject("idPackageObject");
            
            // First pass: digest each eligible part's content. Relationship parts among them take
            // the parse-and-rebuild branch in CreatePartReference.
            foreach (Part part in package.Parts)
            {
                if (ShouldPartBeAddedAsReference(part))
                {
                    idPackageObject.Manifest.Add(CreatePartReference(part, cryptographyProperties.HashAlgorithm));
                }
            }
            
            // Second pass: one reference per relationship set of the package itself and of each
            // eligible part, built from the in-memory relationship model rather than from stored
            // bytes.
            foreach (PackageOrPart packageOrPart in package.GetSelfAndParts())
            {
                if (packageOrPart.HasRelationships)
                {
                    // The package itself always qualifies; a part qualifies only if it passes the
                    // same filter as the first pass.
                    if (!(packageOrPart is Part part) || ShouldPartBeAddedAsReference(part))
                    {
                        idPackageObject.Manifest.Add(CreatePartRelationshipReference(packageOrPart, cryptographyProperties.HashAlgorithm));
                    }
                }
            }

            var signatureTimeWriter = new SignatureTimeWriter(cryptographyProperties.SignatureTime);
            // The property points at the signature through the fragment "#signatureId".
            idPackageObject.SignatureProperties.Add(new SignatureProperty("idSignatureTime", "#signatureId", signatureTimeWriter.WriteSignatureTime));
            
            return idPackageObject;
        }

        bool ShouldPartBeAddedAsReference(Part part)
        {
            // Leaves out origin parts, signature parts and anything under the signature folder, so
            // the manifest does not cover the signature's own parts.
            return part.ContentType != PackageInfo.DigitalSignatureOrigin.ContentType &&
                   part.ContentType != PackageInfo.DigitalSignature.ContentType &&
                   !part.Name.StartsWith(signatureLocation);
        }

        Reference CreatePartReference(Part part, string hashAlgorithm)
        {
            // The reference URI carries the content type as a query, so "/a.xml" with type T
            // becomes "/a.xml?ContentType=T".
            string name = part.Name + "?ContentType=" + part.ContentType;
            string digestMethod = DigestMethods.FromFriendlyName(hashAlgorithm);
            
            // Zip entry names have no leading slash, so the first character of the part name is
            // dropped. The cast requires the wrapped entry type, and ContentCopy exists only if
            // the entry was opened.
            var entry = (MemoryKeepingZipArchive.MemoryKeepingZipWriteEntry)zipArchive.GetEntry(part.Name.Substring(1));
            HashAlgorithm hasher = HashAlgorithm.Create(hashAlgorithm);

            // Relationship parts are parsed from the kept bytes and rebuilt in canonical form for
            // hashing, rather than hashed as stored.
            if (relationshipPartNames.Contains(part.Name))
            {
                // A separate stream over a copy of the bytes starts at position 0, whereas
                // ContentCopy's position sits at the end of what was written.
                var relationships = ReadRelationships(new MemoryStream(entry.ContentCopy.ToArray()));
                return CreateRelationshipReference(relationships, name, digestMethod, hasher);
            }
            return CreateSimpleReference(entry, name, digestMethod, hasher);
        }
        
        Reference CreatePartRelationshipReference(PackageOrPart packageOrPart, string hashAlgorithm)
        {
            var relationships = new List<Relationship>();
            foreach (var relationship in packageOrPart.Relationships)
            {
                // The boolean external flag becomes the "External" or "Internal" text written into
                // the rebuilt XML.
                relationships.Add(new Relationship(relationship.Id, relationship.RelationshipType, relationship.Target, relationship.IsTargetModeExternal ? "External" : "Internal"));
            }
            // The name is derived from the source's name, so it covers the package-level
            // relationships as well.
            string name = PartNameHelper.GetRelationshipPartName(packageOrPart.Name) + "?ContentType=" + PackageInfo.Relationships.ContentType;
            string digestMethod = DigestMethods.FromFriendlyName(hashAlgorithm);
            
            HashAlgorithm hasher = HashAlgorithm.Create(hashAlgorithm);
            
            return CreateRelationshipReference(relationships, name, digestMethod, hasher);
        }

        Reference CreateSimpleReference(MemoryKeepingZipArchive.MemoryKeepingZipWriteEntry entry, string name, string digestMethod, HashAlgorithm hasher)
        {
            // ToArray returns the whole kept copy whatever the stream's current position, so the
            // digest covers the full content.
            return new Reference(name, Convert.ToBase64String(hasher.ComputeHash(entry.ContentCopy.ToArray())), digestMethod);
        }

        Reference CreateRelationshipReference(IList<Relationship> relationships, string name, string digestMethod, HashAlgorithm hasher)
        {
            // The digest covers the rebuilt relationships. The two transforms then declare how a
            // verifier reproduces those bytes: first the relationship transform, then XML C14N.
            string hash = Convert.ToBase64String(DigestRelationships(relationships, hasher));
            var reference = new Reference(name, hash, digestMethod);
            var relationshipTransformWriter = new RelationshipTransformWriter(relationships);
            reference.Transforms.Add(new Transform(RelationshipTransform, relationshipTransformWriter.Write));
            reference.Transforms.Add(new Transform("http://www.w3.org/TR/2001/REC-xml-c14n-20010315", null));
            
            return reference;
        }

        IList<Relationship> ReadRelationships(Stream stream)
        {
            var doc = new XmlDocument();
            doc.Load(stream);
            
            // Only the first Relationships element is read; a document without one ends in a
            // NullReferenceException on the next line.
            XmlElement relationshipsElement = (XmlElement) doc.GetElementsByTagName("Relationships")[0];
            var relationships = new List<Relationship>();
            foreach (XmlElement relationshipElement in relationshipsElement.GetElementsByTagName("Relationship"))
            {
                // A missing Id, Type or Target throws when .Value is read; a missing TargetMode
                // stays null.
                var relationship = new Relationship(relationshipElement.Attributes["Id"].Value, relationshipElement.Attributes["Type"].Value, relationshipElement.Attributes["Target"].Value, relationshipElement.Attributes["TargetMode"]?.Value);
                relationships.Add(relationship);
            }

            return relationships;
        }

        byte[] DigestRelationships(IList<Relationship> relationships, HashAlgorithm hasher)
        {
            // Serialize, decode as UTF-8, canonicalize, re-encode as UTF-8, then hash, so the
            // digest depends on the canonical text and not on writer formatting.
            string relationshipsBodyCanonicalized = XmlCanonicalizer.Canonicalize(Encoding.UTF8.GetString(WriteRelationships(relationships)));

            byte[] relationshipsBody = Encoding.UTF8.GetBytes(relationshipsBodyCanonicalized);

            return hasher.ComputeHash(relationshipsBody);
        }
        
        byte[] WriteRelationships(IList<Relationship> relationships)
        {
            using (MemoryStream stream = new MemoryStream())
            {
                // UTF8Encoding(false) writes no byte-order mark, so the decoded string begins with
                // the XML itself.
                using (XmlTextWriter writer = new XmlTextWriter(stream, new UTF8Encoding(false)))
                {
                    writer.WriteStartElement("Relationships", "http://schemas.openxmlformats.org/package/2006/relationships");
                    
                    // An ordinal sort by Id makes the digest independent of input order; for
                    // example, "rId10" sorts before "rId2" because '1' precedes '2'.
                    foreach (var relationship in relationships.OrderBy(rel => rel.Id, StringComparer.Ordinal))
                    {
                        writer.WriteStartElement("Relationship");
                        writer.WriteAttributeString("Id", relationship.Id);
                        writer.WriteAttributeString("Target", relationship.Target);
                        // Attributes are written in alphabetical order, and a null mode becomes
                        // Internal, so parsed and model-built relationships serialize alike.
                        writer.WriteAttributeString("TargetMode", relationship.TargetMode ?? "Internal");
                        writer.WriteAttributeString("Type", relationship.Type);
                        writer.WriteEndElement();
                    }
                    
                    writer.WriteEndElement();
                    // Flush pushes buffered output into the stream before ToArray, because the
                    // return runs before the writer is disposed.
                    writer.Flush();
                    
                    return stream.ToArray();
                }
            }
        }

        void WriteSignature(Signature signature, Part signatureXmlPart, CryptographyProperties cryptographyProperties)
        {
            // Disposing the part stream after writing ends the signature part's content.
            using (Stream signatureStream = signatureXmlPart.GetStream())
            {
                var signatureWriter = new XmlSignatureWriter(signature, cryptographyProperties);
                signatureWriter.Write(signatureStream);
            }
        }
    }
}
