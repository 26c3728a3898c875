using RalsaLin.Xml;
using System;
using System.Collections.ObjectModel;
namespace RalsaLin.Packaging
{
    /// <summary>
    /// A plain holder for the OPC core properties. Strings and dates are null when absent.
    /// </summary>
    internal sealed class CoreProperties
    {
        // http://xml.coverpages.org/ooxml-cover.html

        // Ecma376 Part 2 Open Packaging Conventions
        // 12.2	"core properties" Part
        //	Content Type: application/vnd.openxmlformats-package.core-properties+xml
        // 12.3	“dcterms” use Guidelines
        //
        //	proposed core properties	dc eqiv. (GMD / Dublin Core)
        //	
        //	category	Dublin Core type
        //		A categorization of the resource content,
	    //        e.g., "Attorney Work Product",
        //		"Financial Records", or "Units"
        //	contentStatus	Dublin Core status
        //		The current condition of the document,
        //		e.g., "Draft", "Final", or "Revised"
        // -----
        //	creator	Dublin Core creator
        //		An entity primarily responsible for creating
        //		the resource content.
        //	description	Dublin Core description
        //		A summary account of the content of the resource.
        //	identifier	Dublin Core identifier
        //		An unambiguous reference to the resource within
        //		a given context, e.g., “1461385”.
        //	keywords	Dublin Core subject
        //		A delimited set of keywords, including proper
        //		nouns, related to the resource content, e.g.,
        //		“Nepal; meteorology; climate”.
        //	language	Dublin Core language
        //		An identification for the primary language of
        //		the resource content,.e.g., “en-us”.
        // -----
        //	lastModifiedBy	Dublin Core contributor
        //		An entity responsible for modifying the content
        //		of the resource.
        //	lastPrinted
        //		The last datetime at which a resource was printed.
        //	revision
        //		The revision number of the package in its
        //		current state, e.g., “3”, or “draft1b”.
        //	version
        //		The version number of the document from when
        //		it was originally created, e.g., “4.2.135”
        // -----
        //	created
        //		The datetime at which the package was created.
        //	modified
        //		The datetime at which the resource content.
        //		was last modified, e.g.,
        //		“2005-10-12T18:06:29.851Z"
        //	title	Dublin Core title
        //		An human-readable collation of title, scheme,
	    //        and value, e.g., “Fiscal Budget Summary Tables
        //		Prepared for the 109th US Congress, First
        //		Concurrent Resolution Hearings Statement”.
        //	subject	Dublin Core subject
        //		The topic of the content of the resource,
        //		e.g., “Coffee; plantations; uganda”.
        //	A describable entity is created by an entity, further, it is modified by an entity, and assigned a title.
        public string Category { get; set; }
        public string ContentStatus { get; set; }
        public string Creator { get; set; }
        /// <summary>
        /// The collection is get-only and never null, so readers add to it and writers can iterate
        /// without a null check.
        /// </summary>
        public KeywordCollection Keywords { get; } = new KeywordCollection();
        public string Description { get; set; }
        public string Identifier { get; set; }
        public string Language { get; set; }
        public string LastModifiedBy { get; set; }
        public DateTimeOffset? LastPrinted { get; set; }
        public string Revision { get; set; }
        public string Version { get; set; }
        public DateTimeOffset? Created { get; set; }
        public DateTimeOffset? Modified { get; set; }
        public string Subject { get; set; }
        public string Title { get; set; }

        /// <summary>
        /// A keyword with an optional xml:lang. A null Lang means the language of the collection
        /// applies.
        /// </summary>
        public struct Keyword
        {
            public string Value { get; }
            public string Lang { get; }
            public Keyword(string value, string lang)
            {
                Value = value;
                Lang = lang;
            }
            public Keyword(string value) : this(value, null)
            { }

            /// <summary>
            /// For example, "climate" with "en-us" gives "climate (en-us)". Without a language it
            /// gives just the value.
            /// </summary>
            public override string ToString()
            {
                var output = Value;
                if (Lang != null)
                    output += " (" + Lang + ")";
                return output;
            }
        }

        public sealed class KeywordCollection : Collection<Keyword>
        {
            /// <summary>
            /// This is the xml:lang of the keywords element. Keywords with the same Lang are
            /// written without their own value element.
            /// </summary>
            public string Lang { get; set; }

            public void Add(string value, string lang)
            {
                Add(new Keyword(value, lang));
            }

            public void Add(string value)
            {
                Add(new Keyword(value));
            }
        }
    }
    /// <summary>
    /// Parses a core-properties part into CoreProperties and passes the result to
    /// ReadCoreProperties.
    /// </summary>
    internal abstract class CorePropertiesPartReader : XmlPartReader
    {
        protected abstract void ReadCoreProperties(CoreProperties properties);

        internal CorePropertiesPartReader(Part part) : base(part)
        { }

