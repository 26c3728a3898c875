/*
 * Static helpers over document elements whose bodies ignore their arguments and return fixed
 * values: null from LowerDepth and from all three child lookups, zero from GetDepth.
 */
using System.Collections.Generic;
using RalsaLin.Office.Document.Utilities;

namespace RalsaLin.Office.Document
{
    internal static class ElementUtilities
    {
        /// <summary>
        /// Neither element nor levels is read, so callers receive null for any depth change,
        /// including zero levels.
        /// </summary>
        internal static Element LowerDepth(Element element, int levels)
        {
            return null;
        }

        internal static int GetDepth(Element element)
        {
            return 0;
        }

        internal static IEnumerable<Element> GetChildElementsInternal(Element element, bool recursively, IList<ElementType> filterElements)
        {
            return null;
        }

        /// <summary>
        /// This overload adds includeFieldInstructions; like the three-argument overload it returns
        /// null whatever the filter list holds.
        /// </summary>
        internal static IEnumerable<Element> GetChildElementsInternal(Element element, bool recursively, bool includeFieldInstructions, IList<ElementType> filterElements)
        {
            return null;
        }

        internal static IEnumerable<ElementCollection> GetChildElementCollections(Element element, bool includeFieldInstructions)
        {
            return null;
        }
    }
}
