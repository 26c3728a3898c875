/*
 * Turns paginated documents into XPS, either into an in-memory XpsDocument registered in
 * PackageStore or into a package opened on a stream the caller supplies. Serialization goes
 * through a custom packaging policy that hands XpsSerializationManager string-buffering XmlWriters
 * for each page and its resource dictionary. Just before a page is committed, the policy parses
 * both buffers, moves ImageBrush resources out of the dictionary and onto the elements that
 * reference them, then writes the edited text to the real writers. Writers are acquired and
 * released per fixed page, and the policy's buffered state lives only between the first acquire
 * and the matching last release.
 */
using RalsaLin.Xml;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.IO.Packaging;
using System.Linq;
using System.Windows.Documents;
using System.Windows.Xps.Packaging;
using System.Windows.Xps.Serialization;
using System.Xml;
using System.Xml.Linq;
using XName = System.Xml.Linq.XName;
using XAttribute = System.Xml.Linq.XAttribute;
namespace RalsaLin.Pagination
{
    internal sealed partial class WpfXpsDocumentWriter : WpfWriter
    {
        public WpfXpsDocumentWriter(object rendererContext) : base(rendererContext)
        { }

        /// <summary>
        /// The writer gets a null package, so its Dispose closes nothing and the returned document
        /// stays open. The caller owns it and must dispose it to drop its PackageStore
        /// registration.
        /// </summary>
        public XpsDocument Convert(IDocumentPaginator documentPaginator)
        {
            var xpsDocument = new MemoryStreamXpsDocument("XpsDocument");
            using (var xpsDocumentPaginatorWriter = new XpsDocumentPaginatorWriter(null, xpsDocument))
            {
                var xwriter = new DocumentPaginator(documentPaginator, rendererContext, "XpsDocument");
                xpsDocumentPaginatorWriter.Write(xwriter);
                return xpsDocument;
            }
        }

        protected override IDocumentPaginator CreateDocumentPaginator(IDocumentPaginator sourceDocumentPaginator)
        {
            return new DocumentPaginator(sourceDocumentPaginator, rendererContext, "XpsDocument");
        }

        protected override DocumentPaginatorWriter CreateDocumentPaginatorWriter(string path, Stream stream)
        {
            // The writer created here owns this package: its Dispose closes the XpsDocument first
            // and then the package.
            var package = Package.Open(stream, FileMode.OpenOrCreate);
            return new XpsDocumentPaginatorWriter(package, null);
        }

        private sealed class XpsDocumentPaginatorWriter : DocumentPaginatorWriter
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly Package package;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly XpsDocument xpsDocument;

            /// <summary>
            /// Only one source is kept. A package means this writer builds and later closes its own
            /// XpsDocument. A null package means the given document is used as is and left open.
            /// </summary>
            internal XpsDocumentPaginatorWriter(Package package, XpsDocument xpsDocument)
            {
                if (package != null)
                {
                    this.package = package;
                    this.xpsDocument = new XpsDocument(this.package);
                }
                else
                    this.xpsDocument = xpsDocument;
            }

            /// <summary>
            /// The inner using ends first, so the serialization manager is disposed before the
            /// policy whose writers it used. Passing false selects non-batch serialization of the
            /// whole paginator.
            /// </summary>
            public override void Write(IDocumentPaginator documentPaginator)
            {
                using (var policy = new FixDec2022PatchXpsPackagingPolicy(xpsDocument))
                using (var xpsSerializationManager = new XpsSerializationManager(policy, false))
                    xpsSerializationManager.SaveAsXaml(documentPaginator);
            }

            /// <summary>
            /// Several candidate names are passed for some properties, such as Status or
            /// ContentStatus, so sources that use different metadata names can fill the same
            /// package property. Each assignment overwrites whatever the core properties held
            /// before.
            /// </summary>
            public override void WriteMetadata(IDocumentPaginatorProperties metadata)
            {
                var dp = xpsDocument.CoreDocumentProperties;
                dp.Category = metadata.GetStringProperty("Category");
                dp.ContentStatus = metadata.GetStringProperty("Status", "ContentStatus");
                dp.ContentType = metadata.GetStringProperty("ContentType");
                dp.Created = metadata.GetDateTimeProperty("DateContentCreated", "Created", "CreationDate");
                dp.Creator = metadata.GetStringProperty("Creator");
                dp.Description = metadata.GetStringProperty("Description");
                dp.Identifier = metadata.GetStringProperty("Identifier");
                dp.Keywords = metadata.GetStringProperty("Keywords");
                dp.Language = metadata.GetStringProperty("Language");
                dp.LastModifiedBy = metadata.GetStringProperty("LastSavedBy", "LastModifiedBy");
                dp.LastPrinted = metadata.GetDateTimeProperty("DateLastPrinted", "LastPrinted");
                dp.Modified = metadata.GetDateTimeProperty("DateLastSaved", "Modified", "ModificationDate");
                dp.Revision = metadata.GetStringProperty("Revision");
                dp.Subject = metadata.GetStringProperty("Subject");
                dp.Title = metadata.GetStringProperty("Title");
                dp.Version = metadata.GetStringProperty("Version");
            }

