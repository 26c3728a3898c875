/*
 * A package stored in a zip archive, where each part is an entry whose name is the part name
 * without its leading slash. When parts are listed, the content types entry is parsed first to
 * give each entry its content type. Relationship entries and content types entries are not
 * returned as parts, and relationships are read per source when requested. When a writable package
 * is disposed, it writes one relationships entry per source that has relationships, then the
 * content types entry, then disposes the archive. If signature properties were given, the archive
 * is wrapped in a MemoryKeepingZipArchive, and PackageSigner runs at the start of Dispose, before
 * the base dispose and those writes.
 */
using RalsaLin.Cryptography.Xml;
using RalsaLin.IO;
using RalsaLin.Packaging.Cryptography;
using RalsaLin.Xml;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Xml;

namespace RalsaLin.Packaging
{
	internal class ZipPackage : Package
	{
		protected readonly IZipArchive zipArchive;
		/// <summary>
		/// An empty default means the package is not signed.
		/// </summary>
		private readonly ICollection<XmlSignatureProperties> xmlSignaturePropertiesCollection = new List<XmlSignatureProperties>();
	
		public ZipPackage(IZipArchive zipArchive, bool isReadOnly, string displayName)
			: base(isReadOnly, displayName)
		{
			this.zipArchive = zipArchive;
		}

		/// <summary>A package that is signed with the given signatures when it is written.</summary>
		public ZipPackage(IZipArchive zipArchive, bool isReadOnly, string displayName, ICollection<XmlSignatureProperties> xmlSignaturePropertiesCollection)
			: this(zipArchive, isReadOnly, displayName)
		{
			// A null argument keeps the empty default list.
			if (xmlSignaturePropertiesCollection != null)
				this.xmlSignaturePropertiesCollection = xmlSignaturePropertiesCollection;
			// The signer digests what was written, so the archive keeps a copy of it.
			if (this.xmlSignaturePropertiesCollection.Count > 0)
				this.zipArchive = new MemoryKeepingZipArchive(zipArchive);
		}
	
		protected override IEnumerable<Part> GetPartsCore()
		{
			PartContentTypeCollection partContentTypeCollection = new PartContentTypeCollection();
			// Content types are loaded before the entries are walked, so each entry can be matched
			// to its type by part name.
			XNode.Read(this.zipArchive.GetEntry(PackageInfo.ContentTypes.NameHint).Open(), partContentTypeCollection.Read, new XmlReaderSettings
			{
				NameTable = contentTypesNameTable
			});
			foreach (IZipArchiveEntry entry in this.zipArchive.Entries)
			{
				string fullName;
				// Skips the content types entry itself and any entry whose name ends with
				// ".piece".
				if ((fullName = entry.FullName) == PackageInfo.ContentTypes.NameHint || fullName.EndsWith(".piece"))
				{
					continue;
				}
				// For example, the entry "word/document.xml" becomes the part
				// "/word/document.xml".
				string partName = ConvertZipEntryNameToPartName(fullName);
				if (!PartNameHelper.IsValid(partName))
				{
					continue;
				}
				string contentType = partContentTypeCollection[partName];
				// Entries with no content type, or with the relationships content type, are
				// skipped. Relationship entries are read through GetRelationshipsCore instead.
				if (contentType != null && !(contentType == PackageInfo.Relationships.ContentType))
				{
					// A part counts as compressed only when its compressed length is strictly less
					// than its uncompressed length.
					yield return new ZipPart(this, entry, partName, contentType, entry.CompressedLength < entry.Length);
				}
			}
		}
	
		internal override Part CreatePartCore(string partName, string contentType, bool compressed)
		{
			// The zip entry is created at once, named from the part name without the leading
			// slash.
			return new ZipPart(this, this.zipArchive.CreateEntry(ConvertPartNameToZipEntryName(partName), compressed), partName, contentType, compressed);
		}
	
