/*
 * Exposes the XMP metadata packet stored in a PDF metadata stream as a collection of its top-level
 * properties, which are the child elements of every rdf:Description under rdf:RDF. The XML is
 * parsed from the decoded stream on first use. The parsed document, or the exception raised while
 * parsing, is then cached until InvalidateStreamData clears it. The Changing handler on the cached
 * document sets isChanged, which IsStreamDataChanged reports, and SaveStreamData writes the
 * document back and resets the flag. Value and SetValue work on the raw decoded stream and do not
 * go through the cached XML. Clear drops both the cache and the provider dictionary.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Linq;
using System.Xml;
using System.Xml.Linq;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Text;
using XmlAttribute = System.Xml.Linq.XAttribute;
using XmlElement = System.Xml.Linq.XElement;
using XmlNamespace = System.Xml.Linq.XNamespace;
using XmlProcessingInstruction = System.Xml.Linq.XProcessingInstruction;

namespace RalsaLin.Pdf
{
    sealed class PdfXmlMetadataStream : PdfObject,
                                                 IEnumerable<XmlElement>
    {
        /// <summary>
        /// The provider owns the dictionary this object reads, and the three overrides below all
        /// return the provider's current dictionary. Attaching it here links this object to it.
        /// </summary>
        internal PdfXmlMetadataStream(IPdfDictionaryProvider dictionaryProvider)
        {
            this.dictionaryProvider = dictionaryProvider;
            this.AttachProviderDictionary(this.dictionaryProvider.Dictionary);
        }

        internal override IPdfDictionaryProvider DictionaryProvider => dictionaryProvider;

        internal override PdfBasicCollection Source => this.dictionaryProvider.Dictionary;

        internal override PdfDictionary Dictionary => this.dictionaryProvider.Dictionary;

        /// <summary>
        /// Stamps the dictionary's Type as Metadata and its Subtype as XML through the property
        /// setters below.
        /// </summary>
        sealed override internal void Initialize()
        {
            this.Type = PdfObjectType.Metadata;
            this.Subtype = PdfObjectType.XML;
        }

        /// <summary>
        /// Reports None when there is no dictionary to read. Otherwise GetTypeValue supplies the
        /// value, with Metadata passed as the expected type.
        /// </summary>
        sealed override internal PdfObjectType Type
        {
            get
            {
                if (this.Dictionary == null)
                    return PdfObjectType.None;
                return this.GetTypeValue(true, PdfObjectType.Metadata);
            }
            set => this.SetTypeValue(PdfObjectType.Metadata, true, PdfObjectType.Metadata);
        }

        /// <summary>
        /// Mirrors Type: reports None without a dictionary, and otherwise reads the subtype with
        /// XML as the expected value.
        /// </summary>
        sealed override internal PdfObjectType Subtype
        {
            get
            {
                if (this.Dictionary == null)
                    return PdfObjectType.None;
                return this.GetSubtypeValue(true, false, PdfObjectType.XML);
            }
            set => this.SetSubtypeValue(PdfObjectType.XML, true, false, PdfObjectType.XML);
        }

        /// <summary>
        /// Parses at most once per cache lifetime. Once either xml or xmlError is set, later calls
        /// do nothing until InvalidateStreamData resets both. When there is no dictionary, the call
        /// only clears the cache, so Xml then returns null.
        /// </summary>
        void SetXmlField()
        {
            PdfDictionary dictionary = this.Dictionary;
            if (dictionary == null)
            {
                this.InvalidateStreamData();
                return;
            }

            // Any exception from opening or parsing is stored rather than thrown, so a broken
            // packet is not reparsed on every access. Whitespace is ignored on load because
            // SaveStreamData re-indents the output.
            if (this.xmlError == null && this.xml == null)
                try
                {
                    using (Stream xmlStream = dictionary.ParentStream.OpenReadInternal(PdfStreamDataState.Decoded, false))
                    using (var xmlReader = XmlReader.Create(xmlStream, new XmlReaderSettings { IgnoreWhitespace = true }))
                    {
                        this.xml = XDocument.Load(xmlReader);
                        // Subscribing here means every later edit to the parsed tree marks the
                        // stream as changed.
                        this.xml.Changing += this.OnXmlChaning;
                    }
                }
                catch (Exception ex)
                {
                    this.xmlError = ex;
                }
        }

        /// <summary>
        /// Throws the cached parse exception on every read, so callers such as Add fail the same
        /// way each time until the cache is invalidated.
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

        /// <summary>
        /// Accepts rdf:RDF either as the document root or as a child of an x:xmpmeta root.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        XmlElement RDF => this.Xml?.Element(RDFName) ?? this.Xml?.Element(xmpmetaName).Element(RDFName);

        /// <summary>
        /// Null when no rdf:RDF element is found, which Count, the indexer and the enumerator treat
        /// as empty.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<XmlElement> Descriptions => this.RDF?.Elements(DescriptionName);

        /// <summary>
        /// Does nothing if the XML was never parsed or created. Otherwise the document is written
        /// as indented UTF-8 with no XML declaration; its xpacket processing instructions are saved
        /// as part of the document. The dirty flag is cleared only after the write.
        /// </summary>
        private protected override void SaveStreamData(Stream stream)
        {
            if (this.xml != null)
                using (var xmlWriter = XmlWriter.Create(stream, new XmlWriterSettings
                {
                    OmitXmlDeclaration = true,
                    Encoding = UTF8Encoding.Instance.encoding,
                    Indent = true
                }))
                {
                    this.xml.Save(xmlWriter);
                    this.isChanged = false;
                }
        }
        
        /// <summary>
        /// Unhooks the handler before dropping the reference, so edits to a discarded document can
        /// no longer mark this stream as changed. Clearing xmlError allows a fresh parse on next
        /// access.
        /// </summary>
        private protected override void InvalidateStreamData()
        {
            if (this.xml != null)
            {
                this.xml.Changing -= this.OnXmlChaning;
                this.xml = null;
                this.isChanged = false;
            }
            this.xmlError = null;
        }

        /// <summary>
        /// Changing fires before the edit is applied, so a removed element is still attached and
        /// its Parent is its rdf:Description. Removing the only child of a Description removes the
        /// Description as well. When that child is also the last property in the whole packet, the
        /// entire stream is cleared. Example: two Descriptions with one property each give Count 2.
        /// Removing one property deletes its Description, and removing the other then calls Clear.
        /// </summary>
        void OnXmlChaning(object sender, XObjectChangeEventArgs e)
        {
            this.isChanged = true;
            if (e.ObjectChange == XObjectChange.Remove)
            {
                var removedDescription = sender as XmlElement;
                if (removedDescription != null &&
                    removedDescription.Parent.Name == DescriptionName &&
                    removedDescription.Parent.Elements().Count() == 1 /* <Description /> is going to get removed - looks like we don't need it anymore */)
                {
                    if (this.Count == 1 /* That's the last <Description />. After removing it, the XML being completely empty, and we may want to dispose the container entirely */)
                        this.Clear();
                    else
                        removedDescription.Parent.Remove();
                }
            }
        }

        /// <summary>
        /// Hidden from editors and the debugger, and always null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override PdfXmlMetadataStream Metadata => null;

        /// <summary>
        /// Reads the whole decoded stream as text, or returns null when there is no dictionary.
        /// </summary>
        public string Value
        {
            get
            {
                PdfDictionary dictionary = this.Dictionary;
                if (dictionary == null)
                    return null;

                using (Stream valueStream = dictionary.ParentStream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                using (var valueStreamReader = new StreamReader(valueStream))
                    return valueStreamReader.ReadToEnd();
            }
            // Null clears the stream completely. Any other string is written as UTF-8 into the
            // stream of a dictionary made editable for this write.
            set
            {
                if (value == null)
                {
                    this.Clear();
                    return;
                }
                using (Stream valueStream = this.GetProviderEditableDictionary().ParentStream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
                using (var valueStreamWriter = new StreamWriter(valueStream, UTF8Encoding.Instance.encoding))
                    valueStreamWriter.Write(value);
            }
        }

        /// <summary>
        /// Same as the Value setter, but the bytes are written exactly as given, with no text
        /// encoding step.
        /// </summary>
        internal void SetValue(byte[] encodedValue)
        {
            if (encodedValue == null)
            {
                this.Clear();
                return;
            }
            using (Stream valueStream = this.GetProviderEditableDictionary().ParentStream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
                valueStream.Write(encodedValue, 0, encodedValue.Length);
        }

        /// <summary>
        /// Forces the parse and reports whether it succeeded. This is also true when there is no
        /// dictionary, because SetXmlField then clears any stored error.
        /// </summary>
        public bool IsValid
        {
            get
            {
                this.SetXmlField();
                return this.xmlError == null;
            }
        }

        private protected override bool IsStreamDataChanged => this.isChanged;

        /// <summary>
        /// Counts properties across all Descriptions; for example, Descriptions with 3 and 2
        /// children give 5. Returns 0 when no rdf:RDF is found.
        /// </summary>
        public int Count => this.Descriptions?.Sum(description => description.Elements().Count()) ?? 0;

        /// <summary>
        /// Returns the first matching property in document order across Descriptions, or null if
        /// none matches.
        /// </summary>
        public XmlElement this[XName name] => this.Descriptions?.Select(description => description.Element(name)).FirstOrDefault(element => element != null);

        /// <summary>
        /// If no XML exists yet, a dictionary is made editable and an empty XMP skeleton is created
        /// and hooked. If the existing stream fails to parse, Xml throws and so does Add.
        /// </summary>
        public void Add(XmlElement property)
        {
            if (property == null)
                throw new ArgumentNullException(nameof(property));

            XDocument xmlDocument = this.Xml;
            if (xmlDocument == null)
            {
                this.GetProviderEditableDictionary();
                this.xml = xmlDocument = CreateEmptyXml();
                this.xml.Changing += this.OnXmlChaning;
            }

            XmlNamespace propertyNamespace = property.Name.Namespace;
            string propertyNamespaceStr = property.Name.Namespace.ToString();
            XmlElement description = null;

            // Reuses the first Description that already declares the property's namespace through
            // an xmlns attribute, so properties sharing a namespace share a Description.
            foreach (XmlElement existingDescription in this.Descriptions)
                if (existingDescription.Attributes().Any(attribute => attribute.IsNamespaceDeclaration && attribute.Value == propertyNamespaceStr))
                {
                    description = existingDescription;
                    break;
                }

            if (description == null)
            {
                // The new Description's prefix comes from the property's own in-scope declaration,
                // then from the known-prefix table, and finally "custom". For example, a dc:title
                // element with no declared prefix gets "dc".
                string prefix = property.GetPrefixOfNamespace(propertyNamespace);
                if (string.IsNullOrEmpty(prefix))
                    prefix = GetPrefixOfNamespace(propertyNamespace);
                description = new XmlElement(DescriptionName);
                description.Add(new XmlAttribute(aboutName, string.Empty));
                description.Add(new XmlAttribute(XmlNamespace.Xmlns + prefix, propertyNamespace));
                this.RDF.Add(description);
            }

            // Because the handler is already attached, this insertion sets isChanged.
            description.Add(property);
        }

        /// <summary>
        /// Removes only the first match. OnXmlChaning may then also remove its Description or clear
        /// the whole stream.
        /// </summary>
        public bool Remove(XName name)
        {
            XmlElement toBeRemoved = this[name];
            if (toBeRemoved != null)
            {
                toBeRemoved.Remove();
                return true;
            }
            return false;
        }

        /// <summary>
        /// Drops the cached document first, so nothing from the discarded stream survives the
        /// removal of the dictionary.
        /// </summary>
        public void Clear()
        {
            this.InvalidateStreamData();
            this.RemoveProviderDictionary();
        }

        /// <summary>
        /// Returns the struct enumerator directly, so foreach over this type does not box it.
        /// </summary>
        [SuppressMessage("Microsoft.Performance", "CA1815:OverrideEqualsAndOperatorEqualsOnValueTypes", 
                    Justification = "PropertyEnumerator justs enumerates, it should not be confused with a property / value itself.")]
        public PropertyEnumerator GetEnumerator() =>
            new PropertyEnumerator(this.Descriptions);

        /// <summary>
        /// Flattens the children of every Description into one sequence, walking an outer
        /// enumerator over Descriptions and an inner enumerator over the current Description's
        /// elements.
        /// </summary>
        public struct PropertyEnumerator : IEnumerator<XmlElement>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            readonly IEnumerable<XmlElement> descriptions;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            IEnumerator<XmlElement> descriptionEnumerator;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            IEnumerator<XmlElement> currentDescriptionElementEnumerator;

            /// <summary>
            /// With null descriptions, the outer enumerator stays null and MoveNext returns false
            /// immediately.
            /// </summary>
            internal PropertyEnumerator(IEnumerable<XmlElement> descriptions)
            {
                this.descriptions = descriptions;
                this.descriptionEnumerator = this.descriptions?.GetEnumerator();
                this.currentDescriptionElementEnumerator = null;
            }

            /// <summary>
            /// Valid only after MoveNext has returned true, since the inner enumerator is null
            /// before that.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            public XmlElement Current => this.currentDescriptionElementEnumerator.Current;

            /// <summary>
            /// Loops past Descriptions that have no children. Example: for Descriptions with 0 and
            /// 2 children, the first inner enumerator fails at once and is dropped, and the second
            /// yields two elements.
            /// </summary>
            public bool MoveNext()
            {
                if (this.descriptionEnumerator == null)
                    return false;

                for (;;)
                {
                    if (this.currentDescriptionElementEnumerator == null)
                        if (this.descriptionEnumerator.MoveNext())
                            this.currentDescriptionElementEnumerator = this.descriptionEnumerator.Current.Elements().GetEnumerator();
                        else
                        {
                            // Nulling the outer enumerator makes every later call return false
                            // without touching it again.
                            this.descriptionEnumerator = null;
                            return false;
                        }

                    if (this.currentDescriptionElementEnumerator.MoveNext())
                        return true;
                    this.currentDescriptionElementEnumerator = null;
                }
            }

            public void Dispose() { }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            object IEnumerator.Current => this.Current;

            /// <summary>
            /// Replaces the outer enumerator with a new one taken from the stored Description
            /// sequence.
            /// </summary>
            void IEnumerator.Reset()
            {
                this.descriptionEnumerator = this.descriptions?.GetEnumerator();
            }
        }

        /// <summary>
        /// Builds the skeleton that Add fills in: an xpacket begin instruction, an x:xmpmeta root
        /// carrying the xmptk attribute from the parameter, an empty rdf:RDF element, and an
        /// xpacket end instruction.
        /// </summary>
        static XDocument CreateEmptyXml(string xmptk = "3.1-701") =>
             new XDocument(
                                 new XProcessingInstruction("xpacket", "begin=\"\uFEFF\" id=\"W5M0MpCehiHzreSzNTczkc9d\""),
                                 new XmlElement(
                                     xmpmetaName,
                                     new XmlAttribute(XNamespace.Xmlns + "x", xNamespace),
                                     new XmlAttribute(xNamespace + "xmptk", xmptk),
                                     new XmlElement(RDFName, new XmlAttribute(XNamespace.Xmlns + "rdf", rdfNamespace))
                                 ),
                                 new XProcessingInstruction("xpacket", "end=\"w\"")
                             );

        /// <summary>
        /// Namespaces missing from the table all get "custom". Each new Description declares its
        /// own prefix, so sibling Descriptions can reuse that prefix without clashing.
        /// </summary>
        static string GetPrefixOfNamespace(XNamespace nsp)
        {
            string prefix;
            if (namespacePrefixes.TryGetValue(nsp, out prefix))
                return prefix;
            return "custom";
        }

        /// <summary>
        /// Namespaces and element names used to locate and build the XMP structure.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly XNamespace xNamespace = (XNamespace)@"adobe:ns:meta/";
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly XNamespace rdfNamespace = (XNamespace)@"http://www.w3.org/1999/02/22-rdf-syntax-ns#";
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly XNamespace pdfNamespace = (XNamespace)@"http://ns.adobe.com/pdf/1.3/";
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly XNamespace xapNamespace = (XNamespace)@"http://ns.adobe.com/xap/1.0/";
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly XNamespace dcNamespace = (XNamespace)@"http://purl.org/dc/elements/1.1/";
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly XNamespace xapMMNamespace = (XNamespace)"http://ns.adobe.com/xap/1.0/mm/";

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly XName xmpmetaName = xNamespace + @"xmpmeta";
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly XName RDFName = rdfNamespace + @"RDF";
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly XName DescriptionName = rdfNamespace + "Description";
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly XName aboutName = rdfNamespace + "about";
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly XName AltName = rdfNamespace + "Alt";
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly XName liName = rdfNamespace + "li";
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly XName langName = XNamespace.Xml + "lang";
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly XName resourceName = rdfNamespace + "resource";
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly XName ProducerName = pdfNamespace + "Producer";
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly XName titleName = dcNamespace + "title";

        /// <summary>
        /// Preferred prefixes for new Description declarations; note that the xap namespace maps to
        /// "xmp".
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly Dictionary<XNamespace, string> namespacePrefixes = new Dictionary<XNamespace, string>
        {
            { xNamespace, "x" },
            { rdfNamespace, "rdf" },
            { pdfNamespace, "pdf" },
            { xapNamespace, "xmp" },
            { dcNamespace, "dc" },
            { xapMMNamespace, "xmpMM" }
        };

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly IPdfDictionaryProvider dictionaryProvider;

        /// <summary>
        /// The parsed or newly created document. It is null until the first parse or Add, and again
        /// after InvalidateStreamData.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        XDocument xml;

        /// <summary>
        /// The exception from the last failed parse, which the Xml getter rethrows.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Exception xmlError;

        /// <summary>
        /// Set by OnXmlChaning on any edit, and cleared by a save or invalidation.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool isChanged;

        /// <summary>
        /// These interface forms box the struct enumerator; only direct foreach on this type avoids
        /// that.
        /// </summary>
        IEnumerator<XmlElement> IEnumerable<XmlElement>.GetEnumerator() =>
            this.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() =>
            this.GetEnumerator();
    }
}
