/*
 * Reads, replaces, appends to and copies the page-style content of an IPdfContentProvider, whose
 * Contents may be absent, a single PdfStream or a PdfArray of streams. Self-contained providers
 * own one stream and get their bytes overwritten in place, while the others get their Contents
 * swapped for new or merged parts. Reading joins the decoded parts into one enumeration or buffer
 * and sends it through a reader into a basic context, optionally behind a validating wrapper or a
 * converter to the higher-level context. Writing starts a PdfContentWriter over a memory stream
 * whose bytes are later stored through CopyDataToContent.
 */
namespace RalsaLin.Office.Pdf.Content
{    
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.IO;
    using RalsaLin.Office.Pdf.Objects;
    using RalsaLin.Office.Pdf.Text;

    internal static class PdfContentProviderHelper
    {        
        /// <summary>
        /// Missing or unrecognised Contents count as empty, and an array is empty only when every
        /// stream in it is, so an array with no items is empty too.
        /// </summary>
        public static bool IsContentEmpty(this IPdfContentProvider contentProvider)
        {
            PdfBasicContainer container = contentProvider.Contents;
            switch (container?.ObjectType)
            {
                case PdfBasicObjectType.Stream:
                    return ((PdfStream)container).IsEmpty;
                case PdfBasicObjectType.Array:
                    foreach (PdfStream value in ((PdfArray)container).GetStreamCollection())
                    {
                        if (!value.IsEmpty)
                        {
                            return false;
                        }
                    }
                    return true;
                default:
                    return true;
            }
        }

