using System;

namespace RalsaLin.Document.CustomMarkups
{
    /// <summary>
    /// Provides methods for managing custom markups.
    /// </summary>
    internal static class CustomMarkupHelper
    {
        /// <summary>
        /// Gets the markup associated with the specified element.
        /// </summary> 
        public static CustomMarkupElement Get(Element element)
        {
            // This returns null when the element has no markup.
            return element.Document.CustomMarkups[element];
        }

        /// <summary>
        /// Adds an OpenXml markup range start to the specified element using the specified custom markup.
        /// </summary> 
        public static void Start(Element element, CustomMarkup markup)
        {
            // This throws if the element already has markup, because the store refuses duplicate
            // keys.
            if (element != null)
            {
                element.Document.CustomMarkups.Add(element, new CustomMarkupElement(markup, CustomMarkupRanges.Start));
            }
        }

        /// <summary>
        /// Adds an OpenXml markup range end to the specified element using the specified custom markup.
        /// </summary> 
        public static void End(Element element, CustomMarkup markup)
        {
            if (element == null)
            {
                return;
            }

            // Get existing markup
            var customMarkupElement = element.Document.CustomMarkups[element];
            // If the element already holds a start, End is added so that the element covers a
            // Complete range.
            if (customMarkupElement != null)
            {
                // Add end range
                customMarkupElement.Ranges |= CustomMarkupRanges.End;
            }
            else
            {
                element.Document.CustomMarkups.Add(element, new CustomMarkupElement(markup, CustomMarkupRanges.End));
            }
        }

        /// <summary>
        /// Clones the markups applied to the specified source element.
        /// </summary> 
        public static void Clone(Element element, Element source)
        {
            // Get source markup
            var customMarkupElement = source.Document.CustomMarkups[source];
            if (customMarkupElement != null)
            {
                // Clone markup
                element.Document.CustomMarkups.Add(element, customMarkupElement.Clone());
            }
        }

        /// <summary>
        /// Determines whether the specified element has valid markup match.
        /// </summary> 
        public static bool IsValid(Element element)
        {
            if (element.ParentCollection == null)
            {
                return false;
            }

            // Get markup
            var customMarkupElement = Get(element);
            if (customMarkupElement == null)
            {
                return false;
            }

            switch (customMarkupElement.Ranges)
            {
                case CustomMarkupRanges.Complete:
                    return true;
                case CustomMarkupRanges.None:
                    return false;
                case CustomMarkupRanges.Start:
                    // Starting from the next sibling, the first element that has any markup must
                    // be an End that uses the same markup instance. An intervening markup,
                    // including a nested one, makes this false.
                    return IsValidStart(element.ParentCollection, element.ParentCollection.IndexOf(element) + 1, customMarkupElement.Markup);
                case CustomMarkupRanges.End:
                    // This searches backwards from the previous sibling for the first marked
                    // element, which must be a Start with the same markup instance.
                    return IsValidEnd(element.ParentCollection, element.ParentCollection.IndexOf(element) - 1, customMarkupElement.Markup);
            }

            return false;
        }

        private static bool IsValidStart(ElementCollection elements, int index, CustomMarkup markup)
        {
            for (int i = index; i < elements.Count; i++)
            {
                var customMarkupElement = Get(elements[i]);
                if (customMarkupElement != null)
                {
                    return customMarkupElement.Ranges == CustomMarkupRanges.End
                        && customMarkupElement.Markup == markup;
                }
            }

            return false;
        }

        private static bool IsValidEnd(ElementCollection elements, int index, CustomMarkup markup)
        {
            for (int i = index; i >= 0; i--)
            {
                var customMarkupElement = Get(elements[i]);
                if (customMarkupElement != null)
                {
                    return customMarkupElement.Ranges == CustomMarkupRanges.Start
                        && customMarkupElement.Markup == markup;
                }
            }

            return false;
        }
    }
}
