/*
 * Abstract leaf of the paragraph element tree: each subclass formats, renders and measures itself
 * and feeds the hyphenator by calling back into the renderer or hyphenator it is given. The walk
 * helpers cross container boundaries, so callers can treat leaves as one flat sequence in document
 * order.
 */
using External.Rendering.Hyphenation;

namespace External.Rendering.DocumentObjectModel
{
    internal abstract class ParagraphElementLeaf : ParagraphElement
    {
        public abstract ParagraphRenderer.FormatResult Format(ParagraphRenderer renderer);
        public abstract void Render(ParagraphRenderer renderer, RalsaLin.Drawing.DrawingContext drawingContext);
        public abstract double MeasureWidth(ParagraphRenderer renderer);
        public abstract bool AppendWordPart(Hyphenator hyphenator);

        public virtual bool IsFloatingLeaf
        {
            get { return false; }
        }

        /// <summary>
        /// Tries the next sibling and descends through First of nested containers. An empty
        /// container yields null, so the walk climbs to the parent and tries the parent's next
        /// sibling. Returns null once the parent is no longer a ParagraphElement.
        /// </summary>
        public ParagraphElementLeaf GetNextLeaf()
        {
            ParagraphElement element = this;
            ParagraphElement parent;
            do
            {
                ParagraphElement next = element.Next;
                ParagraphElementLeaf leaf = next as ParagraphElementLeaf;
                while (next != null && leaf == null)
                {
                    // Any element that is not a leaf must be an IParagraphElementsContainer here;
                    // otherwise the cast gives null and the Elements access throws.
                    next = (next as IParagraphElementsContainer).Elements.First;
                    leaf = next as ParagraphElementLeaf;
                }
                if (leaf != null)
                    return leaf;

                parent = element.ParentCollection.Container as ParagraphElement;
                element = parent;
            } while (parent != null);
            return null;
        }

        /// <summary>
        /// Mirror image of GetNextLeaf: if the preceding container is empty, Last is null and the
        /// walk climbs up instead of descending.
        /// </summary>
        public ParagraphElementLeaf GetPreviousLeaf()
        {
            ParagraphElement element = this;
            ParagraphElement parent;
            do
            {
                ParagraphElement prev = element.Previous;
                if (prev != null)
                {
                    ParagraphElementLeaf leaf = prev as ParagraphElementLeaf;
                    while (prev != null && leaf == null)
                    {
                        prev = (prev as IParagraphElementsContainer).Elements.Last;
                        leaf = prev as ParagraphElementLeaf;
                    }
                    if (leaf != null)
                        return leaf;
                }
                parent = element.ParentCollection.Container as ParagraphElement;
                element = parent;
            } while (parent != null);
            return null;
        }

        /// <summary>
        /// Starts at this leaf's own container and climbs upward, returning the nearest container
        /// of type T. Yields null if the climb reaches a container that is not a ParagraphElement
        /// without finding one.
        /// </summary>
        public T GetParagraphElementAncestor<T>() where T : ParagraphElement, IParagraphElementsContainer
        {
            IParagraphElementsContainer container = ParentCollection.Container;
            ParagraphElement parent = container as ParagraphElement;
            while (parent != null)
            {
                T ancestor = container as T;
                if (ancestor != null)
                {
                    return ancestor;
                }
                container = parent.ParentCollection.Container;
                parent = container as ParagraphElement;
            }
            return default(T);
        }
    }
}