		protected override RelationshipCollection GetRelationshipsCore(PackageOrPart packageOrPart)
		{
			RelationshipCollection relationshipCollection = new RelationshipCollection(packageOrPart);
			string relationshipPartName = PartNameHelper.GetRelationshipPartName(packageOrPart.Name);
			IZipArchiveEntry entry = this.zipArchive.GetEntry(ConvertPartNameToZipEntryName(relationshipPartName));
			// A missing relationships entry gives an empty collection.
			if (entry != null)
			{
				XNode.Read(entry.Open(), relationshipCollection.Read, new XmlReaderSettings
				{
					NameTable = relationshipsNameTable
				});
			}
			return relationshipCollection;
		}
	
		private bool WriteRelationships()
		{
			// The result tells WriteContentTypes whether to declare the relationships extension.
			bool result = false;
			foreach (PackageOrPart selfAndPart in this.GetSelfAndParts())
			{
				if (selfAndPart.HasRelationships)
				{
					result = true;
					// Relationship entries are always created compressed.
					using (XWriter writer = XWriter.Create(this.zipArchive.CreateEntry(ConvertPartNameToZipEntryName(PartNameHelper.GetRelationshipPartName(selfAndPart.Name)), true).Open(), null))
					{
						selfAndPart.Relationships.Write(writer);
					}
				}
			}
			return result;
		}
	
		private void WriteContentTypes(bool hasAnyRelationship)
		{
			PartContentTypeCollection partContentTypeCollection = new PartContentTypeCollection();
			// The custom XML extension default is always declared.
			partContentTypeCollection.AddCore(new PartContentType(new PartContentTypeKey(true, PackageInfo.CustomXml.Extension), PackageInfo.CustomXml.ContentType));
			if (hasAnyRelationship)
			{
				partContentTypeCollection.AddCore(new PartContentType(new PartContentTypeKey(true, PackageInfo.Relationships.Extension), PackageInfo.Relationships.ContentType));
			}
			foreach (Part part in this.Parts)
			{
				partContentTypeCollection.Add(part.Name, part.ContentType);
			}
			// The content types entry is written after the relationship entries and is always
			// compressed.
			using (XWriter writer = XWriter.Create(this.zipArchive.CreateEntry(PackageInfo.ContentTypes.NameHint, true).Open(), null))
			{
				partContentTypeCollection.Write(writer);
			}
		}
	
		protected override void Dispose(bool disposing)
		{
			// Signing runs before the base dispose and before the relationship and content types
			// entries are written.
			if (this.xmlSignaturePropertiesCollection.Count > 0)
			{
				PackageSigner.Sign(this, (MemoryKeepingZipArchive)this.zipArchive, this.xmlSignaturePropertiesCollection);
			}
			base.Dispose(disposing);
			// When called from a finalizer, nothing is written and the archive is not disposed.
			if (!disposing)
			{
				return;
			}
			// Read-only packages write nothing back.
			if (!base.IsReadOnly)
			{
				bool hasAnyRelationship = this.WriteRelationships();
				this.WriteContentTypes(hasAnyRelationship);
			}
			this.zipArchive.Dispose();
		}
	
		protected static string ConvertZipEntryNameToPartName(string entryName)
		{
			return '/' + entryName;
		}
	
		private static string ConvertPartNameToZipEntryName(string partName)
		{
			// Drops the first character and expects part names to begin with '/'.
			return partName.Substring(1);
		}
	
		/// <summary>
		/// Read-only name tables built once and shared by every instance for parsing content types
		/// and relationships.
		/// </summary>
		protected static readonly XNameTable contentTypesNameTable = XNameTable.CreateReadOnly(Xml.ct.All);
	
		protected static readonly XNameTable relationshipsNameTable = XNameTable.CreateReadOnly(Xml.rels.All);
	
		protected sealed class ZipPart : Part
		{
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly ZipPackage package;
			private readonly IZipArchiveEntry zipEntry;
	
			internal ZipPart(ZipPackage package, IZipArchiveEntry zipEntry, string name, string contentType, bool isCompressed)
				: base(name, contentType, isCompressed)
			{
				this.package = package;
				this.zipEntry = zipEntry;
			}
	
			protected override Package PackageCore
			{
				get
				{
					return this.package;
				}
			}
	
			/// <summary>
			/// Each call opens the zip entry again.
			/// </summary>
			protected override Stream GetStreamCore()
			{
				return this.zipEntry.Open();
			}
		}
	}
}
