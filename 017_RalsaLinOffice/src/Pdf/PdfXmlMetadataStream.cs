/*
 * Exposes a PDF object's XML metadata stream as a set of XMP property elements that can be read,
 * added and removed. SetXmlField parses the decoded stream lazily and caches either an XDocument
 * or the exception from a failed parse. Every query runs through Xml, RDF and Descriptions in that
 * order, and the properties are the child elements of each rdf:Description under the RDF element.
 * The document's Changing handler marks the data as changed and removes Description elements left
 * empty; SaveStreamData writes the tree back, and InvalidateStreamData drops the cache so the next
 * query parses again.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Xml;
using System.Xml.Linq;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Text;

namespace RalsaLin.Office.Pdf
{
    /// <summary>
    /// The object is also enumerable, so a foreach over it yields every property element across all
    /// Description elements in document order.
    /// </summary>
    [DebuggerDisplay("{Type}({Subtype})")]
    internal sealed class PdfXmlMetadataStream : PdfObject, IEnumerable<XElement>
    {
        /// <summary>
        /// Flattens the children of a sequence of Description elements into one sequence. For
        /// Descriptions A(p1, p2), B() and C(p3) it yields p1, p2, p3, and the loop in MoveNext
        /// passes over the empty B. Because the public GetEnumerator returns this struct, a foreach
        /// over the class uses it without boxing.
        /// </summary>
        public struct PropertyEnumerator : IEnumerator<XElement>
        {
            internal PropertyEnumerator(IEnumerable<XElement> descriptions)
            {
                this.descriptions = descriptions;      
                // A null sequence, as when there is no metadata dictionary, leaves the outer
                // enumerator null, so MoveNext returns false at once.
                this.descriptionEnumerator = (this.descriptions != null) ? this.descriptions.GetEnumerator() : null;
                this.currentDescriptionElementEnumerator = null;
            }

            readonly IEnumerable<XElement> descriptions;
            IEnumerator<XElement> descriptionEnumerator;
            /// <summary>
            /// Enumerator over the children of the Description being walked; it is null between
            /// Descriptions.
            /// </summary>
            IEnumerator<XElement> currentDescriptionElementEnumerator;

            public XElement Current
            {
                get
                {
                    return currentDescriptionElementEnumerator.Current;
                }
            }

            public bool MoveNext()
            {
                if (descriptionEnumerator == null)
                    return false;

                // Loops until a child is found or the Descriptions run out, moving to the next
                // Description whenever the current one has no more children.
                while (true)
                {
                    if (currentDescriptionElementEnumerator == null)
                    {
                        if (descriptionEnumerator.MoveNext())
                        {
                            currentDescriptionElementEnumerator = descriptionEnumerator.Current.Elements().GetEnumerator();
                        }
                        else
                        {
                            // With the outer enumerator nulled, every later MoveNext returns false
                            // straight away.
                            descriptionEnumerator = null;
                            return false;
                        }
                    }

                    if (currentDescriptionElementEnumerator.MoveNext())
                        return true;

                    // The current Description is exhausted; clearing the inner enumerator makes
                    // the next pass fetch the next Description.
                    currentDescriptionElementEnumerator = null;
                }
            }

            public void Dispose()
            {
            }

            object IEnumerator.Current
            {
                [DebuggerHidden]
                get
                {
                    return Current;
                }
            }

            // NOTE: From http://msdn.microsoft.com/en-us/library/system.collections.ienumerator.reset.aspx : 
            // Reset is included for COM support. The .NET Framework C# foreach statement requires only the IEnumerable and IEnumerator interfaces.
            void IEnumerator.Reset()
            {
                // Restarts the outer sequence from the first Description.
                descriptionEnumerator = (descriptions != null) ? descriptions.GetEnumerator() : null;
            }
        }

        /// <summary>
        /// Source and Dictionary read through the provider on every access, so they follow whatever
        /// dictionary it currently holds.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly IPdfDictionaryProvider dictionaryProvider;
        /// <summary>
        /// Parsed metadata, cached by SetXmlField or created by Add; null until first needed and
        /// after InvalidateStreamData.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        XDocument xml;
        /// <summary>
        /// Exception from the last failed parse; while it is set, SetXmlField does not retry and
        /// Xml rethrows it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Exception xmlError;
        /// <summary>
        /// Set by OnXmlChaning on any edit of the tree, reset by SaveStreamData or
        /// InvalidateStreamData, and reported through IsStreamDataChanged.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool isChanged;

        internal override IPdfDictionaryProvider DictionaryProvider
        {
            get
            {
                return this.dictionaryProvider;
            }
        }

        internal override PdfBasicCollection Source
        {
            get
            {
                return this.dictionaryProvider.Dictionary;
            }
        }

        internal override PdfDictionary Dictionary
        {
            get
            {
                return this.dictionaryProvider.Dictionary;
            }
        }

        internal PdfXmlMetadataStream(IPdfDictionaryProvider dictionaryProvider)
        {
            this.dictionaryProvider = dictionaryProvider;

            this.AttachProviderDictionary(this.dictionaryProvider.Dictionary);
        }

        internal override void Initialize()
        {
            this.Type = PdfObjectType.Metadata;
            this.Subtype = PdfObjectType.XML;
        }

        internal override PdfObjectType Type
        {
            get
            {
                // Without a dictionary there is no stream, so the type reads as None.
                if (this.Dictionary == null)
                    return PdfObjectType.None;

                return this.GetTypeValue(true, PdfObjectType.Metadata);
            }
            set
            {
                // The assigned value is not used; the setter always writes Metadata, just as the
                // Subtype setter always writes XML.
                this.SetTypeValue(PdfObjectType.Metadata, true, PdfObjectType.Metadata);
            }
        }

        internal override PdfObjectType Subtype
        {
            get
            {
                if (this.Dictionary == null)
                    return PdfObjectType.None;

                return this.GetSubtypeValue(true, false, PdfObjectType.XML);
            }
            set
            {
                this.SetSubtypeValue(PdfObjectType.XML, true, false, PdfObjectType.XML);
            }
        }

        #region IPdfStreamHolder

        /// <summary>
        /// XMP namespaces from which the element and attribute names below are built.
        /// </summary>
        static readonly XNamespace xNamespace = (XNamespace)"adobe:ns:meta/";
        static readonly XNamespace rdfNamespace = (XNamespace)"http://www.w3.org/1999/02/22-rdf-syntax-ns#";
        static readonly XNamespace pdfNamespace = (XNamespace)"http://ns.adobe.com/pdf/1.3/";
        static readonly XNamespace xapNamespace = (XNamespace)"http://ns.adobe.com/xap/1.0/";
        static readonly XNamespace dcNamespace = (XNamespace)"http://purl.org/dc/elements/1.1/";
        static readonly XNamespace xapMMNamespace = (XNamespace)"http://ns.adobe.com/xap/1.0/mm/";

        static readonly XName xmpmetaName = xNamespace + "xmpmeta";
        static readonly XName RDFName = rdfNamespace + "RDF";
        static readonly XName DescriptionName = rdfNamespace + "Description";
        static readonly XName aboutName = rdfNamespace + "about";
        static readonly XName AltName = rdfNamespace + "Alt";
        static readonly XName liName = rdfNamespace + "li";
        static readonly XName langName = XNamespace.Xml + "lang";
        static readonly XName resourceName = rdfNamespace + "resource";
        static readonly XName ProducerName = pdfNamespace + "Producer";
        static readonly XName titleName = dcNamespace + "title";

        /// <summary>
        /// Prefixes used when a new Description must declare a property's namespace and the
        /// property carries no prefix of its own for it.
        /// </summary>
        static readonly Dictionary<XNamespace, string> namespacePrefixes = new Dictionary<XNamespace, string>
        {
            { xNamespace, "x" },
            { rdfNamespace, "rdf" },
            { pdfNamespace, "pdf" },
            { xapNamespace, "xmp" },
            { dcNamespace, "dc" },
            { xapMMNamespace, "xmpMM" },
        };

        private protected override bool IsStreamDataChanged
        {
            get
            {
                return this.isChanged;
            }
        }

        /// <summary>
        /// Serialises the cached tree as indented UTF-8 without an XML declaration, and writes
        /// nothing when no tree was parsed or created. isChanged is cleared only after Save
        /// returns, so a failed write leaves the data marked as changed.
        /// </summary>
        private protected override void SaveStreamData(Stream stream)
        {
            if (this.xml != null)
            {
                XmlWriterSettings settings = new XmlWriterSettings();
                settings.OmitXmlDeclaration = true;
                settings.Encoding = UTF8Encoding.Instance.encoding;
                settings.Indent = true;
                using (XmlWriter writer = XmlWriter.Create(stream, settings))
                {
                    this.xml.Save(writer);
                    this.isChanged = false;
                }
            }
        }

        private protected override void InvalidateStreamData()
        {
            if (this.xml != null)
            {
                // Unsubscribing before the tree is dropped stops edits made through elements still
                // held elsewhere from marking this stream as changed.
                this.xml.Changing -= OnXmlChaning;

                this.xml = null;
                this.isChanged = false;
            }

            // Clearing the cached error lets the next query try to parse again.
            this.xmlError = null;
        }

        #endregion

        #region MetadataStream

        /// <summary>
        /// A metadata stream has no metadata stream of its own, so this returns null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override PdfXmlMetadataStream Metadata
        {
            get
            {
                return null;
            }
        }

        #endregion

        #region XmlMetadataStream

        /// <summary>
        /// Raw text of the stream, read from the decoded data and written as UTF-8; assigning null
        /// removes the metadata through Clear.
        /// </summary>
        public string Value
        {
            get
            {
                PdfDictionary dict = this.Dictionary;
                if (dict == null)
                    return null;

                // StreamReader honours a byte order mark and otherwise decodes as UTF-8.
                using (Stream stream = dict.ParentStream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                using (StreamReader reader = new StreamReader(stream))
                {
                    return reader.ReadToEnd();
                }
            }
            set
            {
                if (value == null)
                {
                    this.Clear();
                    return;
                }

                // Writes through the editable dictionary rather than Dictionary, which may be
                // null.
                using (Stream stream = this.GetProviderEditableDictionary().ParentStream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
                using (StreamWriter writer = new StreamWriter(stream, UTF8Encoding.Instance.encoding))
                {
                    writer.Write(value);
                }
            }
        }

        /// <summary>
        /// Works like the Value setter but takes bytes that are already encoded and writes them
        /// unchanged into the decoded stream; null clears the metadata.
        /// </summary>
        internal void SetValue(Byte[] encodedValue)
        {
            if (encodedValue == null)
            {
                this.Clear();
                return;
            }

            using (Stream stream = this.GetProviderEditableDictionary().ParentStream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
            {
                stream.Write(encodedValue, 0, encodedValue.Length);
            }
        }

        /// <summary>
        /// Runs the lazy parse and reports whether it succeeded. With no dictionary nothing is
        /// parsed, so the result is true.
        /// </summary>
        public bool IsValid
        {
            get
            {
                this.SetXmlField();
                return xmlError == null;
            }
        }

        /// <summary>
        /// Total number of properties across all Descriptions, for example 5 for two Descriptions
        /// holding 2 and 3 children, and 0 when there is no metadata. A parse failure surfaces here
        /// as the exception thrown by Xml.
        /// </summary>
        public int Count
        {
            get
            {
                IEnumerable<XElement> descriptions = this.Descriptions;
                return (descriptions != null) ? descriptions.Sum(description => description.Elements().Count()) : 0;
            }
        }

        /// <summary>
        /// Searches the Descriptions in document order and returns the first direct child with the
        /// given name, or null when nothing matches or there is no metadata.
        /// </summary>
        public XElement this[XName name]
        {
            get
            {
                IEnumerable<XElement> descriptions = this.Descriptions;
                return (descriptions != null) ? descriptions.Select(description => description.Element(name)).FirstOrDefault(element => element != null) : null;
            }
        }

        /// <summary>
        /// Appends a property to the Description that declares its namespace, creating the metadata
        /// tree and a new Description when needed. The document's Changing handler is attached by
        /// then, so the addition marks the stream as changed.
        /// </summary>
        public void Add(XElement property)
        {
            if (property == null)
                throw new ArgumentNullException("property");

            XDocument xml = this.Xml;

            if (xml == null)
            {
                // NOTE: Set this.xml not xml. Otherwise PdfXmlMetadataStream.Count will return zero.
                this.GetProviderEditableDictionary();
                // SetXmlField discards this.xml whenever Dictionary is null, which is why the
                // editable dictionary is obtained first. The handler is attached before any
                // property is added so that the additions set isChanged.
                this.xml = xml = CreateEmptyXml();
                this.xml.Changing += OnXmlChaning;
            }

            XNamespace @namespace = property.Name.Namespace;
            string propertyNamespaceStr = property.Name.Namespace.ToString();
          
            XElement description = null;
            // A Description is reused when one of its xmlns attributes has the property's
            // namespace as its value, so a dc:title goes into the Description that declares the dc
            // namespace. Only the first match is used.
            foreach (XElement descriptionInSearch in this.Descriptions)
            {                
                if (descriptionInSearch.Attributes().Any(attribute => attribute.IsNamespaceDeclaration && attribute.Value == propertyNamespaceStr))
                {
                    description = descriptionInSearch;
                    break;
                }
            }

            if (description == null)
            {
                // The prefix comes from the property's own declarations, then from
                // namespacePrefixes, and finally falls back to "custom".
                string prefix1 = property.GetPrefixOfNamespace(@namespace);
                if (String.IsNullOrEmpty(prefix1))
                    prefix1 = GetPrefixOfNamespace(@namespace);

                // A new Description gets an empty rdf:about and declares the namespace once, so
                // later properties in that namespace find it in the loop above.
                description = new XElement
                (
                    DescriptionName,
                    new XAttribute(aboutName, String.Empty),
                    new XAttribute(XNamespace.Xmlns + prefix1, @namespace)                    
                );

                this.RDF.Add(description);
            }

            description.Add(property);
        }

        /// <summary>
        /// Removes the first property found by the indexer. The removal raises the Changing event,
        /// whose handler may also remove the Description left empty, or clear all the metadata when
        /// this was the last property.
        /// </summary>
        public bool Remove(XName name)
        {
            XElement element = this[name];
            if (element != null)
            {
                element.Remove();
                return true;
            }
            return false;
        }

        /// <summary>
        /// Drops the cached tree and its handler before removing the dictionary, so the next query
        /// finds no dictionary and reports empty metadata.
        /// </summary>
        public void Clear()
        {
            this.InvalidateStreamData();
            this.RemoveProviderDictionary();
        }

        public PropertyEnumerator GetEnumerator()
        {
            return new PropertyEnumerator(this.Descriptions);
        }
        #endregion

        /// <summary>
        /// Loads the decoded stream into an XDocument at most once per cache lifetime and returns
        /// without reading when a tree or an error is already cached. Whitespace is ignored on
        /// load, and the outcome is stored either in xml, with the change handler attached, or in
        /// xmlError. A missing dictionary clears both caches instead.
        /// </summary>
        private void SetXmlField()
        {
            PdfDictionary dict = this.Dictionary;
            if (dict == null)
            {
                this.InvalidateStreamData();
                return;
            }

            if (xmlError == null && this.xml == null)
            {
                try
                {
                    using (Stream stream = dict.ParentStream.OpenReadInternal(PdfStreamDataState.Decoded, false))
                    using (XmlReader reader = XmlReader.Create(stream, new XmlReaderSettings() { IgnoreWhitespace = true }))
                    {
                        this.xml = XDocument.Load(reader);
                        this.xml.Changing += OnXmlChaning;
                    }
                }
                catch (Exception exception)
                {
                    this.xmlError = exception;
                }
            }
        }

        /// <summary>
        /// Returns the cached tree and parses it on demand. It is null when there is no dictionary,
        /// and a cached parse error is rethrown on every access until InvalidateStreamData runs.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        XDocument Xml
        {
            get
            {
                this.SetXmlField();

                if (this.xmlError != null)
                    throw this.xmlError;

                return this.xml;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        XElement RDF
        {
            get
            {
                XDocument xml = this.Xml;
                if (xml == null)
                    return null;

                // RDF is taken from the document root when the root is RDF itself, and otherwise
                // from under the xmpmeta root.
                return xml.Element(RDFName) ?? xml.Element(xmpmetaName).Element(RDFName);
            }
        }

        /// <summary>
        /// The rdf:Description children of RDF, or null when there is no metadata, so callers test
        /// for null before enumerating.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<XElement> Descriptions
        {
            get
            {                
                XElement rdf = this.RDF;
                return rdf?.Elements(DescriptionName);
            }
        }

        /// <summary>
        /// Receives Changing events from the whole tree, because LINQ to XML raises them on the
        /// document for changes to its descendants. Every change marks the stream as changed.
        /// </summary>
        void OnXmlChaning(object sender, XObjectChangeEventArgs e)
        {
            this.isChanged = true;

            if (e.ObjectChange == XObjectChange.Remove)
            {
                // remove empty 'Description' element after all their element properties were removed
                XElement element = sender as XElement;
                // The event fires before the removal, so a count of 1 means the element being
                // removed is the last child of its Description.
                if (element != null && element.Parent.Name == DescriptionName && element.Parent.Elements().Count() == 1)
                {
                    // When this is the only property left, all the metadata is dropped rather than
                    // leaving an empty packet.
                    if (this.Count == 1) // Description node contains last property
                    {
                        this.Clear();                        
                    }
                    else
                    {
                        element.Parent.Remove();
                    }
                }
            }
        }

        /// <summary>
        /// Builds the skeleton that Add fills when no metadata exists: xpacket processing
        /// instructions around an xmpmeta root that declares the x and rdf prefixes, carries the
        /// xmptk attribute and holds an empty RDF element.
        /// </summary>
        static XDocument CreateEmptyXml(string xmptk = "3.1-701")
        {
            return new XDocument
            (
                new XProcessingInstruction("xpacket", "begin=\"" + "\uFEFF" + "\" id=\"W5M0MpCehiHzreSzNTczkc9d\""),
                new XElement
                (
                    xmpmetaName,
                    new XAttribute(XNamespace.Xmlns + "x", xNamespace),
                    new XAttribute(xNamespace + "xmptk", xmptk),
                    new XElement
                    (
                        RDFName,
                        new XAttribute(XNamespace.Xmlns + "rdf", rdfNamespace)
                    )
                ),
                new XProcessingInstruction("xpacket", "end=\"w\"")
            );
        }

        /// <summary>
        /// Looks up a preferred prefix, for example "dc" for the dc namespace, and returns "custom"
        /// for any namespace not in the table.
        /// </summary>
        static string GetPrefixOfNamespace(XNamespace @namespace)
        {
            string prefix;
            if (namespacePrefixes.TryGetValue(@namespace, out prefix))
                return prefix;

            return "custom";
        }

        #region IEnumerable

        /// <summary>
        /// Both interface versions box the struct enumerator returned by the public GetEnumerator.
        /// </summary>
        IEnumerator<XElement> IEnumerable<XElement>.GetEnumerator()
        {
            return this.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }

        #endregion
    }
}
