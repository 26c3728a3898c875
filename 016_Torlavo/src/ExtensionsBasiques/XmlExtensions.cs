/*
 * Loads an XML file or stream with XDocument and reads or rewrites it, matching elements by local
 * name so that namespaces are ignored. One method rebuilds a file from chosen elements under a
 * fresh root and writes it back only when the result is smaller. The others return the first
 * match's text, test that text for non-blank content, or compare a file with an XML string after
 * stripping skipped elements through RemoveElementsFromXDocument.
 */
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace Torlavo.ExtensionsBasiques
{
    public static class XmlExtensions
    {
        public static bool KeepOnlyElementsFromXmlFile(this string xmlFileName, params string[] keptElements)
        {
            // GetTempFileName creates an empty file on disk, and both return paths below delete
            // it.
            var newTempFile = Path.GetTempFileName();
            var doc = XDocument.Load(xmlFileName);

            var elements = doc.Descendants().Where(e => keptElements.Contains(e.Name.LocalName)).ToArray();

            // Only the root's name is reused; its attributes are not copied.
            var newDoc = new XDocument(new XElement(doc.Root.Name));

            foreach (var element in elements)
            {
                // Each element still has a parent in doc, so Add stores a copy and doc itself is
                // left unchanged.
                newDoc.Root.Add(element);
            }

            newDoc.Save(newTempFile);

            var oldFileSize = new FileInfo(xmlFileName).Length;
            var newFileSize = new FileInfo(newTempFile).Length;

            // The original file is replaced only when the rebuilt file is smaller; otherwise it is
            // left untouched and false is returned.
            if (newFileSize < oldFileSize)
            {
                File.Copy(newTempFile, xmlFileName, true);
                File.Delete(newTempFile);
                return true;
            }

            File.Delete(newTempFile);
            return false;
        }

        public static string GetElementValueFromXmlFile(this string xmlFileName, string elementName)
        {
            XDocument xmlDocument = XDocument.Load(xmlFileName);

            var element = xmlDocument.Descendants().FirstOrDefault(e => e.Name.LocalName == elementName);

            // Null when nothing matches; otherwise Value joins the text of the element and all its
            // descendants.
            return element?.Value;
        }

        public static string GetElementValueFromXmlStream(this Stream xmlStream, string elementName)
        {
            XDocument xmlDocument = XDocument.Load(xmlStream);

            var element = xmlDocument.Descendants().FirstOrDefault(e => e.Name.LocalName == elementName);

            return element?.Value;
        }
        public static bool HasElementValueInXmlFile(this string xmlFileName, string elementName)
        {
            XDocument xmlDocument = XDocument.Load(xmlFileName);

            var element = xmlDocument.Descendants().FirstOrDefault(e => e.Name.LocalName == elementName);

            return element is not null && !string.IsNullOrWhiteSpace(element.Value);
        }

        public static bool HasXmlContent(this string xmlFileName, string xmlContentToCompare, params string[] skippedElements )
        {
            var xmlDocument1 = XDocument.Load(xmlFileName).RemoveElementsFromXDocument(skippedElements);

            var xmlDocument2 = XDocument.Parse(xmlContentToCompare).RemoveElementsFromXDocument(skippedElements);

            var orderedElements1 = xmlDocument1.Descendants().Where(e => !skippedElements.Contains(e.Name.LocalName)).OrderBy(e => e.Name.LocalName).ToList();

            var orderedElements2 = xmlDocument2.Descendants().Where(e => !skippedElements.Contains(e.Name.LocalName)).OrderBy(e => e.Name.LocalName).ToList();

            // Each element, root included, must match some element of the other document by local
            // name and Value, where a parent's Value joins all of its nested text; the two counts
            // must also be equal.
            return orderedElements1.Count == orderedElements2.Count &&
                   orderedElements1.All(e1 => orderedElements2.Any(e2 => e2.Name.LocalName == e1.Name.LocalName && e2.Value == e1.Value));
        }
    }
}