            /// <summary>
            /// Closing happens only when the package was opened here. The document is closed before
            /// the package it sits on.
            /// </summary>
            public override void Dispose()
            {
                if (package != null)
                {
                    xpsDocument.Close();
                    package.Close();
                }
            }
        }

        /// <summary>
        /// An XpsDocument whose package lives in a MemoryStream and is registered in PackageStore
        /// under a synthetic URI, and the same URI is handed to the base constructor.
        /// </summary>
        private sealed class MemoryStreamXpsDocument : XpsDocument
        {
            private readonly bool ownsStream;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly Uri uri;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly Package package;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private bool isDisposed;

            public MemoryStreamXpsDocument(string name, MemoryStream stream = null) : this(new Uri(string.Concat("memorystream://", name, Guid.NewGuid().ToString("N", CultureInfo.InvariantCulture), ".xps")), stream)
            { }

            /// <summary>
            /// The package is created and registered before the base constructor runs. ownsStream
            /// is true only when no stream was passed.
            /// </summary>
            private MemoryStreamXpsDocument(Uri uri, MemoryStream stream) : this(uri, CreatePackage(uri, stream))
            {
                ownsStream = (stream == null);
            }

            private MemoryStreamXpsDocument(Uri uri, Package package) : base(package, CompressionOption.NotCompressed, uri.AbsoluteUri)
            {
                this.uri = uri;
                this.package = package;
            }

            private static Package CreatePackage(Uri uri, MemoryStream stream)
            {
                // With no stream, a fresh read-write MemoryStream is used. A caller's stream is
                // opened read-only with FileMode.Open, so it must already hold a package.
                Package output = (stream == null) ? Package.Open(new MemoryStream(), FileMode.OpenOrCreate) : Package.Open(stream, FileMode.Open, FileAccess.Read);
                PackageStore.AddPackage(uri, output);
                return output;
            }

            /// <summary>
            /// isDisposed makes repeated calls harmless. The store entry is removed only for
            /// self-created streams. The package is closed only on the disposing path, because on
            /// the finalizer path it may already have been finalized.
            /// </summary>
            protected override void Dispose(bool disposing)
            {
                if (!isDisposed)
                {
                    isDisposed = true;
                    base.Dispose(disposing);
                    if (ownsStream)
                    {
                        PackageStore.RemovePackage(uri);
                        if (disposing) package.Close();
                    }
                }
            }

            /// <summary>
            /// If the document is never disposed, this still removes its PackageStore entry.
            /// </summary>
            ~MemoryStreamXpsDocument()
            {
                Dispose(false);
            }
        }

        // Takes the ImageBrush resources out of the page's resource dictionary and writes each one
        // as a property element on the element that references it through {StaticResource ...}.
        private sealed class FixDec2022PatchXpsPackagingPolicy : XpsPackagingPolicy
        {
            private static readonly XNamespace defaultNamespace = "http://schemas.microsoft.com/xps/2005/06";
            /// <summary>
            /// The namespace bound to the x prefix in the synthetic roots below, which carries the
            /// x:Key attribute of dictionary entries.
            /// </summary>
            private static readonly XNamespace xNamespace = "http://schemas.microsoft.com/xps/2005/06/resourcedictionary-key";
            private static readonly XName FixedPageName = defaultNamespace + "FixedPage";
            private static readonly XName ResourceDictionaryName = defaultNamespace + "ResourceDictionary";
            private static readonly XName ImageBrushName = defaultNamespace + "ImageBrush";
            private static readonly XName xKeyName = xNamespace + "Key";

            /// <summary>
            /// A nesting count of fixed-page writer acquisitions. The writer from the first acquire
            /// is handed out for all nested ones, and per-page buffers are dropped when the count
            /// returns to zero.
            /// </summary>
            private int currentFixedPageWriterRef;
            private XmlWriter currentFixedPageXmlWriter;
            private StringXmlWriter currentResourceDictionaryXmlWriter;
            private StringXmlWriter currentPageXmlWriter;

            public FixDec2022PatchXpsPackagingPolicy(XpsDocument xpsDocument) : base(xpsDocument)
            {
            }

