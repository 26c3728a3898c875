using System;
using System.Collections.Generic;

namespace RalsaLin.Document.Internal
{
    /// <summary>
    /// Removes an outer <see cref="ContentRange"/> and returns a
    /// number of elements which are not removed.
    /// </summary>
    internal sealed class ContentRangeIterator : ContentRangeOuterRemover
    {
        /// <summary>
        /// The mapping from the source document to the destination document is used for every
        /// import in this iterator.
        /// </summary>
        private readonly ImportMapping map;

        /// <summary>
        /// Initializes the <see cref="ContentRangeIterator"/> with the source range and destination document.
        /// </summary>
        /// <param name="range">The source range.</param>
        /// <param name="destinationDocument">The destination document.</param>
        public ContentRangeIterator(ContentRange range, DocumentModel destinationDocument)
            : base(range)
        {
            if (destinationDocument == null)
            {
                throw new ArgumentNullException("destinationDocument");
            }

            map = new ImportMapping(range.Start.Parent.Document, destinationDocument, true);
        }

        protected override Element Import(Element element)
        {
            // A Document element is imported without the map.
            return map.DestinationDocument.Import(element, true, element.ElementType == ElementType.Document ? null : map);
        }

        /// <summary>
        /// Executes the action and returns the top level of the remaining elements,
        /// detached from their parents.
        /// </summary>
        public IEnumerable<Element> ExecuteAndIterate()
        {
            // Execute leaves in place only the content inside the range, in an imported copy.
            Execute();

            var elements = new List<Element>();
            if (Root == null)
            {
                return elements;
            }

            // The walk goes down the leftmost branch for as many levels as the left path has. When
            // the left child was removed, only one level is walked.
            GoLeft(Root, IsLeftChildRemoved ? 1 : LeftPath.Count - 1 + (SourceRange.Start.IsChildPosition ? 1 : 0), elements);

            foreach (var element in elements)
            {
                if (element.ParentCollection != null)
                {
                    element.ParentCollection.Remove(element);
                }
            }

            return elements;
        }

        /// <summary>
        /// Collects the node at the target depth plus every later sibling seen on the way down,
        /// which gives the top-level pieces from left to right.
        /// </summary>
        private static void GoLeft(Element node, int steps, List<Element> elements)
        {
            if (steps == 0)
            {
                elements.Add(node);

                return;
            }

            ElementCollection collection = GetCollection(node);

            // An empty collection adds nothing at deeper levels.
            if (collection.Count > 0)
            {
                GoLeft(collection[0], steps - 1, elements);
            }

            for (int i = 1; i < collection.Count; i++)
            {
                elements.Add(collection[i]);
            }
        }
    }
}
