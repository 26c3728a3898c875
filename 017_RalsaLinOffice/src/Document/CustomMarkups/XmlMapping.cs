namespace RalsaLin.Office.Document.CustomMarkups
{
    using System;
    using System.Text.RegularExpressions;
    using System.Xml;
    using RalsaLin.Office.Document;

    /// <summary>
    /// Specifies an XML mapping supported by <see cref="InlineContentControl"/> and <see cref="BlockContentControl"/> to another part 
    /// in the document or to another document stream.
    /// </summary>
    public class XmlMapping
    {
        private readonly DocumentModel document;

        public XmlMapping(DocumentModel document)
        {
            this.document = document;
        }

        internal string StoreItemId { get; set; }

        /// <summary>
        /// Gets or sets the CustomXmlPart which serves as the source for the XML mapping.
        /// </summary>
        public CustomXmlPart CustomXmlPart
        {
            // Looks the part up by stored ID on each read, so the result follows later changes to
            // the document's part collection.
            get { return this.document.CustomXmlParts[StoreItemId]; }
            set
            {
                // The ID is required because only the ID is kept; a null value itself throws a
                // null reference here.
                if (value.Id == null)
                {
                    throw new InvalidOperationException("Custom XML part must have an ID specified before adding it in XML Mapping.");
                }

                StoreItemId = value.Id;
                // Binding to an XML part clears any document property binding, because
                // GetSourceValue and SetSourceValue prefer the property when one is set.
                BuiltInDocumentProperty = null;
            }
        }

        /// <summary>
        /// Gets or sets namespace prefix definition for the data specified in <see cref="XPath"/>.
        /// </summary>
        /// <example>
        ///   <para>
        ///     For the following XML mapping:
        ///     <code language="xml">
        ///      <![CDATA[
        ///        <CompanyInfo xmlns="http://schemas.ourcompany.com">
        ///          <Name>Contoso</Name>
        ///        </CompanyInfo>
        ///      ]]>
        ///     </code>
        ///   </para>
        ///   <para>
        ///     the prefix would be: <c>xmlns:ci='http://schemas.ourcompany.com'</c>
        ///   </para>
        /// </example>
        public string PrefixMappings { get; set; }

        /// <summary>
        /// Gets or sets XpathExpression which specifies a path on the above <see cref="CustomXmlPart"/>(refered through <see cref="CustomXmlPart"/> property) 
        /// which maps the above <see cref="CustomXmlPart"/> with the related element in the containing <see cref="CustomMarkup"/>.
        /// </summary>
        /// <example>
        /// <para>
        ///     For the following XML mapping:
        ///     <code language="xml">
        ///      <![CDATA[
        ///        <CompanyInfo xmlns="http://schemas.ourcompany.com">
        ///          <Name>Contoso</Name>
        ///        </CompanyInfo>
        ///      ]]>
        ///     </code>
        ///   </para>
        ///   <para>
        ///     the XPath would be: <c>/ci:CompanyInfo/ci:Name</c>
        ///   </para>
        /// </example>
        public string XPath { get; set; }

        public BuiltInDocumentProperty? BuiltInDocumentProperty { get; internal set; }

        internal XmlMapping Clone(DocumentModel document)
        {
            // The clone keeps the store ID but resolves it against the given document, so the part
            // must exist there under the same ID.
            return new XmlMapping(document)
            {
                PrefixMappings = this.PrefixMappings,
                XPath = this.XPath,
                StoreItemId = this.StoreItemId,
                BuiltInDocumentProperty = this.BuiltInDocumentProperty
            };
        }

        internal string GetSourceValue()
        {
            string value;
            // Falls back to the XML part both when no property is bound and when the bound
            // property has no value.
            if (!BuiltInDocumentProperty.HasValue ||
                !document.DocumentProperties.BuiltIn.TryGetValue(BuiltInDocumentProperty.Value, out value))
            {
                value = this.GetXmlNode()?.InnerText;
            }

            return value;
        }

        internal void SetSourceValue(string value)
        {
            if (BuiltInDocumentProperty.HasValue)
            {
                document.DocumentProperties.BuiltIn[BuiltInDocumentProperty.Value] = value;
            }
            else
            {
                XmlNode node = this.GetXmlNode();
                if (node != null)
                {
                    // The whole reloaded XML document is serialized back as UTF-8, replacing the
                    // part's stored bytes with the edited copy.
                    node.InnerText = value;
                    this.CustomXmlPart.Data = System.Text.Encoding.UTF8.GetBytes(node.OwnerDocument.OuterXml);
                }
            }
        }

        private XmlNode GetXmlNode()
        {
            if (this.CustomXmlPart?.Data == null)
            {
                return null;
            }

            XmlDocument document = new XmlDocument();
            // With no resolver, loading never fetches external entities or DTDs referenced by the
            // stored XML.
            document.XmlResolver = null;
            using (System.IO.MemoryStream stream = new System.IO.MemoryStream(this.CustomXmlPart.Data))
            {
                document.Load(stream);
            }

            XmlNamespaceManager nsmgr = new XmlNamespaceManager(document.NameTable);
            if (!string.IsNullOrEmpty(this.PrefixMappings))
            {
                MatchCollection matchCollection = namespaceRegex.Matches(this.PrefixMappings);
                foreach (Match match in matchCollection)
                {
                    // Each "xmlns:p='uri'" pair found is registered; pairs in other forms, such as
                    // double quotes, are skipped silently.
                    nsmgr.AddNamespace(match.Groups["prefix"].Value, match.Groups["namespace"].Value);
                }
            }

            // Returns null when nothing matches; a null or invalid XPath throws from
            // SelectSingleNode.
            return document.SelectSingleNode(this.XPath, nsmgr);
        }

        /// <summary>
        /// Both groups match non-whitespace only, so a namespace URI that contains spaces is not
        /// recognized.
        /// </summary>
        private static readonly Regex namespaceRegex = new Regex(@"xmlns:(?<prefix>[\S]+)='(?<namespace>[\S]+)'");
    }
}
