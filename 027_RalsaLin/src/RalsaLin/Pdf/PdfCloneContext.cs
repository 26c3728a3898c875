/*
 * Tracks which indirect objects of a source document have already been copied into a destination
 * document, so that a deep copy makes one destination object per source object and can follow
 * reference cycles. The GetOrClone overloads send each container through its indirect parent when
 * it has one, and fall back to a direct clone otherwise. Clone registers the new destination in
 * the map before copying its value, so references met during the copy resolve to the object under
 * construction. BeginClone makes this context the destination document's active one and watches
 * the source for disposal; EndClone, Dispose or disposal of the source undo both. The extension
 * method copies destination and action entries, sharing them as-is without a context or cloning
 * them through it.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Pdf.Actions;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf
{
    internal sealed class PdfCloneContext : IDisposable
    {
        public PdfDocument SourceDocument { get; }

        public PdfDocument DestinationDocument { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly Dictionary<PdfIndirectObject, PdfIndirectObject> indirectObjectMap = new();

        internal PdfCloneContext(PdfDocument sourceDocument, PdfDocument destinationDocument)
        {
            this.SourceDocument = sourceDocument;
            this.DestinationDocument = destinationDocument;
        }

        /// <summary>
        /// Records that the indirect parent of destination stands for the indirect parent of
        /// source, so later GetOrClone calls reuse it instead of making a second copy.
        /// </summary>
        internal void Set(PdfBasicCollection source, PdfBasicCollection destination)
        {
            this.indirectObjectMap[source.IndirectParent] = destination.IndirectParent;
        }

        internal PdfBasicCollection GetOrClone(PdfBasicCollection source)
        {
            return (PdfBasicCollection)this.GetOrClone((PdfBasicContainer)source);
        }

        /// <summary>
        /// When the container is held directly by an indirect object, the whole indirect object is
        /// cloned or reused and its value returned, so two paths to the same object end at one
        /// copy. A container with no parent, or nested inside a direct container, is cloned on its
        /// own, with GetOrClone passed down to resolve the references inside it.
        /// </summary>
        internal PdfBasicContainer GetOrClone(PdfBasicContainer source)
        {
            PdfBasicContainer sourceParent = source.Parent;

            if (sourceParent is null)
            {
                return source.Clone(this.GetOrClone);
            }

            if (sourceParent.IsIndirect)
            {
                return (PdfBasicContainer)this.GetOrClone((PdfIndirectObject)sourceParent).Value;
            }

            return source.Clone(this.GetOrClone);
        }

        internal PdfIndirectObject GetOrClone(PdfIndirectObject source)
        {
            // Returns the existing copy when the map has one, and otherwise clones now.
            return this.GetClone(source) ?? this.Clone(source);
        }

        internal PdfIndirectObject GetClone(PdfIndirectObject source)
        {
            return this.indirectObjectMap.TryGetValue(source, out PdfIndirectObject indirectObject) ? indirectObject : null;
        }

        internal void SetClone(PdfIndirectObject source, PdfIndirectObject destination)
        {
            this.indirectObjectMap[source] = destination;
        }

        private PdfIndirectObject Clone(PdfIndirectObject source)
        {
            PdfIndirectObject destination = new();
            // Registering before CloneValue matters: if the value refers back to source, directly
            // or through other objects, the lookup finds this destination and the copy does not
            // recurse without end.
            this.indirectObjectMap[source] = destination;

            destination.CloneValue(source, this.GetOrClone);
            return destination;
        }

        /// <summary>
        /// Calling this again with the same context does nothing; another active context is ended
        /// first, so a destination document has at most one active context.
        /// </summary>
        public void BeginClone()
        {
            if (!ReferenceEquals(this.DestinationDocument.cloneContext, this))
            {
                this.DestinationDocument.cloneContext?.EndClone();
                this.DestinationDocument.cloneContext = this;
                this.SourceDocument.Disposed += this.OnSourceDocumentDisposed;
            }
        }

        public void EndClone()
        {
            // Acts only while this context is the active one, so a second call, or a call after
            // another context took over, leaves everything unchanged.
            if (ReferenceEquals(this.DestinationDocument.cloneContext, this))
            {
                this.SourceDocument.Disposed -= this.OnSourceDocumentDisposed;
                this.DestinationDocument.cloneContext = null;
            }
        }

        public void Dispose()
        {
            this.EndClone();
        }

        /// <summary>
        /// Ends cloning once the source is disposed, so the destination no longer points at a
        /// context tied to a disposed document.
        /// </summary>
        private void OnSourceDocumentDisposed(object? sender, EventArgs e)
        {
            this.EndClone();
        }
    }

    internal static class PdfDestinationOrActionsProviderExtensions
    {
        /// <summary>
        /// With a null context the entries are shared rather than copied: an array destination is
        /// made settable, a name or string destination is assigned unchanged, and the action
        /// dictionary is made settable. With a context, the destination array and the action
        /// dictionary are cloned, through a page clone context when usePageCloneContext is true.
        /// </summary>
        public static void CloneDestinationOrActions(this IPdfDestinationOrActionsProvider clone, IPdfDestinationOrActionsProvider source, PdfCloneContext? context, bool usePageCloneContext = false)
        {
            PdfBasicObject? sourceAEntry = source.AEntry;

            if (context is null)
            {
                PdfBasicObject? sourceDestinationEntry = source.DestEntry;

                if (sourceDestinationEntry is not null)
                {
                    clone.DestEntry = sourceDestinationEntry.ObjectType == PdfBasicObjectType.Array ? ((PdfArray)sourceDestinationEntry).AsSettable() : sourceDestinationEntry;
                }

                if (sourceAEntry is not null)
                {
                    clone.AEntry = ((PdfDictionary)sourceAEntry).AsSettable();
                }
            }
            else
            {
                PdfDestination? destination = source.Destination;
                if (destination is not null)
                {
                    clone.Destination = PdfDestination.FromArray((PdfArray)(usePageCloneContext ? new PdfPage.PdfPageCloneContext(context).GetOrClone((PdfBasicContainer)destination.array) : destination.array.Clone(context.GetOrClone)));
                }

                if (sourceAEntry is not null)
                {
                    clone.AEntry = usePageCloneContext ? new PdfPage.PdfPageCloneContext(context).GetOrClone((PdfBasicContainer)(PdfDictionary)sourceAEntry).AsSettable(false) : ((PdfDictionary)sourceAEntry).Clone(context.GetOrClone);

                    // Named go-to actions are resolved against the source document's names, and
                    // the cloned action receives an explicit cloned destination array, so the
                    // clone no longer depends on a name lookup.
                    foreach (PdfAction action in clone.Actions)
                    {
                        if (action.ActionType == PdfActionType.GoToPageView)
                        {
                            PdfGoToPageViewAction goToPageViewAction = (PdfGoToPageViewAction)action;
                            PdfBasicObject? destinationNameObject = goToPageViewAction.DestinationNameObject;
                            if (destinationNameObject is not null)
                            {
                                destination = PdfDestination.FromNameOrString(destinationNameObject, context.SourceDocument);
                                if (destination is not null)
                                {
                                    goToPageViewAction.Destination = PdfDestination.FromArray((PdfArray)(usePageCloneContext ? new PdfPage.PdfPageCloneContext(context).GetOrClone((PdfBasicContainer)destination.array) : destination.array.Clone(context.GetOrClone)));
                                }
                            }
                        }
                    }
                }
            }
        }
    }
}
