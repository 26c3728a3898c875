/*
 * Renders an IDocumentPaginator into an XPS package, either on a stream supplied by the base
 * writer or, through Convert, into an XPS document held entirely in memory.
 * MemoryStreamXpsDocument registers its in-memory package in PackageStore under a unique URI and
 * takes it out again on disposal. XpsDocumentPaginatorWriter serializes pages through an
 * XpsSerializationManager whose packaging policy buffers each page and its resource dictionary as
 * strings. Before a page is committed, that policy moves ImageBrush resources out of the
 * dictionary and inlines them wherever the page refers to them by StaticResource. It then writes
 * the rewritten text to the real writers.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.IO;
using System.IO.Packaging;
using System.Linq;
using System.Printing;
using System.Windows.Documents;
using System.Windows.Xps;
using System.Windows.Xps.Packaging;
using System.Windows.Xps.Serialization;
using RalsaLin.Office.Xml;
using XmlWriter = System.Xml.XmlWriter;
using XmlTextWriter = System.Xml.XmlTextWriter;
using System.Xml.Linq;

namespace RalsaLin.Office.Pagination
{
    internal sealed class WpfXpsDocumentWriter: WpfWriter
    {
        public WpfXpsDocumentWriter(object rendererContext)
            : base(rendererContext)
        {
        }

        /// <summary>
        ///     The XPS document.
        /// </summary>
        /// <remarks>
        ///     To avoid file access, the document is backed by an in-memory stream.
        /// </remarks>
        private sealed class MemoryStreamXpsDocument: XpsDocument
        {
            /// <summary>
            /// True only when this instance created its own MemoryStream. Only then does Dispose
            /// unregister the URI and close the package.
            /// </summary>
            private readonly bool ownsStream;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly Uri uri;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly Package
                package;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private bool isDisposed;

            /// <summary>
            /// Every instance gets a fresh URI in the memorystream scheme. It is made of the name,
            /// a GUID as 32 hex digits and .xps, so two documents with the same name never collide
            /// in PackageStore.
            /// </summary>
            public MemoryStreamXpsDocument(string name, MemoryStream stream = null)
                : this(new Uri("memorystream://" + name + Guid.NewGuid().ToString("N", CultureInfo.InvariantCulture) + ".xps"), stream)
            { }

            /// <summary>
            /// Without a stream, CreatePackage makes a new writable MemoryStream. With a stream,
            /// the package is opened read-only on it, and this instance does not count as its
            /// owner.
            /// </summary>
            private MemoryStreamXpsDocument(Uri uri, MemoryStream stream)
                : this(uri, CreatePackage(uri, stream))
            {
                this.ownsStream = stream == null;
            }

            private MemoryStreamXpsDocument(Uri uri, Package package)
                : base(package, CompressionOption.NotCompressed, uri.AbsoluteUri)
            {
                this.uri = uri;
                this.package = package;
            }

            private static Package CreatePackage(Uri uri, MemoryStream stream)
            {
                Package package = stream == null ?
                    Package.Open(new MemoryStream(), FileMode.OpenOrCreate) :
                    Package.Open(stream, FileMode.Open, FileAccess.Read);
                // Registering under the URI lets the package be found through PackageStore by the
                // same path that is passed to the XpsDocument base constructor.
                PackageStore.AddPackage(uri, package);
                return package;
            }

            protected override void Dispose(bool disposing)
            {
                // The flag turns repeated calls into no-ops. For an owned package, the
                // PackageStore entry is removed even from the finalizer. The package itself is
                // closed only on an explicit Dispose, because other managed objects must not be
                // touched when disposing is false.
                if (!this.isDisposed)
                {
                    this.isDisposed = true;

                    base.Dispose(disposing);
                    if (this.ownsStream)
                    {
                        PackageStore.RemovePackage(this.uri);

                        if (disposing)
                        {
                            this.package.Close();
                        }
                    }
                }
            }

            ~MemoryStreamXpsDocument()
            {
                Dispose(false);
            }
        }

        /// <summary>
        ///     The "public implementation" of the document paginator writer.
        /// </summary>
        private sealed class XpsDocumentPaginatorWriter: DocumentPaginatorWriter
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly Package package;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly XpsDocument xpsDocument;

            /// <summary>
            /// Given a package, the writer builds a new XpsDocument over it, owns both, and closes
            /// both on Dispose. Given only an XpsDocument, it uses that document and leaves it
            /// open.
            /// </summary>
            internal XpsDocumentPaginatorWriter(Package package, XpsDocument xpsDocument)
            {
                if (package != null)
                {
                    this.package = package;
                    this.xpsDocument = new XpsDocument(this.package);
                }
                else
                {
                    this.xpsDocument = xpsDocument;
                }
            }

            public override void Write(IDocumentPaginator documentPaginator)
            {
                // Serialization goes through the custom packaging policy so each page passes
                // through its PreCommitCurrentPage rewrite. The policy and the manager are both
                // disposed once SaveAsXaml returns.
                using (var packagingPolicy = new FixDec2022PatchXpsPackagingPolicy(xpsDocument))
                using (var manager = new XpsSerializationManager(packagingPolicy, false))
                {
                    manager.SaveAsXaml(documentPaginator);
                }
            }

            public override void WriteMetadata(IDocumentPaginatorProperties metadata)
            {
                PackageProperties packageProperties = xpsDocument.CoreDocumentProperties;

                // Some properties accept several metadata names. For example, Created may come
                // from DateContentCreated, Created or CreationDate, and ContentStatus from Status
                // or ContentStatus.
                packageProperties.Category = metadata.GetStringProperty("Category");
                packageProperties.ContentStatus = metadata.GetStringProperty("Status", "ContentStatus");
                packageProperties.ContentType = metadata.GetStringProperty("ContentType");
                packageProperties.Created = metadata.GetDateTimeProperty("DateContentCreated", "Created", "CreationDate");
                packageProperties.Creator = metadata.GetStringProperty("Creator");
                packageProperties.Description = metadata.GetStringProperty("Description");
                packageProperties.Identifier = metadata.GetStringProperty("Identifier");
                packageProperties.Keywords = metadata.GetStringProperty("Keywords");
                packageProperties.Language = metadata.GetStringProperty("Language");
                packageProperties.LastModifiedBy = metadata.GetStringProperty("LastSavedBy", "LastModifiedBy");
                packageProperties.LastPrinted = metadata.GetDateTimeProperty("DateLastPrinted", "LastPrinted");
                packageProperties.Modified = metadata.GetDateTimeProperty("DateLastSaved", "Modified", "ModificationDate");
                packageProperties.Revision = metadata.GetStringProperty("Revision");
                packageProperties.Subject = metadata.GetStringProperty("Subject");
                packageProperties.Title = metadata.GetStringProperty("Title");
                packageProperties.Version = metadata.GetStringProperty("Version");
            }

            public override void Dispose()
            {
                if (this.package != null)
                {
                    this.xpsDocument.Close();
                    this.package.Close();
                }
            }
        }

        public XpsDocument Convert(IDocumentPaginator documentPaginator)
        {
            const string Path = "XpsDocument";
            // Each call creates a separate in-memory document; the fixed name only feeds into its
            // unique URI.
            var xpsDocument = new MemoryStreamXpsDocument(Path);
            // The writer is built with a null package, so disposing it here closes nothing. The
            // returned document stays open, and the caller must dispose it to release its
            // PackageStore entry.
            using (var documentPaginatorWriter = new XpsDocumentPaginatorWriter(null, xpsDocument))
            {
                documentPaginatorWriter.Write(new DocumentPaginator(documentPaginator, rendererContext, Path));
                return xpsDocument;
            }
        }

        protected override IDocumentPaginator CreateDocumentPaginator(IDocumentPaginator sourceDocumentPaginator)
        {
            return new DocumentPaginator(sourceDocumentPaginator, rendererContext, "XpsDocument");
        }

        protected override DocumentPaginatorWriter CreateDocumentPaginatorWriter(string path, Stream stream)
        {
            // The returned writer owns the package opened on this stream and closes it when
            // disposed.
            return new XpsDocumentPaginatorWriter(Package.Open(stream, FileMode.OpenOrCreate), null);
        }

        private sealed class FixDec2022PatchXpsPackagingPolicy : XpsPackagingPolicy
        {
            /// <summary>
            /// The XPS page namespace and the resource-dictionary key namespace. They are declared
            /// on the temporary wrapper elements so that the buffered fragments can be parsed.
            /// </summary>
            private static readonly XNamespace defaultNamespace = "http://schemas.microsoft.com/xps/2005/06",
                                               xNamespace = "http://schemas.microsoft.com/xps/2005/06/resourcedictionary-key";

            private static readonly XName FixedPageName = defaultNamespace + "FixedPage",
                                          ResourceDictionaryName = defaultNamespace + "ResourceDictionary",
                                          ImageBrushName = defaultNamespace + "ImageBrush",
                                          xKeyName = xNamespace + "Key";

            /// <summary>
            /// An attribute counts as a reference only when its value starts with the prefix,
            /// including its trailing space, and ends with the closing brace.
            /// </summary>
            private const string StaticResourcePrefix = "{StaticResource ",
                                 StaticResourceSuffix = "}";

            /// <summary>
            /// Counts nested fixed-page acquisitions. The base writer captured on the first acquire
            /// is handed out until the count falls back to zero.
            /// </summary>
            private int currentFixedPageWriterRef = 0;
            private XmlWriter currentFixedPageXmlWriter;
            /// <summary>
            /// Buffers for the current page's resource dictionary and page content. They are
            /// created on first acquire, then closed and cleared when the last fixed-page writer is
            /// released.
            /// </summary>
            private StringXmlWriter currentResourceDictionaryXmlWriter;
            private StringXmlWriter currentPageXmlWriter;

            public FixDec2022PatchXpsPackagingPolicy(XpsDocument xpsDocument)
                : base(xpsDocument)
            { }

            public override XmlWriter AcquireXmlWriterForFixedPage()
            {
                XmlWriter baseXmlWriter = base.AcquireXmlWriterForFixedPage();
                if (this.currentFixedPageWriterRef == 0)
                {
                    this.currentFixedPageXmlWriter = baseXmlWriter;
                }
                this.currentFixedPageWriterRef++;

                return this.currentFixedPageXmlWriter;
            }

            public override XmlWriter AcquireXmlWriterForResourceDictionary()
            {
                XmlWriter baseXmlWriter = base.AcquireXmlWriterForResourceDictionary();
                if (this.currentResourceDictionaryXmlWriter == null)
                {
                    this.currentResourceDictionaryXmlWriter = new StringXmlWriter(baseXmlWriter);
                }

                return this.currentResourceDictionaryXmlWriter;
            }

            public override XmlWriter AcquireXmlWriterForPage()
            {
                XmlWriter baseXmlWriter = base.AcquireXmlWriterForPage();
                if (this.currentPageXmlWriter == null)
                {
                    this.currentPageXmlWriter = new StringXmlWriter(baseXmlWriter);
                }

                return this.currentPageXmlWriter;
            }

            public override void PreCommitCurrentPage()
            {
                // Runs only when page content was buffered. The dictionary is processed first so
                // its ImageBrush entries are known before the page is rewritten.
                if (this.currentPageXmlWriter != null)
                {
                    string preprosessedResourceDictionaryXml;
                    Dictionary<string, XElement> baseResource = GetResources(this.currentResourceDictionaryXmlWriter?.ToString(), e => e.Name == ImageBrushName, out preprosessedResourceDictionaryXml);
                    string preprocessedFixedPageXml = this.currentPageXmlWriter.ToString();
                    preprocessedFixedPageXml = ReplaceResources(preprocessedFixedPageXml, baseResource);

                    // A null or empty result means nothing is committed to that writer. For
                    // example, a dictionary holding only ImageBrushes vanishes once they are
                    // inlined. base.PreCommitCurrentPage runs last, after the buffered text has
                    // reached the real writers.
                    if (!string.IsNullOrEmpty(preprosessedResourceDictionaryXml))
                    {
                        this.currentResourceDictionaryXmlWriter.Commit(preprosessedResourceDictionaryXml);
                    }
                    if (!string.IsNullOrEmpty(preprocessedFixedPageXml))
                    {
                        this.currentPageXmlWriter.Commit(preprocessedFixedPageXml);
                    }
                }

                base.PreCommitCurrentPage();
            }

            public override void ReleaseXmlWriterForFixedPage()
            {
                // The count is decremented only while a writer is held, so extra releases cannot
                // push it below zero; the base release is called on every call regardless.
                if (this.currentFixedPageXmlWriter != null && this.currentFixedPageWriterRef > 0)
                {
                    this.currentFixedPageWriterRef--;
                    if (this.currentFixedPageWriterRef == 0)
                    {
                        this.currentFixedPageXmlWriter = null;
                        this.currentPageXmlWriter?.Close(); this.currentPageXmlWriter = null;
                        this.currentResourceDictionaryXmlWriter?.Close(); this.currentResourceDictionaryXmlWriter = null;
                    }
                }

                base.ReleaseXmlWriterForFixedPage();
            }

            /// <summary>
            /// Returns null when the dictionary text is null or empty; in that case outXml is that
            /// same input.
            /// </summary>
            private static Dictionary<string, XElement> GetResources(string xml, Func<XElement, bool> predicate, out string outXml)
            {
                outXml = xml;
                if (string.IsNullOrEmpty(xml))
                {
                    return null;
                }

                // The buffered text is wrapped in a ResourceDictionary element that declares the
                // default and x namespaces, so the fragment parses as one document.
                string prefix = $"<{ResourceDictionaryName.LocalName} xmlns=\"{defaultNamespace}\" xmlns:x=\"{xNamespace}\">", suffix = "</" + ResourceDictionaryName.LocalName + ">";
                xml = prefix + xml + suffix;
                XDocument xdoc = XDocument.Parse(xml, LoadOptions.None);
                XElement element = xdoc.Element(ResourceDictionaryName);

                // Each matching element is keyed by its x:Key, which is removed from the element;
                // a duplicate key makes ToDictionary throw.
                Dictionary<string, XElement> resources = element.Elements()
                    .Where(predicate)
                    .ToDictionary(e =>
                                  {
                                      XAttribute a = e.Attribute(xKeyName);
                                      a.Remove();
                                      return a.Value;
                                  }, StringComparer.Ordinal);

                // Matched elements are taken out of the dictionary. An ImageBrush b0 next to a
                // SolidColorBrush leaves only the SolidColorBrush in outXml.
                foreach (var element2 in resources.Values)
                {
                    element2.Remove();
                }

                // With no matches, outXml stays the input unchanged. With matches but nothing
                // left, it is null.
                if (resources.Count > 0)
                {
                    if (element.HasElements)
                    {
                        outXml = xdoc.ToString(SaveOptions.DisableFormatting);
                        // The wrapper is cut off again using the lengths of prefix and suffix.
                        outXml = outXml.Substring(prefix.Length, outXml.Length - prefix.Length - suffix.Length);
                    }
                    else
                    {
                        outXml = null;
                    }
                }

                return resources;
            }

            private static string ReplaceResources(string xml, Dictionary<string, XElement> resources)
            {
                string outXml = xml;
                // Null or empty page text gives null, and a missing or empty resource set returns
                // the text unchanged.
                if (string.IsNullOrEmpty(xml))
                {
                    return null;
                }
                if (resources == null || resources.Count == 0)
                {
                    return outXml;
                }

                string prefix = $"<{FixedPageName.LocalName} xmlns=\"{defaultNamespace}\" xmlns:x=\"{xNamespace}\">", suffix = "</" + FixedPageName.LocalName + ">";
                xml = prefix + xml + suffix;
                XDocument xdoc = XDocument.Parse(xml, LoadOptions.None);
                XElement element = xdoc.Element(FixedPageName);

                // Descendants excludes the wrapper itself. An attribute value such as
                // {StaticResource b0} yields the key b0, and only keys present in resources are
                // kept. ToList gathers the matches before the loop below changes the tree.
                var resourceEntries = element.Descendants()
                                             .SelectMany(e => e.Attributes())
                                             .Where(a => a.Value.StartsWith(StaticResourcePrefix, StringComparison.Ordinal) && a.Value.EndsWith(StaticResourceSuffix, StringComparison.Ordinal))
                                             .Select(a =>
                                                     {
                                                         XElement value;
                                                         return new KeyValuePair<XAttribute, XElement>(a, resources.TryGetValue(a.Value.Substring(StaticResourcePrefix.Length, a.Value.Length - StaticResourcePrefix.Length - StaticResourceSuffix.Length), out value) ? value : null);
                                                     })
                                             .Where(entry => entry.Value != null)
                                             .ToList();
                foreach (var entry in resourceEntries)
                {
                    XAttribute propertyAttribute = entry.Key;
                    XElement resourceValue = entry.Value;

                    XElement owner = propertyAttribute.Parent;
                    // The attribute becomes a property element named owner.attribute in the
                    // owner's namespace. For example, Fill="{StaticResource b0}" on Path becomes a
                    // Path.Fill child holding the brush. When the same key is used again, the
                    // brush already has a parent, so LINQ to XML adds a copy instead.
                    owner.Add(new XElement(owner.Name.Namespace + (owner.Name.LocalName + "." + propertyAttribute.Name.LocalName), entry.Value));
                    propertyAttribute.Remove();
                }

                // With no replacements the original text is returned; otherwise the page is
                // reserialized and unwrapped the same way as the dictionary.
                if (resourceEntries.Count > 0)
                {
                    if (element.HasElements)
                    {
                        outXml = xdoc.ToString(SaveOptions.DisableFormatting);

                        outXml = outXml.Substring(prefix.Length, outXml.Length - prefix.Length - suffix.Length);
                    }
                    else
                    {
                        outXml = null;
                    }
                }

                return outXml;
            }
        }

        /// <summary>
        /// Buffers everything written through it as a string instead of passing it on. Commit then
        /// hands finished text to originalWriter as raw XML.
        /// </summary>
        private sealed class StringXmlWriter : TransformXmlWriter
        {
            private readonly XmlWriter originalWriter;
            private readonly StringWriter output;

            private static XmlTextWriter CreateBaseWriter(XmlTextWriter originalWriter, out StringWriter output)
            {
                // The output goes into an invariant-culture StringWriter. When an XmlTextWriter is
                // given, its formatting, indentation, namespace and quote settings are copied, so
                // the buffered text matches what that writer would produce.
                output = new StringWriter(CultureInfo.InvariantCulture);
                var textWriter = new XmlTextWriter(output);
                if (originalWriter != null)
                {
                    textWriter.Formatting = originalWriter.Formatting;
                    textWriter.Indentation = originalWriter.Indentation;
                    textWriter.IndentChar = originalWriter.IndentChar;
                    textWriter.Namespaces = originalWriter.Namespaces;
                    textWriter.QuoteChar = originalWriter.QuoteChar;
                }
                return textWriter;
            }

            public void Commit(string output)
            {
                this.originalWriter.WriteRaw(output);
            }

            public override string ToString()
            {
                // Flushing first ensures that text still held inside the XML writer is in output
                // before it is read.
                Flush();
                return this.output.ToString();
            }
        }
    }
}
