// The members that RelationshipCollection.cs calls.
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.OpenXml.IO.Packaging
{
    internal sealed partial class RelationshipCollection
    {
        /// <summary>
        /// The number of the last Id handed out by GetNextFreeId; reset to restart the search.
        /// </summary>
        private int LastUsedIndex;

        /// <summary>
        /// A null value writes no attribute. The relationship attributes stand in no namespace, so
        /// the callers pass a null <paramref name="ns"/>.
        /// </summary>
        private static void WriteStringAttribute(XWriter writer, string name, string ns, string value)
        {
            if (value != null)
            {
                writer.WriteAttribute(name, value);
            }
        }
    }

    internal static class RelationshipXElementExtensions
    {
        /// <summary>
        /// The value of the attribute, or null where the element has none.
        /// </summary>
        public static string GetAttributeValue(this System.Xml.Linq.XElement element, string name) => element.Attribute(name)?.Value;
    }
}
