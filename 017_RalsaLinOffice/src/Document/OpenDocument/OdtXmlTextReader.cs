/*
 * Extends XmlTextReader with helpers for walking ODF XML: reading the current element's attributes
 * and looping over an element's children until its matching end. The loop helpers record the
 * starting element's name and depth, and ReadIfNotEnd checks both, so a nested element of the same
 * name does not end the loop early. The iterators are lazy: the reader only moves as the caller
 * enumerates, and the caller may read further between items, with the loop going on from wherever
 * the reader then stands.
 */
using System.Collections.Generic;
using System.Xml;
using System.IO;

namespace RalsaLin.Office.Document.OpenDocument
{
    internal class OdtXmlTextReader : XmlTextReader
    {
        public OdtXmlTextReader(Stream input) : base(input) { }

        /// <summary>
        /// Gets the enumurable collection of all of the attributes in the current node
        /// </summary>
        public IEnumerable<KeyValuePair<string, string>> GetAttributes()
        {
            // Starts from the element and steps through each attribute; the reader returns to the
            // element only once the enumeration has run to its end.
            while (MoveToNextAttribute())
            {
                yield return new KeyValuePair<string, string>(Name, Value);
            }
            MoveToElement();
        }

        public bool TryGetAttribute(string name, out string value)
        {
            while (MoveToNextAttribute())
            {
                // Name is the qualified name, so the prefix must be part of the argument, e.g.
                // "style:name".
                if (Name == name)
                {
                    value = Value;
                    MoveToElement();
                    return true;
                }
            }
            value = null;
            MoveToElement();
            return false;
        }

        public bool IsOnEndOfElement(string elementName)
        {
            // A self-closing element has no separate end node, so it counts as its own end; a loop
            // over an empty element therefore stops at once.
            return Name == elementName && (
                 NodeType == XmlNodeType.EndElement
                || (NodeType == XmlNodeType.Element && IsEmptyElement));
        }

        public bool IsOnEndOfElement(string elementName, int depth)
        {
            return IsOnEndOfElement(elementName) && Depth == depth;
        }

        public IEnumerable<string> ReadChildren()
        {     
            var depth = Depth;
            var nodeName = Name;
            while (ReadIfNotEnd(nodeName, depth))
            {
                switch (NodeType)
                {
                    case XmlNodeType.Element:
                        // Only direct children are yielded: an element at depth+1 by its name and
                        // a text node as null. Deeper nodes are passed over as reading goes on.
                        if (Depth <= depth + 1)
                        {
                            yield return Name;
                        }
                        break;
                    case XmlNodeType.Text:
                        if (Depth <= depth + 1)
                        {
                            yield return null;
                        }
                        break;
                }
            }
        }

        public IEnumerable<string> ReadChildren(string elementName)
        {
            foreach (var node in ReadChildren())
            {
                if (node == elementName)
                {
                    yield return node;
                }
            }
        }

        public bool ReadIfNotEnd(string nodeName)
        {
            return !IsOnEndOfElement(nodeName) && Read() && !IsOnEndOfElement(nodeName);
        }

        public bool ReadIfNotEnd(string nodeName, int depth)
        {
            // Returns false if already on the end, if Read finds no more input, or if the read
            // lands on the end. For example, on <a><b/></a> starting at <a>, the first call moves
            // to <b/> and returns true, and the next reaches </a> and returns false.
            return !IsOnEndOfElement(nodeName, depth) && Read() && !IsOnEndOfElement(nodeName, depth);
        }

        public string ReadInnerText()
        {
            //We must be on element (not null)
            var depth = Depth; var nodeName = Name;
            while (ReadIfNotEnd(nodeName, depth))
            {
                switch (NodeType)
                {
                    case XmlNodeType.Text:
                        if (Depth <= depth + 1)
                        {
                            // Returns the first direct text child and leaves the reader on that
                            // text node; returns null if the element ends before any text.
                            return Value;
                        }
                        break;                
                }
            }
            return null;
        }
    }
}
