/*
 * Key for a content-type entry: either an extension (a Default) or a full part name (an Override).
 * The text is compared ignoring case, and the two kinds never match each other.
 */
using System;

namespace RalsaLin.Packaging
{
    internal struct PartContentTypeKey : IEquatable<PartContentTypeKey>
    {
        /// <summary>
        /// Takes the text after the last dot without the dot, so "/a/b.XML" gives "XML". A name
        /// with no dot gives an empty extension.
        /// </summary>
        public static PartContentTypeKey Extension(string partName) => new PartContentTypeKey(true, PartNameHelper.GetExtension(partName));
        public static PartContentTypeKey Override(string partName) => new PartContentTypeKey(false, partName);
        public PartContentTypeKey(bool isExtension, string extensionOrPartName)
        {
            this.IsExtension = isExtension;
            this.ExtensionOrPartName = extensionOrPartName;
        }
        public bool IsExtension { get; }
        public string ExtensionOrPartName { get; }
        public bool Equals(PartContentTypeKey other) => this.IsExtension == other.IsExtension && string.Equals(this.ExtensionOrPartName, other.ExtensionOrPartName, StringComparison.OrdinalIgnoreCase);
        public override bool Equals(object obj)
        {
            if (!(obj is PartContentTypeKey))
            {
                return false;
            }
            return this.Equals((PartContentTypeKey)obj);
        }
        /// <summary>
        /// Upper-casing before hashing makes "XML" and "xml" hash alike, in line with the
        /// case-insensitive Equals.
        /// </summary>
        public override int GetHashCode() => this.IsExtension.GetHashCode() ^ this.ExtensionOrPartName.ToUpperInvariant().GetHashCode();
        public override string ToString() => (this.IsExtension ? "Extension" : "PartName") + " = " + this.ExtensionOrPartName;
    }
}
