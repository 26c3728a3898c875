/*
 * Holds the package content-type table. Each PartContentType pairs a key with a content type. The
 * collection maps a part name to its type by first trying an override for the exact name and then
 * a default for its extension. Read fills the table from content-types XML, and Write emits it
 * back in insertion order. Add keeps the table small by adding an override only when the extension
 * default disagrees.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using RalsaLin.Collections;
using RalsaLin.Xml;

namespace RalsaLin.Packaging
{
    internal sealed class PartContentType
    {
        internal PartContentType(PartContentTypeKey key, string contentType)
        {
            this.Key = key;
            this.ContentType = contentType;
        }
        public PartContentTypeKey Key { get; }
        public string ContentType { get; }

        public override string ToString() => this.Key.ToString() + string.Format(CultureInfo.InvariantCulture, ", ContentType = {0}", this.ContentType);
    }
}

namespace RalsaLin.Packaging
{
    internal sealed class PartContentTypeCollection :
        AddOnlyKeyedCollection <PartContentTypeKey, PartContentType>
    {
        public PartContentTypeCollection() : base(EqualityComparer<PartContentTypeKey>.Default)
        {
        }
        /// <summary>
        /// With a Default of xml=application/xml and an Override of /a/b.xml=X, the name "/a/b.xml"
        /// gives X and "/c.xml" gives application/xml. The name "/c.bin" gives null, and
        /// FullZipPackage then skips that entry.
        /// </summary>
        public string this[string partName]
        {
            get
            {
                PartContentType contentType;
                if (this.TryGet(PartContentTypeKey.Override(partName), out contentType))
                    return contentType.ContentType;
                if (this.TryGet(PartContentTypeKey.Extension(partName), out contentType))
                    return contentType.ContentType;
                return null;
            }
        }

        /// <summary>
        /// A name without an extension, such as "/docProps/thumbnail", always gets an override.
        /// Otherwise the first "/a.xml" sets the xml default. A later "/b.xml" with the same type
        /// adds nothing, while "/c.xml" with a different type adds an override for "/c.xml" only.
        /// </summary>
        public void Add(string partName, string contentType)
        {
            if (string.IsNullOrEmpty(PartNameHelper.GetExtension(partName)))
            {
                this.AddCore(new PartContentType(PartContentTypeKey.Override(partName), contentType));
            }
            else
            {
                PartContentTypeKey key;
                PartContentType other;
                if(!this.TryGet(key = PartContentTypeKey.Extension(partName), out other))
                {
                    this.AddCore(new PartContentType(key, contentType));
                }
                else
                if (contentType != other.ContentType)
                    this.AddCore(new PartContentType(PartContentTypeKey.Override(partName), contentType));
            }
        }
        /// <summary>
        /// Used by Read. The first entry for a key wins, and any later duplicate in the XML is
        /// ignored without an error.
        /// </summary>
        void Add(PartContentTypeKey key, string contentType)
        {
            if (!this.Contains(key))
                this.AddCore(new PartContentType(key, contentType));
        }
        protected override PartContentTypeKey GetKeyForItem(PartContentType item) => item.Key;

        /// <summary>
        /// Only a root Types element in the content-types namespace is read; any other root leaves
        /// the collection unchanged. Children in other namespaces or with other names are skipped.
        /// </summary>
        internal void Read(XNode Types)
        {
            if (Types.Name.Namespace != "http://schemas.openxmlformats.org/package/2006/content-types")
                return;
            if ((string)Types.Name != "Types")
                return;
            foreach (XNode node in Types)
            {
                if (node.Name.Namespace != "http://schemas.openxmlformats.org/package/2006/content-types")
                    continue;
                switch ((string)node.Name)
                {
                    case "Default":
                        // Builds the key directly from the attribute, so the Extension value is
                        // stored as written. Lookups compare it with the text after the last dot,
                        // without the dot.
                        this.Add(new PartContentTypeKey(true, node["Extension"]), node["ContentType"]);
                        continue;
                    case "Override":
                        this.Add(new PartContentTypeKey(false, node["PartName"]), node["ContentType"]);
                        continue;
                }
            }
        }
        /// <summary>
        /// Writes the table in collection order. Extension keys become Default elements with an
        /// Extension attribute, and part-name keys become Override elements with a PartName
        /// attribute.
        /// </summary>
        internal void Write(XWriter writer)
        {
            writer.WriteStartDocument("1.0", "UTF-8", true);
            using (XWriter.EndElementWriter element = writer.WriteElement("Types", "http://schemas.openxmlformats.org/package/2006/content-types"))
            {
                foreach (PartContentType contentType in this)
                {
                    PartContentTypeKey key = contentType.Key;
                    using (XWriter.EndElementWriter element2 = writer.WriteElement((key.IsExtension) ? "Default" : "Override"))
                    {
                        writer.WriteAttribute((key.IsExtension) ? "Extension" : "PartName", contentType.Key.ExtensionOrPartName);
                        writer.WriteAttribute("ContentType", contentType.ContentType);
                    }
                }
            }
        }
    }
}
