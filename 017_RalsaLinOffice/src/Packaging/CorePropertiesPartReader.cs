/*
 * Parses a core-properties XML part into a CoreProperties object and hands the result to the
 * subclass through ReadCoreProperties. Read checks that the root is coreProperties in the cp
 * namespace, then routes each child by its namespace to one of three switch methods that copy
 * known elements into the matching properties. Keywords take a separate path through ReadKeywords.
 * Children in other namespaces, or with names that no switch lists, are skipped.
 * ReadCoreProperties is called even when the root does not match, and then receives an object with
 * nothing set.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Packaging.Xml;
using RalsaLin.Office.Xml;

namespace RalsaLin.Office.Packaging
{
    internal abstract class CorePropertiesPartReader : XmlPartReader
    {
        /// <summary>
        /// Built once and shared by every instance; GetNameTable returns this same read-only table
        /// each time.
        /// </summary>
        private static readonly XNameTable nameTable = XNameTable.CreateReadOnly(cp.All, dc.All, dcterms.All, dcmitype.All, xsi.All);

        /// <summary>
        /// The reader works on a single part and offers no package reader, so asking for one
        /// throws.
        /// </summary>
        protected override PackageReader PackageReaderCore => throw new NotSupportedException();

        internal CorePropertiesPartReader(Part part)
            : base(part)
        {
        }

        protected override XNameTable GetNameTable()
        {
            return nameTable;
        }

        protected sealed override void Read(XNode root)
        {
            var properties = new CoreProperties();

            if (root.Name.Namespace == cp.Namespace && (string)root.Name == "coreProperties")
            {
                // Each case assigns its property, so a repeated element overwrites the earlier
                // value. Keywords are the exception: repeated keyword elements append to the same
                // collection.
                foreach (XNode item in root)
                {
                    switch (item.Name.Namespace)
                    {
                        case cp.Namespace:
                            ReadCoreProperty(item, properties);
                            break;
                        case dc.Namespace:
                            ReadDublinCoreProperty(item, properties);
                            break;
                        case dcterms.Namespace:
                            ReadDublinCoreTermsProperty(item, properties);
                            break;
                    }
                }
            }

            ReadCoreProperties(properties);
        }

        private static void ReadCoreProperty(XNode item, CoreProperties properties)
        {
            string name = (string)item.Name;
            switch (name)
            {
                case cp.lastPrinted:
                    // Dates are parsed with GetContent<DateTimeOffset> and stored as nullable
                    // values, so a missing element leaves the property null.
                    properties.LastPrinted = item.GetContent<DateTimeOffset>();
                    break;
                case cp.keywords:
                    ReadKeywords(item, properties.Keywords);
                    break;
                case cp.category:
                    properties.Category = item.GetContent<string>();
                    break;
                case cp.revision:
                    properties.Revision = item.GetContent<string>();
                    break;
                case cp.contentStatus:
                    properties.ContentStatus = item.GetContent<string>();
                    break;
                case cp.version:
                    properties.Version = item.GetContent<string>();
                    break;
                case cp.lastModifiedBy:
                    properties.LastModifiedBy = item.GetContent<string>();
                    break;
            }
        }

        private static void ReadDublinCoreProperty(XNode item, CoreProperties properties)
        {
            string name = (string)item.Name;
            switch (name)
            {
                case dc.creator:
                    properties.Creator = item.GetContent<string>();
                    break;
                case dc.description:
                    properties.Description = item.GetContent<string>();
                    break;
                case dc.identifier:
                    properties.Identifier = item.GetContent<string>();
                    break;
                case dc.language:
                    properties.Language = item.GetContent<string>();
                    break;
                case dc.subject:
                    properties.Subject = item.GetContent<string>();
                    break;
                case dc.title:
                    properties.Title = item.GetContent<string>();
                    break;
            }
        }

        private static void ReadDublinCoreTermsProperty(XNode item, CoreProperties properties)
        {
            string name = (string)item.Name;
            switch (name)
            {
                case dcterms.created:
                    properties.Created = item.GetContent<DateTimeOffset>();
                    break;
                case dcterms.modified:
                    properties.Modified = item.GetContent<DateTimeOffset>();
                    break;
            }
        }

        private static void ReadKeywords(XNode keywordsNode, CoreProperties.KeywordCollection keywords)
        {
            // The keywords element's own xml:lang becomes the collection language. Each child then
            // keeps its own xml:lang, which may be null, so the writer can later tell which
            // keywords need a separate value element.
            keywords.Lang = keywordsNode.GetXmlLang();

            foreach (XNode item in keywordsNode)
            {
                string lang = item.GetXmlLang();
                keywords.Add(item.GetContent<string>(), lang);
            }
        }

        /// <summary>
        /// Called exactly once per Read with the filled object; the subclass decides where the
        /// properties go.
        /// </summary>
        protected abstract void ReadCoreProperties(CoreProperties properties);
    }
}