            public override XmlWriter AcquireXmlWriterForFixedPage()
            {
                // The base is still called on every acquire, which keeps its bookkeeping paired
                // with the base release calls in ReleaseXmlWriterForFixedPage.
                var xmlWriter = base.AcquireXmlWriterForFixedPage();
                if (currentFixedPageWriterRef == 0)
                    currentFixedPageXmlWriter = xmlWriter;
                currentFixedPageWriterRef++;
                return currentFixedPageXmlWriter;
            }

            public override XmlWriter AcquireXmlWriterForResourceDictionary()
            {
                var xmlWriter = base.AcquireXmlWriterForResourceDictionary();
                // Only the first base writer for the page gets wrapped. Later calls return the
                // same buffer, so all dictionary text for one page collects in one string and is
                // committed to that first writer.
                if (currentResourceDictionaryXmlWriter == null)
                    currentResourceDictionaryXmlWriter = new StringXmlWriter(xmlWriter);
                return currentResourceDictionaryXmlWriter;
            }

            public override XmlWriter AcquireXmlWriterForPage()
            {
                var xmlWriter = base.AcquireXmlWriterForPage();
                if (currentPageXmlWriter == null)
                    currentPageXmlWriter = new StringXmlWriter(xmlWriter);
                return currentPageXmlWriter;
            }

            public override void PreCommitCurrentPage()
            {
                if (currentPageXmlWriter != null)
                {
                    // The dictionary must be taken apart first, because ReplaceResources needs the
                    // brushes it extracts. A null dictionary buffer makes GetResources return
                    // null, and the page is then passed through unchanged.
                    var resources = GetResources(
                        currentResourceDictionaryXmlWriter?.ToString(),
                        e => e.Name == ImageBrushName,
                        out string outXml);
                    var pageXml = currentPageXmlWriter.ToString();
                    pageXml = ReplaceResources(pageXml, resources);
                    // A non-empty outXml can only come from an existing dictionary buffer. If
                    // every entry was an ImageBrush, outXml is null and nothing is written to the
                    // dictionary writer.
                    if (!string.IsNullOrEmpty(outXml))
                        currentResourceDictionaryXmlWriter.Commit(outXml);
                    if (!string.IsNullOrEmpty(pageXml))
                        currentPageXmlWriter.Commit(pageXml);
                }
                // The edited text is committed before the base commits the page, so the real
                // writers already hold it.
                base.PreCommitCurrentPage();
            }

            public override void ReleaseXmlWriterForFixedPage()
            {
                // The guard keeps an unmatched release from driving the count below zero.
                if (currentFixedPageXmlWriter != null && currentFixedPageWriterRef > 0)
                {
                    currentFixedPageWriterRef--;
                    if (currentFixedPageWriterRef == 0)
                    {
                        currentFixedPageXmlWriter = null;
                        // Clearing state here gives the next page fresh buffers on its first
                        // acquire.
                        currentPageXmlWriter?.Close();
                        currentPageXmlWriter = null;
                        currentResourceDictionaryXmlWriter?.Close();
                        currentResourceDictionaryXmlWriter = null;
                    }
                }
                base.ReleaseXmlWriterForFixedPage();
            }

