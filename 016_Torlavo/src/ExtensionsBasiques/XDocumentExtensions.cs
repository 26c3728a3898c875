/*
 * Removes every element at any depth whose local name is listed, changing the document in place
 * and returning it.
 */
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

namespace Torlavo.ExtensionsBasiques
{
    public static class XDocumentExtensions
    {
        public static XDocument RemoveElementsFromXDocument(this XDocument xDoc, params string[] rejectedElements)
        {
            var elementsToBeRemovedFromXmlFile = new List<string>(rejectedElements);
            // ToArray takes a snapshot of the matches, so removing nodes cannot disturb the
            // Descendants enumeration.
            var elementsToBeDeleted = (from e in xDoc.Descendants() where elementsToBeRemovedFromXmlFile.Contains(e.Name.LocalName) select e).ToArray();

            foreach (var element in elementsToBeDeleted)
                element.Remove();

            return xDoc;
        }
    }

}
