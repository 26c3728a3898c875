using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Document.Tables;

namespace RalsaLin.Document
{
    /// <summary>
    /// The helper class for Element class and its derived classes
    /// </summary>
    internal static class ElementUtilities
    {
        /// <summary>
        /// Lowers the level of element in the tree, by taking its upper parent
        /// </summary>
        /// <param name="element">The element of which level has to be lowered</param>
        /// <param name="levels">The number of level by which element has to be lowered</param>
        /// <returns>The element with lower level</returns>
        internal static Element LowerDepth(Element element, int levels)
        {
            // A null parent is not checked, so levels must not exceed the element's depth.
            for (int index = 0; index < levels; ++index)
            {
                element = element.Parent;
            }

            return element;
        }
        
        /// <summary>
        /// Gets the depth of documentobject in the tree
        /// </summary>
        /// <param name="element">The documentobject to get the depth of</param>
        internal static int GetDepth(Element element)
        {
            int depth = 0;

            // The root has depth 0; each parent above the element adds 1.
            while ((element = element.Parent) != null)
            {
                ++depth;
            }

            return depth;
        }
        
        /// <summary>
        /// Gets the child elements of element recursively/non-recursively
        /// </summary>
        /// <param name="element">The element to get child elements from</param>
        /// <param name="recursively">Determines whether to get the child elements recursively/non-recursively</param>
        /// <param name="filterElements">Determines the filter to apply while getting child elements</param>
        /// <returns>The enumerator of child elements</returns>
		internal static IEnumerable<Element> GetChildElementsInternal(Element element, bool recursively, IList<ElementType> filterElements)
		{
		    return GetChildElementsInternal(element, recursively, false, filterElements);
		}

        internal static IEnumerable<Element> GetChildElementsInternal(Element element, bool recursively, bool includeFieldInstructions, IList<ElementType> filterElements)
        {
            foreach (ElementCollection childCollection in GetChildElementCollections(element, includeFieldInstructions))
            {
                foreach (Element item in childCollection)
                {
                    // The filter only decides what is yielded, so descent into non-matching
                    // elements still happens when recursive.
                    if (filterElements == null || filterElements.Contains(item.ElementType))
                    {
                        yield return item;
                    }

                    if (!recursively)
                    {
                        continue;
                    }

                    foreach (Element childItem in GetChildElementsInternal(item, recursively, includeFieldInstructions, filterElements))
                    {
                        yield return childItem;
                    }
                }
            }
        }

        internal static IEnumerable<ElementCollection> GetChildElementCollections(Element element, bool includeFieldInstructions)
        {
            IContentElement contentElement = element as IContentElement;
            if (contentElement != null)
            {
                // Field instruction inlines are yielded before the regular content collections, so
                // they come first in document order when included.
                if (includeFieldInstructions && element.ElementType == ElementType.Field)
                {
                    ElementCollection instructionElements = ((Field)element).InstructionInlines;
                    yield return instructionElements;
                }

                foreach (ElementCollection childCollection in contentElement.Content)
                {
                    yield return childCollection;
                }
            }
        }

        /// <summary>
        /// Gets all the parents of element of specified type(s) as enumerator(recursively)
        /// </summary>
        /// <param name="element">The element of which parents has to be found</param>
        /// <param name="filterElements">If specified, works as selector to filter only specified type parent elements</param>
        /// <returns>The enumerator of parent elements</returns>
        internal static IEnumerable<Element> GetParentElementsInternal(Element element, IList<ElementType> filterElements)
        {
            // The element itself is never included; the walk starts at its parent and goes up to
            // the root, nearest first.
            while ((element = element.Parent) != null)
            {
                if (filterElements != null && !filterElements.Contains(element.ElementType))
                {
                    continue;
                }

                yield return element;
            }
        }
        
        /// <summary>
        /// Gets the parent element of type 'ancestorType'
        /// </summary>
        /// <param name="current">The element of which parent of type 'ancestorType' has to be found</param>
        /// <param name="ancestorType">The type of parent to be found</param>
        /// <returns>The found parent of type 'ancestorType'</returns>
		internal static Element GetParentOfType(this Element current, ElementType ancestorType)
		{
            // Get the first parent that has EelementType:ancestorType
            return GetParentElementsInternal(current, new[]{ancestorType}).FirstOrDefault();
        }

        internal static bool HasParentOfType(Element current, ElementType ancestorType)
        {
            return GetParentOfType(current, ancestorType) != null;
        }

        internal static bool HasChildOfType(Element current, ElementType childType)
        {
            return HasChild(current, (item) => (item.ElementType == childType));
        }

