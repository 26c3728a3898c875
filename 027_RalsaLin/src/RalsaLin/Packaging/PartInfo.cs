/*
 * Mutable descriptor of a part kind. PackageInfo sets only the properties that apply to each kind
 * and leaves the rest null.
 */
namespace RalsaLin.Packaging
{
    internal sealed class PartInfo
    {
        public string RelationshipType { get; set; }
        public string ContentType { get; set; }
        public string NamespaceUri { get; set; }
        public string NamespacePrefix { get; set; }
        public string NameHint { get; set; }
        public string Extension { get; set; }
    }
}
