// Used by XWriter: the namespace its elements and their val attributes are written in,
// WordprocessingML's main namespace (which holds the structured document tags too).
namespace RalsaLin.OpenXml.Xml
{
    internal static class XmlNamespaces
    {
        public const string WordprocessingMLMain_uri = "http://schemas.openxmlformats.org/wordprocessingml/2006/main";
        public const string MainStructuredDocumentTags_uri = WordprocessingMLMain_uri;
    }
}