        /// <summary>
        /// Gets the bool value , which indicates whether the provided element has child that matches the selector
        /// </summary>
        internal static bool HasChild(this Element current, Func<Element, bool> selector)
        {
            IContentElement contentElement = current as IContentElement;
            if (contentElement != null)
            {
                foreach (ElementCollection childCollections in contentElement.Content)
                {
                    foreach (Element item in childCollections)
                    {
                        // The search covers all descendants, not just direct children, and stops
                        // at the first match found depth-first.
                        if (selector(item) || HasChild(item, selector))
                        {
                            return true;
                        }
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Gets up 1 level and returns the element and its index in parent collection
        /// </summary>
        /// <param name="element">The element to get up of it's next element</param>
        /// <param name="index">The index of element to get up of it's next element</param>
        private static void GetNextUpperElement(ref Element element, ref int index)
        {
            // Climbs until an ancestor has a following sibling, which becomes the result along
            // with its index. Element and index become null and -1 when no ancestor has one.
            while (element.Parent != null && element.ParentCollection != null)
            {
                Element parent = element.Parent;
                element = parent;
                ElementCollection parentCollection = parent.ParentCollection;
                if (parentCollection == null)
                {
                    break;
                }
                index = parentCollection.IndexOf(parent) + 1;
                if (index < parentCollection.Count)
                {
                    element = parentCollection[index];
                    return;
                }
            }

            element = null;
            index = -1;
        }

        private static Element GetStartElement(ContentPosition position, Element commonAncestor)
        {
            // A start at a non-zero offset, or after real content, covers only part of the parent,
            // so the parent itself is the start.
            if (position.CharOffset != 0 || HasNonBookmarkPredecessors(position.Parent))
            {
                return position.Parent;
            }

            Element result = position.Parent;
            // Climbs while the position is at the very start of each ancestor, so a range starting
            // at the beginning of a container begins at that container. The climb never goes past
            // the common ancestor.
            while (result.Parent != null && result != commonAncestor)
            {
                switch (result.Parent.ElementType)
                {
                    case ElementType.Section:
                        return result;
                    case ElementType.TableRow:
                        // A cell in the first column begins its row, so the climb continues to the
                        // row; a later cell stops it. A row with index 0 likewise lets the climb
                        // reach the table.
                        if (((TableCell)result).ColumnIndex > 0)
                            return result;
                        break;
                    case ElementType.Table:
                        if (((TableRow)result).Index > 0)
                            return result;
                        break;
                    default:
                        if (HasNonBookmarkPredecessors(result))
                            return result;
                        break;
                }

                result = result.Parent;
            }

            return result;
        }

        private static Element GetEndElement(ContentPosition position)
        {
            switch (position.Parent.ElementType)
            {
                // Inside a field or hyperlink the character offset is ignored, and the end depends
                // only on predecessors.
                case ElementType.Field:
                case ElementType.Hyperlink:
                    break;
                default:
                    if (position.CharOffset != 0)
                    {
                        return position.Parent;
                    }

                    break;
            }

            if (HasNonBookmarkPredecessors(position.Parent))
                return position.Parent;
            return position.Parent.Parent;
        }

        internal static bool HasNonBookmarkPredecessors(Element element)
        {
            // An element without a parent or parent collection counts as having predecessors, so
            // callers stop climbing at it.
            if (element.Parent == null || element.ParentCollection == null)
            {
                return true;
            }

            // Bookmark start and end markers hold no content, so an element preceded only by them
            // is still treated as first in its collection.
            for (int i = element.ParentCollection.IndexOf(element) - 1; i >= 0; --i)
            {
                element = element.ParentCollection[i];
                if (element.ElementType != ElementType.BookmarkStart && element.ElementType != ElementType.BookmarkEnd)
                    return true;
            }

            return false;
        }

		/// <summary>
		/// Lists the elements covered by a range in document order: each top-level element is
		/// yielded, then its descendants, then the walk moves to the next sibling or climbs to the
		/// parent's next sibling. Iteration stops when the end element is reached.
		/// </summary>
		internal static IEnumerable<Element> GetChildElementsInternal(ContentRange range, IList<ElementType> filterElements)
		{
		    Element start = GetStartElement(range.Start, range.GetCommonAncestor());
            Element end = GetEndElement(range.End);
            int indexOfStart = start.ParentCollection?.IndexOf(start) ?? -1;
            // When the start position lies inside its parent at a non-zero offset, the parent is
            // only partly covered, so it is not yielded itself, though its descendants still are.
            bool skipStartOfRange = range.Start.CharOffset != 0 && range.Start.Parent == start;
			while (!Equals(start, end))
			{
                if (skipStartOfRange)
                {
                    skipStartOfRange = false;
                }
                else if (filterElements == null || filterElements.Contains(start.ElementType))
                {
                    yield return start;
                }

				foreach (Element item in GetChildElementsInternal(start, true, null))
				{
					// When the end element is met among the descendants, start becomes end, so the
					// outer loop stops after this pass instead of moving to a sibling.
					if (Equals(item, end))
					{
						start = item;
						break;
					}

					if (filterElements != null && !filterElements.Contains(item.ElementType))
						continue;

					yield return item;
				}

                // A start element with no parent collection (index -1) has no siblings to move to,
                // so only its own subtree is walked.
                if (indexOfStart >= 0 && !Equals(start, end))
                {
                    if (++indexOfStart < start.ParentCollection.Count)
                    {
                        start = start.ParentCollection[indexOfStart];
                    }
                    else
                    {
                        // Past the last sibling, this climbs to the next sibling of an ancestor. A
                        // null result means the tree ran out before the end element was met.
                        GetNextUpperElement(ref start, ref indexOfStart);
                    }

                    if (start != null && !Equals(start, end))
                    {
                        continue;
                    }
                }

                // The end element is only yielded when the range ends at a non-zero offset inside
                // it, because only then does the range cover part of its content.
                if (range.End.CharOffset != 0 && range.End.Parent == end && (filterElements == null || filterElements.Contains(end.ElementType)))
				{
					yield return end;
				}

			    break;
			}
		}
    }
}
