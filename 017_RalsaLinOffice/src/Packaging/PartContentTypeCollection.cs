/*
 * Maps part names to content types the way the package's content-types entry does, using extension
 * defaults and per-part overrides. Read fills it from parsed XML, and Add records a new part and
 * chooses a default or an override. The indexer resolves a part name, and Write emits the entries
 * back as XML.
 */
namespace RalsaLin.Office.Packaging
{
    using System;
    using System.Collections.Generic;
    using RalsaLin.Office.Collections;
    using RalsaLin.Office.Xml;

    sealed class PartContentTypeCollection : AddOnlyKeyedCollection<PartContentTypeKey, PartContentType>
    {
        public PartContentTypeCollection()
            : base(EqualityComparer<PartContentTypeKey>.Default)
        {
        }

        public string this[string partName]
        {
            get
            {
                PartContentType partContentType;

                // An override for the exact part name wins over the extension default. With
                // neither, the result is null, which FullZipPackage treats as a part to skip.
                if (this.TryGet(PartContentTypeKey.Override(partName), out partContentType))
                {
                    return partContentType.ContentType;
                }

                if (this.TryGet(PartContentTypeKey.Extension(partName), out partContentType))
                {
                    return partContentType.ContentType;
                }

                return null;
            }
        }

        public void Add(string partName, string contentType)
        {
            // A name with no extension, or one ending in a dot, can only get an override.
            if (string.IsNullOrEmpty(PartNameHelper.GetExtension(partName)))
            {
                this.AddCore(new PartContentType(PartContentTypeKey.Override(partName), contentType));
            }
            else
            {
                var key = PartContentTypeKey.Extension(partName);

                PartContentType partContentType;

                // The first part with an extension sets that extension's default. Later parts need
                // an override only if their content type differs, compared case-sensitively. E.g.
                // "/a.xml" as application/xml adds Default xml, "/b.xml" as text/plain adds an
                // override, and "/c.xml" as application/xml adds nothing.
                if (!this.TryGet(key, out partContentType))
                {
                    this.AddCore(new PartContentType(key, contentType));
                }
                else if (contentType != partContentType.ContentType)
                {
                    this.AddCore(new PartContentType(PartContentTypeKey.Override(partName), contentType));
                }
            }
        }

        void Add(PartContentTypeKey key, string contentType)
        {
            // Keys already present are skipped, so for duplicate entries in the XML the first one
            // read wins.
            if (!this.Contains(key))
            {
                this.AddCore(new PartContentType(key, contentType));
            }
        }

        protected override PartContentTypeKey GetKeyForItem(PartContentType item)
        {
            return item.Key;
        }

        internal void Read(XNode Types)
        {
            // A root that is not Types in the content-types namespace leaves the collection empty.
            // Child elements other than Default and Override are ignored.
            if (Types.Name.Namespace == "http://schemas.openxmlformats.org/package/2006/content-types" && (string)Types.Name == "Types")
            {
                foreach (var node in Types)
                {
                    if (node.Name.Namespace == "http://schemas.openxmlformats.org/package/2006/content-types")
                    {
                        switch ((string)node.Name)
                        {
                            case "Default":
                                this.Add(new PartContentTypeKey(true, node["Extension"]), node["ContentType"]);
                                break;

                            case "Override":
                                this.Add(new PartContentTypeKey(false, node["PartName"]), node["ContentType"]);
                                break;
                        }
                    }
                }
            }
        }

        internal void Write(XWriter writer)
        {
            writer.WriteStartDocument("1.0", "UTF-8", true);

            using (writer.WriteElement("Types", "http://schemas.openxmlformats.org/package/2006/content-types"))
            {
                foreach (var partContentType in this)
                {
                    var key = partContentType.Key;

                    // Entries are written in the collection's order, each as Default with
                    // Extension or as Override with PartName.
                    using (writer.WriteElement(key.IsExtension ? "Default" : "Override"))
                    {
                        writer.WriteAttribute(key.IsExtension ? "Extension" : "PartName", partContentType.Key.ExtensionOrPartName);

                        writer.WriteAttribute("ContentType", partContentType.ContentType);
                    }
                }
            }
        }
    }
}
