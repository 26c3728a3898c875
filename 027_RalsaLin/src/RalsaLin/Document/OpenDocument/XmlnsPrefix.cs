// Used by the OpenDocument readers and writers: the namespace prefixes they write element and
// attribute names with.
namespace RalsaLin.Document.OpenDocument
{
    internal static class XmlnsPrefix
    {
        public const string Office = "office";
        public const string Meta = "meta";
        public const string Table = "table";
        public const string Xlink = "xlink";
        public const string Dc = "dc";
    }
}