            private static Dictionary<string, XElement> GetResources(string xml, Func<XElement, bool> predicate, out string outXml)
            {
                outXml = xml;
                if (string.IsNullOrEmpty(xml))
                    return null;
                // The fragment has no root of its own, so it is wrapped in a ResourceDictionary
                // element that declares the default and x namespaces so it can be parsed. The
                // wrapper is later cut off by length, so the serialized start tag must match this
                // header string exactly.
                var header = string.Format(CultureInfo.InvariantCulture, "<{0} xmlns=\"{1}\" xmlns:x=\"{2}\">", ResourceDictionaryName.LocalName, defaultNamespace, xNamespace);
                var footer = "</" + ResourceDictionaryName.LocalName + ">";
                xml = header + xml + footer;

                var doc = XDocument.Parse(xml, LoadOptions.None);
                var resourceDictionaryNode = doc.Element(ResourceDictionaryName);
                var resources = resourceDictionaryNode.Elements()
                    .Where(predicate)
                    .ToDictionary(e =>
                    {
                        var keyAttribute = e.Attribute(xKeyName);
                        // The key is stripped so an inlined brush carries no x:Key. The value
                        // stays readable after removal.
                        keyAttribute.Remove();
                        return keyAttribute.Value;
                    }, StringComparer.Ordinal);
                // Removal waits until ToDictionary has built the list of matches, so Elements() is
                // not changed while it is being enumerated.
                foreach (var entry in resources)
                {
                    entry.Value.Remove();
                }

                // When nothing matched, outXml stays the original input and an empty dictionary is
                // returned.
                if (resources.Count > 0)
                {
                    if (resourceDictionaryNode.HasElements)
                    {
                        outXml = doc.ToString(SaveOptions.DisableFormatting);
                        outXml = outXml.Substring(header.Length, outXml.Length - header.Length - footer.Length);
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
                var outXml = xml;
                if (string.IsNullOrEmpty(xml))
                    return null;
                if (resources == null || resources.Count == 0)
                    return outXml;
                var header = string.Format(CultureInfo.InvariantCulture, "<{0} xmlns=\"{1}\" xmlns:x=\"{2}\">", FixedPageName.LocalName, defaultNamespace, xNamespace);
                var footer = "</" + FixedPageName.LocalName + ">";
                xml = header + xml + footer;

                var doc = XDocument.Parse(xml, LoadOptions.None);
                var root = doc.Element(FixedPageName);
                // ToList gathers all matches before any attribute is moved, so the Descendants
                // traversal never sees a changing tree. Attributes whose key is not in the
                // dictionary are dropped from the list.
                var matchingAttributes = root.Descendants()
                    .SelectMany(e => e.Attributes())
                    .Where(a => a.Value.StartsWith("{StaticResource ", StringComparison.Ordinal) && a.Value.EndsWith("}", StringComparison.Ordinal))
                    .Select(a => new KeyValuePair<XAttribute, XElement>(a, resources.TryGetValue(
                                    a.Value.Substring("{StaticResource ".Length, a.Value.Length - "{StaticResource ".Length - "}".Length),
                                    out XElement e) ? e : null))
                    .Where(entry => entry.Value != null)
                    .ToList();

                foreach (var entry in matchingAttributes)
                {
                    var attribute = entry.Key;
                    var container = attribute.Parent;
                    // Example: Fill="{StaticResource b0}" on a Path becomes a child Path.Fill
                    // element holding the brush. The first use attaches the parentless brush.
                    // Later uses of the same key find it already parented, and LINQ to XML then
                    // adds a copy.
                    container.Add(new XElement(container.Name.Namespace + container.Name.LocalName + "." + attribute.Name.LocalName, entry.Value));
                    attribute.Remove();
                }

                // If nothing was replaced, the input text is returned unchanged without
                // re-serializing.
                if (matchingAttributes.Count > 0)
                {
                    if (root.HasElements)
                    {
                        outXml = doc.ToString(SaveOptions.DisableFormatting);
                        outXml = outXml.Substring(header.Length, outXml.Length - header.Length - footer.Length);
                    }
                    else
                    {
                        outXml = null;
                    }
                }
                return outXml;
            }
        }

        private sealed partial class StringXmlWriter : RalsaLin.Xml.TransformXmlWriter
        {
            /// <summary>
            /// The writer that receives the buffered text, but only when Commit is called. Anything
            /// never committed does not reach it.
            /// </summary>
            private readonly XmlWriter originalWriter;
            private readonly StringWriter output;

            /// <summary>
            /// Gathers what is written in a string, to be handed to <paramref name="originalWriter"/>
            /// by <see cref="Commit"/>.
            /// </summary>
            public StringXmlWriter(XmlWriter originalWriter)
                : base(CreateBaseWriter(originalWriter as XmlTextWriter, out StringWriter output))
            {
                this.originalWriter = originalWriter;
                this.output = output;
            }

            private static XmlTextWriter CreateBaseWriter(XmlTextWriter originalWriter, out StringWriter output)
            {
                output = new StringWriter(CultureInfo.InvariantCulture);
                var writer = new XmlTextWriter(output);
                if (originalWriter != null)
                {
                    // These settings are copied only when the original is an XmlTextWriter, so the
                    // buffered text is formatted like direct output would be. Any other writer
                    // leaves the defaults.
                    writer.Formatting = originalWriter.Formatting;
                    writer.Indentation = originalWriter.Indentation;
                    writer.IndentChar = originalWriter.IndentChar;
                    writer.Namespaces = originalWriter.Namespaces;
                    writer.QuoteChar = originalWriter.QuoteChar;
                }
                return writer;
            }

            public void Commit(string output)
            {
                // The text is written raw without escaping, so it must already be well-formed
                // markup for the original writer's position.
                originalWriter.WriteRaw(output);
            }

            public override string ToString()
            {
                // Flushing first pushes pending writer output into the StringWriter before it is
                // read.
                Flush();
                return output.ToString();
            }
        }
    }
}
