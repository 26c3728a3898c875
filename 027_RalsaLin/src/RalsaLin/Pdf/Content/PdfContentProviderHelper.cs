/*
 * Extension methods that manage a content provider's Contents entry and its resources, where
 * Contents may be null, a single stream or an array of streams. Reading passes every content
 * stream, in order, to a PdfContentReader that feeds a basic context, optionally wrapped in a
 * validating layer and a from-basic layer for higher-level targets. Writing hands a
 * PdfContentWriter a MemoryStream buffer, wrapped in a to-basic layer that carries the provider's
 * resources. A self-contained provider always keeps its one stream and has it rewritten in place.
 * Any other provider has its Contents dropped, replaced or extended through AddContent, and
 * CopyDataToContent is the shared step that fills a stream and attaches it.
 */
using RalsaLin.Binary;
using RalsaLin.IO;
using RalsaLin.Pdf.Content.IO;
using RalsaLin.Pdf.Filters;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Text;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Text;
using ThisLib = RalsaLin.Pdf.Content;

namespace RalsaLin.Pdf.Content
{
    internal static class PdfContentProviderHelper
    {
        /// <summary>
        /// Item descriptor for viewing a Contents array as a typed collection in which each item is
        /// a required stream; it is hidden from the debugger.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly static PdfArrayItemInfo ContentsItemInfo = new PdfArrayItemInfo(PdfValueTypes.Stream, 86, PdfValueOptions.Required, null);
        /// <summary>
        /// Null Contents, or a type other than array or stream, counts as empty. An array is empty
        /// only when every stream in it is empty, so an empty array also returns true, while the
        /// first non-empty stream returns false at once.
        /// </summary>
        public static bool IsContentEmpty(this IPdfContentProvider contentProvider)
        {
            switch (contentProvider.Contents?.ObjectType)
            {
                case PdfBasicObjectType.Array:
                    foreach (PdfStream stream in GetStreamCollection((PdfArray)contentProvider.Contents))
                    {
                        if (!stream.IsEmpty)
                        {
                            return false;
                        }
                    }
                    return true;
                case PdfBasicObjectType.Stream:
                    return ((PdfStream)contentProvider.Contents).IsEmpty;
            }
            return true;
        }

        /// <summary>
        /// A self-contained provider keeps its stream object but has it truncated, while any other
        /// provider loses its Contents entry. Resources are set to null in both cases.
        /// </summary>
        public static void ClearContent(this IPdfContentProvider contentProvider)
        {
            if (contentProvider.IsSelfContained)
            {
                contentProvider.ResetSelfContainedContent();
            }
            else
            {
                contentProvider.ResetNotSelfContainedContent();
            }
            contentProvider.SetResources(null);
        }

        /// <summary>
        /// Copies another provider's content and resources into this one. Within one document,
        /// Contents and resources are shared by reference; across documents they are cloned into
        /// this provider's document, and both providers must have a document or
        /// InvalidOperationException is thrown. A self-contained target instead receives a byte
        /// copy of the other content's decoded data.
        /// </summary>
        public static void SetContent(this IPdfContentProvider contentProvider, IPdfContentProvider otherContent)
        {
            // Copying a provider onto itself leaves it unchanged.
            if (ReferenceEquals(otherContent, contentProvider))
                return;

            PdfContentResources otherResources;
            var documentOfObject = contentProvider.Document;
            var documentOfOtherObject = otherContent.Document;
            if (ReferenceEquals(documentOfOtherObject, documentOfObject))
            {
                if (!contentProvider.IsSelfContained)
                {
                    contentProvider.Contents = otherContent.Contents;
                }
                otherResources = otherContent.Resources;
            }
            else
            {
                if (documentOfObject is null)
                {
                    throw new InvalidOperationException(Messages.NoAssociatedPdfDocument("this content"));
                }
                if (documentOfOtherObject is null)
                {
                    throw new InvalidOperationException(Messages.NoAssociatedPdfDocument("other content"));
                }
                // One clone context is used for both Contents and Resources, so objects they have
                // in common are brought over through the same context.
                PdfCloneContext cloneContext = documentOfObject.BeginClone(documentOfOtherObject);
                if (!contentProvider.IsSelfContained)
                {
                    contentProvider.Contents = otherContent.Contents is null ? null : cloneContext.GetOrClone(otherContent.Contents);
                }
                // The resources dictionary is cloned through its Source object and then viewed
                // again as a PdfContentResources attached to the clone.
                otherResources = otherContent.Resources is null ? null : cloneContext.GetOrClone(otherContent.Resources.Source).GetOrCreateAttachedObject<PdfContentResources>();
            }
            // GetContentStream joins all of the other provider's streams into one buffer, and that
            // buffer is left positioned at its end. CopyDataToContent rewinds it before copying
            // and compresses it when it is longer than 256 bytes.
            if (contentProvider.IsSelfContained)
            {
                using (var dataStream = otherContent.GetContentStream())
                {
                    contentProvider.CopyDataToContent(dataStream, (PdfStream)contentProvider.Contents, 256);
                }
            }
            // When the resources are already the same instance, they are not set again.
            if (ReferenceEquals(contentProvider.Resources, otherResources))
                return;

            // Null resources from the other provider are replaced with a new empty set instead of
            // being left null.
            contentProvider.SetResources(otherResources ?? PdfContentResources.Create());
        }