        protected override PackageReader PackageReaderCore
        {
            // This reader works on one part, not a whole package.
            get { throw new NotSupportedException(); }
        }

        protected sealed override void Read(XNode root)
        {
            var properties = new CoreProperties();
            // A root with another name or namespace still yields a call to ReadCoreProperties,
            // with all properties empty.
            if (root.Name.Namespace == "http://schemas.openxmlformats.org/package/2006/metadata/core-properties" &&
                (string)root.Name == "coreProperties")
            {
                foreach (var item in root)
                {
                    // Elements in other namespaces are skipped without error.
                    switch (item.Name.Namespace)
                    {
                        case "http://schemas.openxmlformats.org/package/2006/metadata/core-properties":
                            ReadCoreProperty(item, properties);
                            break;
                        case "http://purl.org/dc/elements/1.1/":
                            ReadDublinCoreProperty(item, properties);
                            break;
                        case "http://purl.org/dc/terms/":
                            ReadDublinCoreTermsProperty(item, properties);
                            break;
                    }
                }
            }
            ReadCoreProperties(properties);
        }

        /// <summary>
        /// In the cp namespace, unknown names are ignored. The last occurrence of a repeated
        /// element wins.
        /// </summary>
        private static void ReadCoreProperty(XNode item, CoreProperties properties)
        {
            switch ((string)item.Name)
            {
                case "category":
                    properties.Category = item.GetContent<string>();
                    break;
                case "contentStatus":
                    properties.ContentStatus = item.GetContent<string>();
                    break;
                case "keywords":
                    ReadKeywords(item, properties.Keywords);
                    break;
                case "lastModifiedBy":
                    properties.LastModifiedBy = item.GetContent<string>();
                    break;
                case "lastPrinted":
                    properties.LastPrinted = item.GetContent<DateTimeOffset>();
                    break;
                case "revision":
                    properties.Revision = item.GetContent<string>();
                    break;
                case "version":
                    properties.Version = item.GetContent<string>();
                    break;
            }
        }

        /// <summary>
        /// Title, subject, creator, description, identifier and language are in the Dublin Core
        /// elements namespace, not cp.
        /// </summary>
        private static void ReadDublinCoreProperty(XNode item, CoreProperties properties)
        {
            switch ((string)item.Name)
            {
                case "creator":
                    properties.Creator = item.GetContent<string>();
                    break;
                case "description":
                    properties.Description = item.GetContent<string>();
                    break;
                case "identifier":
                    properties.Identifier = item.GetContent<string>();
                    break;
                case "language":
                    properties.Language = item.GetContent<string>();
                    break;
                case "subject":
                    properties.Subject = item.GetContent<string>();
                    break;
                case "title":
                    properties.Title = item.GetContent<string>();
                    break;
            }
        }

        /// <summary>
        /// Only created and modified are in dcterms, and they are read as DateTimeOffset.
        /// </summary>
        private static void ReadDublinCoreTermsProperty(XNode item, CoreProperties properties)
        {
            switch ((string)item.Name)
            {
                case "created":
                    properties.Created = item.GetContent<DateTimeOffset>();
                    break;
                case "modified":
                    properties.Modified = item.GetContent<DateTimeOffset>();
                    break;
            }
        }

        /// <summary>
        /// Each child node becomes one keyword with its own xml:lang. The xml:lang of the keywords
        /// element becomes the collection default.
        /// </summary>
        private static void ReadKeywords(XNode keywordsNode, CoreProperties.KeywordCollection keywords)
        {
            keywords.Lang = keywordsNode.GetXmlLang();
            foreach (var keyword in keywordsNode)
            {
                var lang = keyword.GetXmlLang();
                keywords.Add(keyword.GetContent<string>(), lang);
            }
        }

        protected override XNameTable GetNameTable()
        {
            return nameTable;
        }

        private static readonly XNameTable nameTable = XNameTable.CreateReadOnly(
            RalsaLin.Packaging.Xml.cp.All,
            RalsaLin.Packaging.Xml.dc.All,
            RalsaLin.Packaging.Xml.dcterms.All,
            RalsaLin.Packaging.Xml.dcmitype.All,
            RalsaLin.Xml.xsi.All
        );
    }
    /// <summary>
    /// Creates the core-properties part with its package relationship, then writes CoreProperties
    /// into it.
    /// </summary>
    internal abstract class CorePropertiesPartWriter : XmlPartWriter
    {
        protected abstract CoreProperties WriteCoreProperties();

        internal CorePropertiesPartWriter(Package package) : base(CreatePart(package))
        { }

        protected override PackageWriter PackageWriterCore
        {
            // This writer works on one part, not a whole package.
            get { throw new NotSupportedException(); }
        }