        public static void ClearContent(this IPdfContentProvider contentProvider)
        {
            // A self-contained provider keeps its stream object and only loses its bytes, while
            // any other provider drops its Contents entirely.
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

        public static void SetContent(this IPdfContentProvider contentProvider, IPdfContentProvider otherContent)
        {
            // Copying a provider onto itself would reset and refill the same content, so it
            // returns early.
            if (otherContent == contentProvider)
            {
                return;
            }
            PdfContentResources resources;
            PdfDocument thisDoc = contentProvider.Document;
            PdfDocument otherDoc = otherContent.Document;
            // Within one document the Contents container and resources are shared by reference
            // rather than copied.
            if (otherDoc == thisDoc)
            {
                if (!contentProvider.IsSelfContained)
                {
                    contentProvider.Contents = otherContent.Contents;
                }
                resources = otherContent.Resources;
            }
            else
            {
                if (thisDoc == null)
                {
                    throw new InvalidOperationException(Messages.NoAssociatedPdfDocument("this content"));
                }
                if (otherDoc == null)
                {
                    throw new InvalidOperationException(Messages.NoAssociatedPdfDocument("other content"));
                }
                // Across documents the parts and the resources source are cloned through one clone
                // context, which GetOrClone reuses for both.
                PdfCloneContext context = thisDoc.BeginClone(otherDoc);
                if (!contentProvider.IsSelfContained)
                {
                    contentProvider.Contents = otherContent.Contents != null ? context.GetOrClone(otherContent.Contents) : null;
                }
                resources = otherContent.Resources != null ? context.GetOrClone(otherContent.Resources.Source).GetOrCreateAttachedObject<PdfContentResources>() : null;
            }
            // A self-contained target never takes the other Contents object, so the other's parts
            // are joined and their bytes written into its own stream, compressed above 256 bytes.
            if (contentProvider.IsSelfContained)
            {
                using (MemoryStream sourceStream = otherContent.GetContentStream())
                {
                    contentProvider.CopyDataToContent(sourceStream, (PdfStream)contentProvider.Contents, 256);
                }
            }
            // A null source resource set is replaced by a fresh empty one, so the provider is not
            // left without resources.
            if (contentProvider.Resources != resources)
            {
                contentProvider.SetResources(resources ?? PdfContentResources.Create());
            }
        }

        private static IPdfBasicContentContext AppendBasicContentWriter(this IPdfContentProvider contentProvider)
        {
            // With fewer than five parts the writer gets an empty stream for a new part, and from
            // the fifth on the existing parts are merged into one stream and Contents is dropped,
            // so appending does not keep growing the part count; for example four parts give a
            // fifth, but five parts are rewritten as one.
            const int MaxUnbroken = 5;
            MemoryStream stream;
            if (contentProvider.CanBreak)
            {
                if (contentProvider.GetContentCount() < MaxUnbroken)
                {
                    stream = new MemoryStream();
                }
                else
                {                    
                    stream = contentProvider.GetContentStream();
                    contentProvider.ResetNotSelfContainedContent();
                }                
            }
            else
            {                
                // A provider that cannot break gets a stream already holding its existing bytes,
                // which are not cleared here.
                stream = contentProvider.GetContentStream();
            }
            return new Content.IO.PdfContentWriter(contentProvider, stream, new IO.PdfContentWriterSettings());
        }

        public static IPdfContentContext AppendContentWriter(this IPdfContentProvider contentProvider)
        {
            return new PdfToBasicContentContext(contentProvider.AppendBasicContentWriter(), contentProvider.Resources);
        }

        internal static void ReadBasicContent(this IPdfContentProvider contentProvider, IPdfBasicContentContext targetBasicContext)
        {
            contentProvider.ReadBasicContent(targetBasicContext, new IO.PdfContentReaderSettings());
        }

        private static void ReadBasicContent(this IPdfContentProvider contentProvider, IPdfBasicContentContext targetBasicContext, IO.PdfContentReaderSettings settings)
        {
            using (var reader = new IO.PdfContentReader(contentProvider.GetContentEnumerator(), targetBasicContext, settings))
            {
                reader.Read();
            }
        }

        internal static void ReadBasicContent(this IPdfContentProvider contentProvider, IPdfBasicContentContext targetBasicContext, PdfInvalidContentOperationAction invalidOperationAction)
        {
            contentProvider.ReadBasicContent(targetBasicContext, new IO.PdfContentReaderSettings(), invalidOperationAction);
        }

        private static void ReadBasicContent(this IPdfContentProvider contentProvider, IPdfBasicContentContext targetBasicContext, IO.PdfContentReaderSettings settings, PdfInvalidContentOperationAction invalidOperationAction)
        {
            // The validating wrapper checks operations against this provider's resources and
            // applies invalidOperationAction before they reach targetBasicContext.
            using (var checkedTargetContext = new PdfBasicValidatingContentContext(targetBasicContext, contentProvider.Resources, invalidOperationAction))
            {
                contentProvider.ReadBasicContent(checkedTargetContext, settings);
            }
        }

        internal static void ReadContent(this IPdfContentProvider contentProvider, IPdfContentContext targetContext, PdfInvalidContentOperationAction? invalidOperationAction = null)
        {
            contentProvider.ReadContent(targetContext, new IO.PdfContentReaderSettings(), invalidOperationAction, null);
        }

        public static void ReadContent(this IPdfContentProvider contentProvider, IPdfContentContext targetContext, IO.PdfContentReaderSettings settings, PdfInvalidContentOperationAction? invalidOperationAction = null, PdfInvalidContentOperationAction? fromBasicInvalidOperationAction = null)
        {
            // Without an explicit fromBasicInvalidOperationAction, non-strict settings ignore
            // invalid operations while strict ones fix them; a null invalidOperationAction skips
            // the validating layer entirely.
            using (var basicContext = new PdfFromBasicContentContext(targetContext, contentProvider.Resources, fromBasicInvalidOperationAction.GetValueOrDefault(settings.isNotStrict ? PdfInvalidContentOperationAction.Ignore : PdfInvalidContentOperationAction.Fix)))
            {
                if (!invalidOperationAction.HasValue)
                {
                    contentProvider.ReadBasicContent(basicContext, settings);
                }
                else
                {
                    contentProvider.ReadBasicContent(basicContext, settings, invalidOperationAction.Value);
                }
            }
        }

        internal static IPdfBasicContentContext OpenBasicContentWriter(this IPdfContentProvider contentProvider)
        {
            // Parts and resources are cleared before the writer is created, so the writer starts
            // from no content and an empty resource set.
            contentProvider.ResetNotSelfContainedContent();
            contentProvider.ResetResources();
            return new IO.PdfContentWriter(contentProvider, new MemoryStream(), new IO.PdfContentWriterSettings());
        }

        internal static IPdfBasicContentContext OpenBasicContentWriter(this IPdfContentProvider contentProvider, PdfInvalidContentOperationAction invalidOperationAction)
        {
            // Arguments are evaluated left to right, so the writer opens and resets resources
            // before Resources is read, and the validator sees the new set rather than the
            // discarded one.
            return new PdfBasicValidatingContentContext(contentProvider.OpenBasicContentWriter(), contentProvider.Resources, invalidOperationAction);
        }

        public static IPdfContentContext OpenContentWriter(this IPdfContentProvider contentProvider, PdfInvalidContentOperationAction? invalidOperationAction = null)
        {
            IPdfBasicContentContext basicContext = !invalidOperationAction.HasValue ? contentProvider.OpenBasicContentWriter() : contentProvider.OpenBasicContentWriter(invalidOperationAction.Value);
            // Resources is read after the basic writer has been opened, so it refers to the reset
            // resource set.
            return new PdfToBasicContentContext(basicContext, contentProvider.Resources);
        }

        public static void ReadContentElements(this IPdfContentProvider contentProvider, PdfContentElementCollection targetElements, Binary.ByteArrayRefBuilder stringBuffer, PdfContentFormatData initialFormatData = null)
        {
            // With no Contents nothing is read and the format cache is left untouched.
            if (contentProvider.Contents != null)
            {
                PdfDocument document = contentProvider.Document;
                using (var targetContext = new PdfFromContentContext(document, initialFormatData, targetElements, targetElements.parent.content))
                {
                    contentProvider.ReadContent(targetContext, new IO.PdfContentReaderSettings(stringBuffer));
                }
                // The format cache is cleared after the reading context has been disposed, so any
                // cached formats it used are released only once reading is finished.
                document.formatCache.ClearIfNeeded();
            }
        }

        public static void WriteContentElements(this IPdfContentProvider contentProvider, PdfContentElementCollection elements)
        {
            PdfDocument document = contentProvider.Document;
            // OpenContentWriter discards the old parts and resources, so the elements replace the
            // content instead of being appended to it.
            using (IPdfContentContext writer = contentProvider.OpenContentWriter())
            {
                new PdfToContentContext(document, elements, writer).WriteElements(elements);
            }
            document.formatCache.ClearIfNeeded();
        }

        internal static void AddContent(this IPdfContentProvider contentProvider, PdfStream value)
        {
            PdfBasicContainer previous = contentProvider.Contents;
            switch (previous?.ObjectType)
            {
                case PdfBasicObjectType.Array:
                {
                    var array = (PdfArray)previous;
                    // An array that is the value of an indirect object is cloned and assigned to
                    // Contents first, so the new stream is added to that copy and not to the
                    // original array.
                    if (array.IsValueOfIndirect)
                    {
                        array = array.Clone(true);
                        contentProvider.Contents = array;
                    }
                    array.GetStreamCollection().Add(value);
                    break;
                }
                case PdfBasicObjectType.Stream:
                {
                    // A single stream is turned into a two-item array that keeps the old stream
                    // first and the new one second, so the drawing order is preserved.
                    PdfArray array = PdfArray.Create();
                    contentProvider.Contents = array;
                    PdfCollection<PdfStream> collection = GetStreamCollection(array);
                    collection.Add((PdfStream)previous);
                    collection.Add(value);
                    break;
                }
                // With no Contents, or a container that is neither kind, the new stream becomes
                // the only part.
                default:
                    contentProvider.Contents = value;
                    break;
            }
        }

        private static PdfCollection<PdfStream> GetStreamCollection(this PdfArray array)
        {
            // An already attached collection is reused, and otherwise a new wrapper is built over
            // the array that casts items to PdfStream and validates them with ContentsItemInfo.
            var collection = array.AttachedObject as PdfCollection<PdfStream>;
            if (collection == null)
            {
                collection = new PdfItemCollection<PdfStream>(array, (obj) => (PdfStream)obj, (stream) => stream, ContentsItemInfo);
            }
            return collection;
        }

        internal static void ResetSelfContainedContent(this IPdfContentProvider contentProvider)
        {
            // Assumes Contents is a PdfStream, as it is for self-contained providers; the empty
            // block opens the stream for decoded writing and disposes it without writing any
            // bytes, and DecodedLength is then cleared.
            var content = (PdfStream)contentProvider.Contents;
            using (content.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
            {
            }
            content.DecodedLength = null;
        }

        private static void ResetNotSelfContainedContent(this IPdfContentProvider contentProvider)
        {
            // Self-contained content is never set to null here, since its stream object must stay
            // in place.
            if (!contentProvider.IsSelfContained && (contentProvider.Contents != null))
            {
                contentProvider.Contents = null;
            }
        }

        private static void ResetResources(this IPdfContentProvider contentProvider)
        {
            PdfContentResources resources = contentProvider.Resources;
            // A new set is created when there is none, when it is the value of an indirect object,
            // or when it is inherited, so shared resources are never cleared in place; only a set
            // owned directly by this provider is emptied.
            if ((resources == null) || resources.Source.IsValueOfIndirect || contentProvider.HasInheritedResources)
            {
                contentProvider.SetResources(PdfContentResources.Create());
            }
            else
            {
                resources.Clear();
            }
        }

        #region Utility

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo ContentsItemInfo = new PdfArrayItemInfo(PdfValueTypes.Stream, PdfReferenceSet.Contents, PdfValueOptions.Required);

        private static IEnumerator<PdfStream> GetContentEnumerator(this IPdfContentProvider contentProvider)
        {
            PdfBasicContainer container = contentProvider.Contents;
            switch (container?.ObjectType)
            {
                case PdfBasicObjectType.Stream:
                    // A lone stream is wrapped in a one-element array so callers can enumerate a
                    // single part and an array of parts in the same way.
                    return ((IEnumerable<PdfStream>)new PdfStream[] { (PdfStream)container }).GetEnumerator();
                case PdfBasicObjectType.Array:
                    return ((PdfArray)container).GetStreamCollection().GetEnumerator();
                default:
                    return ((IEnumerable<PdfStream>)Empty<PdfStream>.Array).GetEnumerator();
            }
        }

        /// <summary>
        /// Counts parts as one for a single stream, the array count for an array, and zero
        /// otherwise.
        /// </summary>
        private static int GetContentCount(this IPdfContentProvider contentProvider)
        {
            PdfBasicContainer container = contentProvider.Contents;
            switch (container?.ObjectType)
            {
                case PdfBasicObjectType.Stream:
                    return 1;
                case PdfBasicObjectType.Array:
                    return ((PdfArray)container).Count;
                default:
                    return 0;
            }
        }

        private static MemoryStream GetContentStream(this IPdfContentProvider contentProvider)
        {
            // The returned stream is left positioned at its end; CopyDataToContent rewinds it
            // before copying.
            var stream = new MemoryStream();
            PdfBasicContainer content = contentProvider.Contents;
            switch (content?.ObjectType)
            {
                case PdfBasicObjectType.Stream:
                    using (Stream partStream = ((PdfStream)content).Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                    {
                        partStream.CopyTo(stream);
                    }
                    break;
                case PdfBasicObjectType.Array:
                    foreach (PdfStream item in ((PdfArray)content).GetStreamCollection())
                    {
                        // A space goes between joined parts so tokens at the end of one part and
                        // the start of the next do not merge; for example parts "q" and "Q" give
                        // "q Q".
                        if (stream.Length > 0)
                        {
                            stream.WriteByte(PdfArrayCursorBase.ByteSpace);
                        }
                        using (Stream partStream = item.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                        {
                            partStream.CopyTo(stream);
                        }
                    }
                    break;
            }
            return stream;
        }

        internal static string GetContentStreamAsString(this IPdfContentProvider contentProvider)
        {
            using (var stream = new MemoryStream())
            {
                IEnumerator<PdfStream> contentEnumerator = contentProvider.GetContentEnumerator();
                while (contentEnumerator.MoveNext())
                {
                    if (stream.Length > 0)
                    {
                        stream.WriteByte(PdfArrayCursorBase.ByteSpace);
                    }
                    using (Stream partStream = contentEnumerator.Current.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                    {
                        partStream.CopyTo(stream);
                    }
                }
                // Bytes map to characters one to one through PdfEncoding.Byte, and content with no
                // bytes gives null rather than an empty string.
                return stream.Length > 0 ? PdfEncoding.Byte.GetString(stream.ToArray()) : null;
            }
        }

        internal static void SetContentStreamAsString(this IPdfContentProvider contentProvider, string value, int minCompressionSize = 256)
        {
            // A null or empty string clears the content and resets resources instead of storing an
            // empty stream.
            if (string.IsNullOrEmpty(value))
            {
                contentProvider.ClearContent();
            }
            else
            {
                contentProvider.ResetNotSelfContainedContent();
                using (var stream = new MemoryStream(PdfEncoding.Byte.GetBytes(value)))
                {
                    // A self-contained provider is rewritten in its own stream, and any other gets
                    // a new stream that CopyDataToContent adds as the only part after the reset
                    // above.
                    contentProvider.CopyDataToContent(stream, (contentProvider.IsSelfContained ? (PdfStream)contentProvider.Contents : PdfStream.Create()), minCompressionSize);
                }
            }
        }

        internal static void CopyDataToContent(this IPdfContentProvider contentProvider, Stream dataStream, PdfStream contentStream, int minCompressionSize)
        {
            long dataLength = dataStream.Length;
            // Empty data is skipped for other providers so no empty part is added, but a
            // self-contained stream is still rewritten, which empties it.
            if ((dataLength > 0) || contentProvider.IsSelfContained)
            {
                // Only data longer than minCompressionSize gets FlateDecode, so with the default
                // 256, 300 bytes are compressed and 256 are not; a self-contained stream that
                // already has filters keeps them unchanged.
                if (dataLength > minCompressionSize)
                {
                    if (!contentProvider.IsSelfContained || (contentStream.Filters.Count == 0))
                    {
                        contentStream.Filters.AddFilter(Filters.PdfFilterType.FlateDecode);
                    }
                }
                // Rewinding is required because streams from GetContentStream are left at their
                // end and would otherwise copy nothing.
                dataStream.Position = 0;
                using (Stream content = contentStream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
                {
                    dataStream.CopyTo(content);
                }
                // DecodedLength is cleared after new decoded data has been written to the stream.
                contentStream.DecodedLength = null;
                if (!contentProvider.IsSelfContained)
                {
                    contentProvider.AddContent(contentStream);
                }
            }
        }

        #endregion

    }

}