        #region Writing

        /// <summary>
        /// Picks the buffer that an appending writer starts from. When the content can be broken
        /// and has fewer than 5 parts, the buffer is empty and existing streams are left in place;
        /// with 3 streams, for example, Contents is untouched. With 5 or more parts, existing data
        /// is merged into the buffer and Contents is dropped. When breaking is not allowed, the
        /// buffer holds the existing data, but Contents is not reset here.
        /// </summary>
        private static IPdfBasicContentContext AppendBasicContentWriter(this IPdfContentProvider contentProvider)
        {
            MemoryStream dataStream;
            if (contentProvider.CanBreak)
            {
                if (contentProvider.GetContentCount() < 5)
                {
                    dataStream = new MemoryStream();
                }
                else
                {
                    dataStream = contentProvider.GetContentStream();
                    contentProvider.ResetNotSelfContainedContent();
                }
            }
            else
            {
                dataStream = contentProvider.GetContentStream();
            }
            return new ThisLib.IO.PdfContentWriter(
                contentProvider,
                dataStream,
                new PdfContentWriterSettings());
        }

        /// <summary>
        /// The to-basic layer receives the provider's current resources along with the basic
        /// writer.
        /// </summary>
        public static IPdfContentContext AppendContentWriter(this IPdfContentProvider contentProvider) => new PdfToBasicContentContext(
            contentProvider.AppendBasicContentWriter(),
            contentProvider.Resources);

        #endregion

        #region Reading

        /// <summary>
        /// Reads with default settings and without a validating layer.
        /// </summary>
        internal static void ReadBasicContent(this IPdfContentProvider contentProvider, IPdfBasicContentContext targetBasicContext)
        {
            contentProvider.ReadBasicContent(
                targetBasicContext,
                new PdfContentReaderSettings());
        }
        /// <summary>
        /// The reader pulls each content stream from the enumerator in order and pushes the
        /// operations it parses into the target. It is disposed once Read returns or throws.
        /// </summary>
        private static void ReadBasicContent(
            this IPdfContentProvider contentProvider,
            IPdfBasicContentContext targetBasicContext,
            PdfContentReaderSettings settings)
        {
            using (var reader = new ThisLib.IO.PdfContentReader(
                contentProvider.GetContentEnumerator(),
                targetBasicContext,
                settings))
            {
                reader.Read();
            }
        }

        internal static void ReadBasicContent(
            this IPdfContentProvider contentProvider,
            IPdfBasicContentContext targetBasicContext,
            PdfInvalidContentOperationAction invalidOperationAction)
        {
            contentProvider.ReadBasicContent(
                targetBasicContext,
                new PdfContentReaderSettings(),
                invalidOperationAction);
        }
        /// <summary>
        /// Puts a validating context at page-description level between the reader and the target.
        /// It checks operations against the provider's resources, and invalidOperationAction
        /// decides how faults are handled.
        /// </summary>
        private static void ReadBasicContent(
            this IPdfContentProvider contentProvider,
            IPdfBasicContentContext targetBasicContext,
            PdfContentReaderSettings settings,
            PdfInvalidContentOperationAction invalidOperationAction)
        {
            using (var validatingContext = new PdfBasicValidatingContentContext(
                targetBasicContext,
                contentProvider.Resources,
                invalidOperationAction: invalidOperationAction,
                state: PdfContentContextState.PageDescriptionLevel))
            {
                contentProvider.ReadBasicContent(validatingContext, settings);
            }
        }

        internal static void ReadContent(
            this IPdfContentProvider contentProvider,
            IPdfContentContext targetContext,
            PdfInvalidContentOperationAction? invalidOperationAction = null)
        {
            contentProvider.ReadContent(
                targetContext,
                new PdfContentReaderSettings(),
                invalidOperationAction);
        }

