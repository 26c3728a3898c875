/*
 * Base type of every node in the content tree: each element lives in a parent collection whose
 * members are linked through previousOrLast and nextOrFirst, and it knows its root PdfContent.
 * Previous and Next hide the wraparound at the head. GetAllPrevious and GetAllNext use them to
 * walk the flattened tree from any element. Value changes go through Set, whose OnChanged climbs
 * to the top and notifies the content only when the element is attached to that root.
 */
using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.Pdf.Content
{
    internal abstract class PdfContentElement
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly PdfContent content;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfContentElementCollection collection;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfContentElement previousOrLast;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfContentElement nextOrFirst;

        public abstract PdfContentElementType ElementType { get; }
        private protected abstract PdfContentElement CloneCore(PdfContentElementCollection collection, PdfCloneContext context);

        private protected PdfContentElement(PdfContentElementCollection collection)
        {
            // A null collection is allowed only for the PdfContent root itself; for any other
            // subclass the cast throws InvalidCastException.
            this.content = collection != null ? collection.parent.content : (PdfContent)this;
            this.collection = collection;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual bool IsVisual => false;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsAttached => collection != null || (object)content == (object)this;

        public PdfContentElementCollection Collection => collection;

        /// <summary>
        /// The getters treat the head's previousOrLast as wrapping to the last element and the last
        /// element's nextOrFirst as wrapping to the head, and they return null there. In a list A,
        /// B, C, A.Previous and C.Next are null.
        /// </summary>
        public PdfContentElement Previous => previousOrLast != null && (object)this != (object)collection.head ? previousOrLast : null;
        public PdfContentElement Next => nextOrFirst != null && (object)nextOrFirst != (object)collection.head ? nextOrFirst : null;

        /// <summary>
        /// Detaches the element, so IsAttached becomes false and Previous and Next return null.
        /// </summary>
        internal void Invalidate()
        {
            this.collection = null;
            this.previousOrLast = this.nextOrFirst = null;
        }

        internal IEnumerable<PdfContentElement> GetAllPrevious()
        {
            // Climbs to the nearest ancestor that has a previous sibling and steps back from it.
            // Groups are not yielded themselves but expanded through GetReverseDescendants, so the
            // sequence runs backwards across group boundaries until no ancestor has an earlier
            // sibling.
            var element = this;
            while (element.Previous == null && element.collection != null)
                element = element.collection.parent;
            element = element.Previous;
            while (element != null)
            {
                if (element.ElementType != PdfContentElementType.Group)
                {
                    yield return element;
                }
                else
                {
                    foreach (var item in ((PdfContentGroup)element).Elements.GetReverseDescendants())
                        yield return item;
                }
                while (element.Previous == null && element.collection != null)
                    element = element.collection.parent;
                element = element.Previous;
            }
        }

        internal IEnumerable<PdfContentElement> GetAllNext()
        {
            // Same walk as GetAllPrevious in forward order, with groups expanded through
            // GetDescendants.
            var element = this;
            while (element.Next == null && element.collection != null)
                element = element.collection.parent;
            element = element.Next;
            while (element != null)
            {
                if (element.ElementType != PdfContentElementType.Group)
                {
                    yield return element;
                }
                else
                {
                    foreach (var item in ((PdfContentGroup)element).Elements.GetDescendants())
                        yield return item;
                }
                while (element.Next == null && element.collection != null)
                    element = element.collection.parent;
                element = element.Next;
            }
        }

        internal void Set<T>(ref T field, T value)
        {
            // Values equal under the default comparer are neither assigned nor reported, so
            // setting the same value does not bump the version or open an implicit edit.
            if (!EqualityComparer<T>.Default.Equals(field, value))
            {
                field = value;
                OnChanged();
            }
        }

        internal void OnChanged()
        {
            // Walks up the parents to the topmost element. OnChanged is forwarded only when that
            // element is the PdfContent root, so changes inside a detached subtree are silent.
            var element = this;
            var collection = element.collection;
            while (collection != null)
            {
                element = collection.parent;
                collection = element.collection;
            }
            var content = element.content;
            if ((object)content == (object)element) // element is content
                content.OnChanged();
        }

        internal PdfContentElement Clone(PdfContentElementCollection collection, PdfCloneContext context)
        {
            return CloneCore(collection, context);
        }
    }
}
