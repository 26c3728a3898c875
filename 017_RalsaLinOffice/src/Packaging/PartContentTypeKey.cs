/*
 * Identifies a content-type entry by its kind, extension default or part override, and by its
 * extension or part name. Names are compared ordinally with case ignored, so the key can index
 * PartContentTypeCollection.
 */
namespace RalsaLin.Office.Packaging
{
    using System;

    struct PartContentTypeKey : IEquatable<PartContentTypeKey>
    {
        public bool IsExtension
        {
            get;
            private set;
        }

        public string ExtensionOrPartName
        {
            get;
            private set;
        }

        public static PartContentTypeKey Extension(string partName)
        {
            // The extension is stored without its dot, e.g. "/word/a.XML" gives "XML", which still
            // equals an "xml" key.
            return new PartContentTypeKey(true, PartNameHelper.GetExtension(partName));
        }

        public static PartContentTypeKey Override(string partName)
        {
            return new PartContentTypeKey(false, partName);
        }

        public PartContentTypeKey(bool isExtension, string extensionOrPartName)
        {
            this.IsExtension = isExtension;
            this.ExtensionOrPartName = extensionOrPartName;
        }

        public bool Equals(PartContentTypeKey other)
        {
            return this.IsExtension == other.IsExtension && string.Equals(this.ExtensionOrPartName, other.ExtensionOrPartName, StringComparison.OrdinalIgnoreCase);
        }

        public override bool Equals(object obj)
        {
            if (!(obj is PartContentTypeKey))
            {
                return false;
            }

            return this.Equals((PartContentTypeKey)obj);
        }

        public override int GetHashCode()
        {
            // Hashing the upper-cased name puts keys that differ only in case in the same bucket,
            // consistent with Equals.
            return this.IsExtension.GetHashCode() ^ this.ExtensionOrPartName.ToUpperInvariant().GetHashCode();
        }

        public override string ToString()
        {
            return (this.IsExtension ? "Extension" : "PartName") + " = " + this.ExtensionOrPartName;
        }
    }
}