        /// <summary>
        /// The from-basic layer turns basic operations into calls on targetContext. Unless
        /// fromBasicInvalidOperationAction is given, that layer throws on invalid operations under
        /// strict settings and ignores them (None) under non-strict ones. The extra validating
        /// layer is added only when invalidOperationAction has a value.
        /// </summary>
        public static void ReadContent(
            this IPdfContentProvider contentProvider,
            IPdfContentContext targetContext,
            PdfContentReaderSettings settings,
            PdfInvalidContentOperationAction? invalidOperationAction = null,
            PdfInvalidContentOperationAction? fromBasicInvalidOperationAction = null)
        {
            using (var targetBasicContext = new PdfFromBasicContentContext(
                targetContext,
                contentProvider.Resources,
                invalidOperationAction: fromBasicInvalidOperationAction ?? (settings.isNotStrict ? PdfInvalidContentOperationAction.None : PdfInvalidContentOperationAction.Throw)))
            {
                if (invalidOperationAction is null)
                {
                    contentProvider.ReadBasicContent(targetBasicContext, settings);
                }
                else
                {
                    contentProvider.ReadBasicContent(
                        targetBasicContext,
                        settings,
                        invalidOperationAction.GetValueOrDefault());
                }
            }
        }

        #endregion

        #region Content operations

        /// <summary>
        /// Replaces the whole content: non-self-contained Contents is dropped, resources are reset,
        /// and writing starts into a new empty buffer. Self-contained content is not reset here.
        /// </summary>
        internal static IPdfBasicContentContext OpenBasicContentWriter(this IPdfContentProvider contentProvider)
        {
            contentProvider.ResetNotSelfContainedContent();
            contentProvider.ResetResources();
            return new ThisLib.IO.PdfContentWriter(
                contentProvider,
                new MemoryStream(),
                new PdfContentWriterSettings());
        }
        /// <summary>
        /// C# evaluates arguments left to right, so OpenBasicContentWriter resets the resources
        /// before contentProvider.Resources is read. The validator therefore checks against the
        /// fresh resource set.
        /// </summary>
        internal static IPdfBasicContentContext OpenBasicContentWriter(this IPdfContentProvider contentProvider, PdfInvalidContentOperationAction invalidOperationAction) => new PdfBasicValidatingContentContext(
            contentProvider.OpenBasicContentWriter(),
            contentProvider.Resources,
            invalidOperationAction: invalidOperationAction,
            state: PdfContentContextState.PageDescriptionLevel);

        /// <summary>
        /// As in the overload above, the writer is opened, and the resources reset, before
        /// Resources is read for the to-basic layer.
        /// </summary>
        public static IPdfContentContext OpenContentWriter(
            this IPdfContentProvider contentProvider,
            PdfInvalidContentOperationAction? invalidOperationAction = null) => new PdfToBasicContentContext(
            invalidOperationAction is null ? contentProvider.OpenBasicContentWriter() : contentProvider.OpenBasicContentWriter(invalidOperationAction.GetValueOrDefault()),
            contentProvider.Resources);

        #endregion

        #region Format elements

        /// <summary>
        /// With no Contents, targetElements is left unchanged. Otherwise a PdfFromContentContext
        /// builds elements from the parsed operations, and stringBuffer goes to the reader
        /// settings.
        /// </summary>
        public static void ReadContentElements(this IPdfContentProvider contentProvider, PdfContentElementCollection targetElements, ByteArrayRefBuilder/*?*/ stringBuffer, PdfContentFormatData initialFormatData = null)
        {
            if (contentProvider.Contents is null)
                return;

            var document = contentProvider.Document;
            using (var elementWriter = new PdfFromContentContext(document, initialFormatData, targetElements, targetElements.parent.content))
            {
                contentProvider.ReadContent(
                    elementWriter,
                    new PdfContentReaderSettings(stringBuffer));
            }
            // This is reached only after a successful read; an exception propagates past it.
            document.formatCache.ClearIfNeeded();
        }

        /// <summary>
        /// Replaces all existing content with the serialized elements, because OpenContentWriter
        /// resets Contents and resources first.
        /// </summary>
        public static void WriteContentElements(this IPdfContentProvider contentProvider, PdfContentElementCollection elements)
        {
            var document = contentProvider.Document;
            using (var targetContext = contentProvider.OpenContentWriter())
            {
                new PdfToContentContext(document, elements, targetContext, true).WriteElements(elements);
            }
            document.formatCache.ClearIfNeeded();
        }

        #endregion

