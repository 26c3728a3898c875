/*
 * Links a content control to its value source, which is either a built-in document property or a
 * node in a custom XML part found by XPath. Reads use the built-in property first and fall back to
 * the node's text. Writes go to whichever source is set. Each access loads the part's bytes into a
 * fresh XmlDocument, and a write serializes the whole document back into the part as UTF-8.
 */
using System;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml;

namespace RalsaLin.Document.CustomMarkups
{
    public class XmlMapping
    {
        private readonly DocumentModel document;
        /// <summary>
        /// Picks out single-quoted prefix declarations. "xmlns:ns0='urn:a' xmlns:ns1='urn:b'"
        /// yields ns0 and ns1, and pairs must be separated by whitespace because neither group can
        /// match a space.
        /// </summary>
        private static readonly Regex namespaceRegex = new Regex("xmlns:(?<prefix>[\\S]+)='(?<namespace>[\\S]+)'");

        public XmlMapping(DocumentModel document)
        {
            this.document = document;
        }

        public string? PrefixMappings { get; set; }

        public string? XPath { get; set; }

        /// <summary>
        /// Setting a part stores only its Id and clears any built-in property, so from then on the
        /// XML part is the source.
        /// </summary>
        public CustomXmlPart? CustomXmlPart
        {
            get => document.CustomXmlParts[StoreItemId!];
            set
            {
                if (value.Id == null)
                {
                    throw new InvalidOperationException("Custom XML part must have an ID specified before adding it in XML Mapping.");
                }

                StoreItemId = value.Id;
                BuiltInDocumentProperty = null;
            }
        }

        internal string? StoreItemId { get; set; }

        public BuiltInDocumentProperty? BuiltInDocumentProperty { get; internal set; }

        /// <summary>
        /// The copy reads from the given document's parts and properties, using the same store item
        /// id.
        /// </summary>
        internal XmlMapping Clone(DocumentModel document)
        {
            return new XmlMapping(document)
            {
                PrefixMappings = PrefixMappings,
                XPath = XPath,
                StoreItemId = StoreItemId,
                BuiltInDocumentProperty = BuiltInDocumentProperty
            };
        }

        /// <summary>
        /// Falls back to the XML node when no built-in property is set or the document has no value
        /// for it. The result is null when neither source gives a value.
        /// </summary>
        internal string? GetSourceValue()
        {
            if (BuiltInDocumentProperty == null || !document.DocumentProperties.BuiltIn.TryGetValue(BuiltInDocumentProperty.Value, out string value))
            {
                value = GetXmlNode()?.InnerText;
            }

            return value;
        }

        internal void SetSourceValue(string value)
        {
            if (BuiltInDocumentProperty != null)
            {
                document.DocumentProperties.BuiltIn[BuiltInDocumentProperty.Value] = value;
            }
            else
            {
                XmlNode? node = GetXmlNode();
                if (node != null)
                {
                    node.InnerText = value;
                    // The declaration is set to utf-8 so that it matches the UTF-8 bytes written
                    // back into the part.
                    if (node.OwnerDocument!.FirstChild is XmlDeclaration declaration)
                    {
                        declaration.Encoding = "utf-8";
                    }

                    CustomXmlPart!.Data = Encoding.UTF8.GetBytes(node.OwnerDocument!.OuterXml);
                }
            }
        }

        private XmlNode? GetXmlNode()
        {
            if (CustomXmlPart?.Data == null)
            {
                return null;
            }

            XmlDocument xmlDocument = new XmlDocument();
            // With no resolver set, loading does not fetch external resources that the XML refers
            // to.
            xmlDocument.XmlResolver = null;
            using (MemoryStream memoryStream = new MemoryStream(CustomXmlPart.Data))
            {
                xmlDocument.Load(memoryStream);
            }

            XmlNamespaceManager nameSpaceManager = new XmlNamespaceManager(xmlDocument.NameTable);
            if (!string.IsNullOrEmpty(PrefixMappings))
            {
                MatchCollection matches = namespaceRegex.Matches(PrefixMappings!);
                foreach (Match match in matches)
                {
                    nameSpaceManager.AddNamespace(match.Groups["prefix"].Value, match.Groups["namespace"].Value);
                }
            }

            // Returns the first matching node, or null when the XPath selects nothing.
            return xmlDocument.SelectSingleNode(XPath!, nameSpaceManager);
        }
    }
}