        /// <summary>
        /// The part is added together with a package-level relationship of the core-properties
        /// type, which is how readers locate it.
        /// </summary>
        private static Part CreatePart(Package package)
        {
            var part = package.Parts.Add(
                    PackageInfo.CoreProperties.NameHint,
                    PackageInfo.CoreProperties.ContentType,
                    true, true, false);
            package.Relationships.Add(
                PackageInfo.CoreProperties.RelationshipType,
                part);
            return part;
        }

        protected sealed override void Write(XWriter writer)
        {
            // A null result still writes a coreProperties element that holds only the namespace
            // declarations.
            var properties = WriteCoreProperties() ?? new CoreProperties();

            using (var coreProperties = writer.WriteElement(
                PackageInfo.CoreProperties.NamespacePrefix,
                "coreProperties",
                "http://schemas.openxmlformats.org/package/2006/metadata/core-properties"))
            {
                writer.WriteXmlNamespace("dc", "http://purl.org/dc/elements/1.1/");
                writer.WriteXmlNamespace("dcterms", "http://purl.org/dc/terms/");
                writer.WriteXmlNamespace("dcmitype", "http://purl.org/dc/dcmitype/");
                // xsi is declared because the dcterms dates carry xsi:type="dcterms:W3CDTF".
                writer.WriteXmlNamespace("xsi", "http://www.w3.org/2001/XMLSchema-instance");

                writer.WriteElementContent("title", "http://purl.org/dc/elements/1.1/", properties.Title);
                writer.WriteElementContent("subject", "http://purl.org/dc/elements/1.1/", properties.Subject);
                writer.WriteElementContent("creator", "http://purl.org/dc/elements/1.1/", properties.Creator);
                WriteKeywords(writer, properties.Keywords);
                writer.WriteElementContent("description", "http://purl.org/dc/elements/1.1/", properties.Description);
                writer.WriteElementContent("lastModifiedBy", "http://schemas.openxmlformats.org/package/2006/metadata/core-properties", properties.LastModifiedBy);
                writer.WriteElementContent("revision", "http://schemas.openxmlformats.org/package/2006/metadata/core-properties", properties.Revision);
                WriteDublinCoreTermsDateTimeOffset(writer, "created", properties.Created);
                WriteDublinCoreTermsDateTimeOffset(writer, "modified", properties.Modified);
                writer.WriteElementContent("category", "http://schemas.openxmlformats.org/package/2006/metadata/core-properties", properties.Category);
                writer.WriteElementContent("contentStatus", "http://schemas.openxmlformats.org/package/2006/metadata/core-properties", properties.ContentStatus);
                writer.WriteElementContent("lastPrinted", "http://schemas.openxmlformats.org/package/2006/metadata/core-properties", properties.LastPrinted);
                writer.WriteElementContent("version", "http://schemas.openxmlformats.org/package/2006/metadata/core-properties", properties.Version);
                writer.WriteElementContent("identifier", "http://purl.org/dc/elements/1.1/", properties.Identifier);
                writer.WriteElementContent("language", "http://purl.org/dc/elements/1.1/", properties.Language);
            }
        }

        /// <summary>
        /// An empty collection writes no keywords element. Keywords with a null Value are skipped.
        /// </summary>
        private static void WriteKeywords(XWriter writer, CoreProperties.KeywordCollection keywords)
        {
            if (keywords.Count > 0)
            {
                using (var keywordsNode = writer.WriteElement("keywords", "http://schemas.openxmlformats.org/package/2006/metadata/core-properties"))
                {
                    writer.WriteXmlLang(keywords.Lang);
                    bool plainKeywordWritten = false;
                    foreach (var keyword in keywords)
                    {
                        if (keyword.Value != null)
                        {
                            // Only a keyword whose language differs from the collection default
                            // gets its own value element with xml:lang. The others are written as
                            // plain content.
                            if (keyword.Lang != null && keyword.Lang != keywords.Lang)
                            {
                                using (var keywordNode = writer.WriteElement("value", "http://schemas.openxmlformats.org/package/2006/metadata/core-properties"))
                                {
                                    writer.WriteXmlLang(keyword.Lang);
                                    writer.WriteContent(keyword.Value);
                                }
                                plainKeywordWritten = false;
                            }
                            else
                            {
                                if (plainKeywordWritten)
                                    writer.WriteContent(";");
                                plainKeywordWritten = true;
                                writer.WriteContent(keyword.Value);
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Null dates are left out entirely. A value with a date gets the W3CDTF type, which
        /// created and modified carry in core properties.
        /// </summary>
        private static void WriteDublinCoreTermsDateTimeOffset(XWriter writer, string name, DateTimeOffset? value)
        {
            if (value.HasValue)
            {
                using (var elementNode = writer.WriteElement(name, "http://purl.org/dc/terms/"))
                {
                    writer.WriteXmlType("dcterms:W3CDTF");
                    writer.WriteContent(value.Value);
                }
            }
        }
    }
}