        /// <summary>
        /// Appends a stream and grows Contents by shape: null becomes the stream itself, and a
        /// single stream S1 becomes a new array [S1, value]. An existing array gets the stream
        /// added at its end.
        /// </summary>
        internal static void AddContent(this IPdfContentProvider contentProvider, PdfStream value)
        {
            var currentContents = contentProvider.Contents;
            switch (currentContents?.ObjectType)
            {
                case PdfBasicObjectType.Array:
                    var contentArray = (PdfArray)currentContents;
                    // An array held as the value of an indirect object is cloned and set as
                    // Contents first. The append then goes into the copy, and the indirect array
                    // is left unchanged.
                    if (contentArray.IsValueOfIndirect)
                    {
                        contentArray = contentArray.Clone(true);
                        contentProvider.Contents = contentArray;
                    }
                    contentArray.GetStreamCollection().Add(value);
                    break;
                case PdfBasicObjectType.Stream:
                    var contentStream = (PdfStream)currentContents;
                    contentArray = PdfArray.Create();
                    contentProvider.Contents = contentArray;
                    PdfCollection<PdfStream> streamCollection = contentArray.GetStreamCollection();
                    streamCollection.Add(contentStream);
                    streamCollection.Add(value);
                    break;
                default: // null
                    contentProvider.Contents = value;
                    break;
            }
        }

        /// <summary>
        /// Reuses a collection already attached to the array when there is one; otherwise it builds
        /// a wrapper that presents the array's items as PdfStream.
        /// </summary>
        private static PdfCollection<PdfStream> GetStreamCollection(this PdfArray array) => array.AttachedObject as PdfCollection<PdfStream>
            ?? new PdfItemCollection<PdfStream>(
                array,
                obj => (PdfStream)obj,
                stream => stream,
                ContentsItemInfo);

        /// <summary>
        /// Requires Contents to be a PdfStream. Opening it for writing and closing it at once
        /// leaves it with no data, and DecodedLength is cleared so that no stale length remains.
        /// </summary>
        internal static void ResetSelfContainedContent(this IPdfContentProvider contentProvider)
        {
            var contentStream = (PdfStream)contentProvider.Contents;
            using (contentStream.Open(PdfStreamDataMode.Write))
            { }
            contentStream.DecodedLength = null;
        }

        /// <summary>
        /// Has no effect for self-contained providers. Otherwise Contents is set to null only when
        /// it is a container such as a stream or an array.
        /// </summary>
        private static void ResetNotSelfContainedContent(this IPdfContentProvider contentProvider)
        {
            if (contentProvider.IsSelfContained)
                return;

            if (contentProvider.Contents is PdfBasicContainer oldContentContainer)
            {
                contentProvider.Contents = null;
            }
        }

        /// <summary>
        /// A new empty set is created when there are no resources, when the dictionary is the value
        /// of an indirect object, or when it is inherited. Only a direct, non-inherited dictionary
        /// is cleared in place.
        /// </summary>
        private static void ResetResources(this IPdfContentProvider contentProvider)
        {
            var resources = contentProvider.Resources;
            if (resources is null || resources.Source.IsValueOfIndirect || contentProvider.HasInheritedResources)
            {
                contentProvider.SetResources(PdfContentResources.Create());
            }
            else
            {
                resources.Clear();
            }
        }

        /// <summary>
        /// Always returns an enumerator: the array's streams, a single-item sequence for one
        /// stream, or an empty sequence for anything else, including null.
        /// </summary>
        private static IEnumerator<PdfStream> GetContentEnumerator(this IPdfContentProvider contentProvider)
        {
            switch (contentProvider.Contents?.ObjectType)
            {
                case PdfBasicObjectType.Array:
                    return GetStreamCollection((PdfArray)contentProvider.Contents).GetEnumerator();
                case PdfBasicObjectType.Stream:
                    return ((IEnumerable<PdfStream>)new[] { (PdfStream)contentProvider.Contents }).GetEnumerator();
            }
            return ((IEnumerable<PdfStream>)Empty<PdfStream>.Array).GetEnumerator();
        }

        /// <summary>
        /// Counts the raw items of an array; AppendBasicContentWriter compares this count with its
        /// threshold of 5.
        /// </summary>
        private static int GetContentCount(this IPdfContentProvider contentProvider)
        {
            switch (contentProvider.Contents?.ObjectType)
            {
                case PdfBasicObjectType.Stream:
                    return 1;
                case PdfBasicObjectType.Array:
                    return ((PdfArray)contentProvider.Contents).Count;
            }
            return 0;
        }

