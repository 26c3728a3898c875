using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Collections;

namespace RalsaLin.Document.CustomMarkups
{
    /// <summary>
    /// Represents a collection of element with associated custom markups.
    /// </summary>
    [DebuggerDisplay("Count = {Count}")]
    [DebuggerTypeProxy(typeof(CollectionDebugView))]
    internal sealed class CustomMarkupStore : IEnumerable<KeyValuePair<Element, CustomMarkupElement>>
    {
        /// <summary>
        /// Elements are keyed by reference equality unless Element overrides Equals, and each
        /// element holds at most one entry.
        /// </summary>
        private readonly IDictionary<Element, CustomMarkupElement> elements = new Dictionary<Element, CustomMarkupElement>();

        /// <summary>
        /// Gets the number of element associations contained in this collection.
        /// </summary>
        public int Count => elements.Count;

        /// <summary>
        /// Gets the custom markup element for the specified element.
        /// </summary>
        /// <param name="element">The element to find.</param>
        public CustomMarkupElement this[Element element]
        {
            get
            {
                CustomMarkupElement customMarkupElement;
                // This returns null instead of throwing for an unknown element.
                return elements.TryGetValue(element, out customMarkupElement) ? customMarkupElement : null;
            }
        }

        /// <summary>
        /// Adds the specified custom markup for the specified element.
        /// </summary>
        /// <param name="element">The element.</param>
        /// <param name="markupElement">The custom markup.</param>
        public void Add(Element element, CustomMarkupElement markupElement)
        {
            // This throws ArgumentException for an element that is already present.
            elements.Add(element, markupElement);
        }

        /// <summary>
        /// Returns an enumerator that iterates through this collection.
        /// </summary> 
        public IEnumerator<KeyValuePair<Element, CustomMarkupElement>> GetEnumerator()
        {
            return elements.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }
}
