/*
 * Serializes the object that the subclass returns from WriteCoreProperties as a coreProperties
 * element. It writes into a part that the constructor creates and links from the package. Write
 * declares the dc, dcterms, dcmitype and xsi namespaces, then emits every property in a fixed
 * order. The keyword list goes through WriteKeywords, and the created and modified dates go
 * through WriteDublinCoreTermsDateTimeOffset. A null result from WriteCoreProperties is treated as
 * an empty set of properties, so the root element is still written.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Packaging.Xml;
using RalsaLin.Office.Xml;

namespace RalsaLin.Office.Packaging
{
    internal abstract class CorePropertiesPartWriter : XmlPartWriter
    {
        protected override PackageWriter PackageWriterCore => throw new NotSupportedException();

        /// <summary>
        /// CreatePart runs before the base constructor. The part therefore already exists in the
        /// package, with its package-level relationship, when the base writer receives it.
        /// </summary>
        internal CorePropertiesPartWriter(Package package)
            : base(CreatePart(package))
        {
        }

        private static Part CreatePart(Package package)
        {
            Part part = package.Parts.Add(PackageInfo.CoreProperties.NameHint, PackageInfo.CoreProperties.ContentType, true, true, false);
            package.Relationships.Add(PackageInfo.CoreProperties.RelationshipType, part);
            return part;
        }

        protected sealed override void Write(XWriter writer)
        {
            // A null return is replaced by a new empty object, so every property read below is
            // safe to dereference.
            CoreProperties properties = this.WriteCoreProperties() ?? new CoreProperties();
            using (XWriter.EndElementWriter endElementWriter = writer.WriteElement(PackageInfo.CoreProperties.NamespacePrefix, "coreProperties", cp.Namespace))
            {
                writer.WriteXmlNamespace(dc.Prefix, dc.Namespace);
                writer.WriteXmlNamespace(dcterms.Prefix, dcterms.Namespace);
                writer.WriteXmlNamespace(dcmitype.Prefix, dcmitype.Namespace);
                writer.WriteXmlNamespace(xsi.Prefix, xsi.Namespace);
                writer.WriteElementContent(dc.title, dc.Namespace, properties.Title);
                writer.WriteElementContent(dc.subject, dc.Namespace, properties.Subject);
                writer.WriteElementContent(dc.creator, dc.Namespace, properties.Creator);
                WriteKeywords(writer, properties.Keywords);
                writer.WriteElementContent(dc.description, dc.Namespace, properties.Description);
                writer.WriteElementContent(cp.lastModifiedBy, cp.Namespace, properties.LastModifiedBy);
                writer.WriteElementContent(cp.revision, cp.Namespace, properties.Revision);
                WriteDublinCoreTermsDateTimeOffset(writer, dcterms.created, properties.Created);
                WriteDublinCoreTermsDateTimeOffset(writer, dcterms.modified, properties.Modified);
                writer.WriteElementContent(cp.category, cp.Namespace, properties.Category);
                writer.WriteElementContent(cp.contentStatus, cp.Namespace, properties.ContentStatus);
                // LastPrinted goes through the generic overload with the nullable value. Unlike
                // created and modified, it gets no dcterms:W3CDTF type.
                writer.WriteElementContent<DateTimeOffset>(cp.lastPrinted, cp.Namespace, properties.LastPrinted);
                writer.WriteElementContent(cp.version, cp.Namespace, properties.Version);
                writer.WriteElementContent(dc.identifier, dc.Namespace, properties.Identifier);
                writer.WriteElementContent(dc.language, dc.Namespace, properties.Language);
            }
        }

        private static void WriteKeywords(XWriter writer, CoreProperties.KeywordCollection keywords)
        {
            // Nothing is written for an empty collection, and keywords with a null value are
            // skipped.
            if (keywords.Count > 0)
            {
                using (XWriter.EndElementWriter endElementWriter = writer.WriteElement(cp.keywords, cp.Namespace))
                {
                    writer.WriteXmlLang(keywords.Lang);
                    bool plainKeywordWritten = false;
                    // Keywords in the collection language, or with none, become text joined by
                    // semicolons; any other language gets a value element with its own xml:lang.
                    // Example: with Lang "en" and keywords a, (b, "en"), (c, "fr"), d, the output
                    // is "a;b", then a value element holding c, then "d". The d gets no leading
                    // semicolon because writing a value element resets plainKeywordWritten.
                    foreach (CoreProperties.Keyword keyword in keywords)
                    {
                        if (keyword.Value != null)
                        {
                            if (keyword.Lang != null && keyword.Lang != keywords.Lang)
                            {
                                using (XWriter.EndElementWriter endElementWriter2 = writer.WriteElement(cp.value, cp.Namespace))
                                {
                                    writer.WriteXmlLang(keyword.Lang);
                                    writer.WriteContent(keyword.Value);
                                    plainKeywordWritten = false;
                                    // The continue leaves the using block, which ends the value
                                    // element before the next keyword is handled.
                                    continue;
                                }
                            }
                            if (plainKeywordWritten)
                                writer.WriteContent(";");
                            plainKeywordWritten = true;
                            writer.WriteContent(keyword.Value);
                        }
                    }
                }
            }
        }

        private static void WriteDublinCoreTermsDateTimeOffset(XWriter writer, string name, DateTimeOffset? value)
        {
            // A date without a value produces no element at all; a set date is typed
            // dcterms:W3CDTF and written as the element content.
            if (value.HasValue)
            {
                using (XWriter.EndElementWriter endElementWriter = writer.WriteElement(name, dcterms.Namespace))
                {
                    writer.WriteXmlType("dcterms:W3CDTF");
                    writer.WriteContent(value.Value);
                }
            }
        }

        /// <summary>
        /// Supplies the properties to write; it may return null.
        /// </summary>
        protected abstract CoreProperties WriteCoreProperties();
    }
}