        /// <summary>
        /// Concatenates the decoded data of all content streams, separated by single spaces, so
        /// that a token ending one stream does not merge with one starting the next. For example,
        /// streams holding "q" and "Q" give "q Q". The result is left positioned at its end, and it
        /// is empty when Contents is null.
        /// </summary>
        private static MemoryStream GetContentStream(this IPdfContentProvider contentProvider)
        {
            var dataStream = new MemoryStream();
            switch (contentProvider.Contents?.ObjectType)
            {
                case PdfBasicObjectType.Array:
                    foreach (PdfStream stream in GetStreamCollection((PdfArray)contentProvider.Contents))
                    {
                        // A separator is written only after some data has been gathered, so empty
                        // leading streams add no leading space.
                        if (dataStream.Length > 0)
                        {
                            dataStream.WriteByte((byte)' ');
                        }
                        using (var contentStream = stream.Open(PdfStreamDataMode.Read))
                        {
                            contentStream.CopyTo(dataStream);
                        }
                    }
                    break;
                case PdfBasicObjectType.Stream:
                    using (var s = ((PdfStream)contentProvider.Contents).Open(PdfStreamDataMode.Read))
                    {
                        s.CopyTo(dataStream);
                    }
                    break;
            }
            return dataStream;
        }

        /// <summary>
        /// Uses the same space-separated join as GetContentStream, decoded through
        /// PdfEncoding.Byte. Returns null when there are no bytes at all, which also covers
        /// all-empty streams.
        /// </summary>
        internal static string GetContentStreamAsString(this IPdfContentProvider contentProvider)
        {
            var dataStream = new MemoryStream();
            var contentEnumerator = contentProvider.GetContentEnumerator();
            while (contentEnumerator.MoveNext())
            {
                if (dataStream.Length > 0)
                {
                    dataStream.WriteByte((byte)' ');
                }
                using (var contentStream = contentEnumerator.Current.Open(PdfStreamDataMode.Read))
                {
                    contentStream.CopyTo(dataStream);
                }
            }
            return dataStream.Length > 0 ? PdfEncoding.Byte.GetString(dataStream.ToArray()) : null;
        }

        /// <summary>
        /// Null or empty input clears the content and sets resources to null. Otherwise old
        /// non-self-contained Contents is dropped, and the bytes go into the provider's own stream
        /// or into a new stream that CopyDataToContent attaches.
        /// </summary>
        internal static void SetContentStreamAsString(this IPdfContentProvider contentProvider, string value, int minCompressionSize = 256)
        {
            if (string.IsNullOrEmpty(value))
            {
                contentProvider.ClearContent();
                return;
            }
            contentProvider.ResetNotSelfContainedContent();
            using (var dataStream = new MemoryStream(PdfEncoding.Byte.GetBytes(value)))
            {
                contentProvider.CopyDataToContent(
                    dataStream,
                    contentProvider.IsSelfContained ? (PdfStream)contentProvider.Contents : PdfStream.Create(),
                    minCompressionSize);
            }
        }

        /// <summary>
        /// When there is no data and the provider is not self-contained, nothing happens. A
        /// self-contained stream is rewritten even with no data, which truncates it.
        /// </summary>
        internal static void CopyDataToContent(
            this IPdfContentProvider contentProvider,
            Stream dataStream,
            PdfStream contentStream,
            int minCompressionSize)
        {
            var dataStreamLength = dataStream.Length;
            if (dataStreamLength > 0 || contentProvider.IsSelfContained)
            {
                // The check is strict, so with the default of 256 a 256-byte payload stays
                // uncompressed and a 257-byte one gets FlateDecode. A self-contained stream gets
                // the filter only if it has no filters yet, so any existing filter chain is kept.
                if (dataStreamLength > minCompressionSize)
                {
                    if (!contentProvider.IsSelfContained || contentStream.Filters.Count == 0)
                    {
                        contentStream.Filters.AddFilter(PdfFilterType.FlateDecode);
                    }
                }
                // The rewind is needed because callers may pass a buffer left at its end, such as
                // the one from GetContentStream; copying from there would write nothing.
                dataStream.Position = 0;
                using (Stream contentDataStream = contentStream.Open(PdfStreamDataMode.Write))
                {
                    dataStream.CopyTo(contentDataStream);
                }
                contentStream.DecodedLength = null;
                // Only non-self-contained providers attach the stream; a self-contained stream is
                // already their Contents.
                if (!contentProvider.IsSelfContained)
                {
                    contentProvider.AddContent(contentStream);
                }
            }
        }
    }
}
