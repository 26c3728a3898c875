/*
 * Adds navigation helpers to XmlTextReader for OpenDocument XML. Attribute helpers return the
 * reader to its element, and end checks treat a self-closing element as its own end. ReadChildren,
 * ReadInnerText and ReadIfNotEnd stop at the end of the element the reader started on, found by
 * its name and depth.
 */
using System.Collections.Generic;
using System.IO;
using System.Xml;

namespace RalsaLin.Document.OpenDocument
{
    internal class OdtXmlTextReader : XmlTextReader
    {
        public OdtXmlTextReader(Stream input)
            : base(input)
        {
        }

        /// <summary>
        /// The sequence is lazy: MoveToElement runs only when enumeration reaches the end, so
        /// stopping early leaves the reader on an attribute.
        /// </summary>
        public IEnumerable<KeyValuePair<string, string>> GetAttributes()
        {
            while (this.MoveToNextAttribute())
            {
                yield return new KeyValuePair<string, string>(this.Name, this.Value);
            }

            this.MoveToElement();
            yield break;
        }

        /// <summary>
        /// Scans forward from the current attribute and stops at the first attribute whose Name
        /// matches. Both outcomes end with the reader back on the element.
        /// </summary>
        public bool TryGetAttribute(string name, out string value)
        {
            while (this.MoveToNextAttribute())
            {
                if (this.Name == name)
                {
                    value = this.Value;
                    this.MoveToElement();
                    return true;
                }
            }

            value = null;
            this.MoveToElement();
            return false;
        }

        public bool IsOnEndOfElement(string elementName)
        {
            // A self-closing element has no EndElement node, so its start node counts as its end.
            return this.Name == elementName && (this.NodeType == XmlNodeType.EndElement || this.NodeType == XmlNodeType.Element && this.IsEmptyElement);
        }

        public bool IsOnEndOfElement(string elementName, int depth)
        {
            return this.IsOnEndOfElement(elementName) && this.Depth == depth;
        }

        public IEnumerable<string> ReadChildren()
        {
            // Yields the name of each direct child element and null for each direct text node, and
            // skips deeper nodes. For <a> at depth 1, child <b> at depth 2 yields "b", while <c>
            // inside <b> at depth 3 is skipped. State lives in the reader, so the caller may read
            // inside a child and the loop resumes from there.
            var depth = this.Depth;
            var name = this.Name;

            while (this.ReadIfNotEnd(name, depth))
            {
                if (this.Depth > depth + 1) continue;
                if (this.NodeType == XmlNodeType.Element)
                {
                    yield return this.Name;
                }
                else if (this.NodeType == XmlNodeType.Text)
                {
                    yield return null;
                }
            }
        }

        public IEnumerable<string> ReadChildren(string elementName)
        {
            foreach (var child in ReadChildren())
            {
                if (child == elementName)
                {
                    yield return child;
                }
            }
        }

        public bool ReadIfNotEnd(string nodeName)
        {
            // The first test keeps a reader already on the end, including a self-closing start,
            // from reading past it. The last test stops when the read lands on the end.
            return !this.IsOnEndOfElement(nodeName) && this.Read() && !this.IsOnEndOfElement(nodeName);
        }

        public bool ReadIfNotEnd(string nodeName, int depth)
        {
            return !this.IsOnEndOfElement(nodeName, depth) && this.Read() && !this.IsOnEndOfElement(nodeName, depth);
        }

        public string ReadInnerText()
        {
            var depth = this.Depth;
            var name = this.Name;

            // Returns the first text directly inside the element and leaves the reader on that
            // text node. Returns null if the element ends first.
            while (this.ReadIfNotEnd(name, depth))
            {
                if (this.Depth <= depth + 1 && this.NodeType == XmlNodeType.Text)
                {
                    return this.Value;
                }
            }

            return null;
        }
    }
}
