using System.Collections.Generic;
using System.IO;

namespace RalsaLin.Html.Internal
{
    /// <summary>
    /// Stack of currently open elements. The parser may also remove an element from the middle of
    /// the stack by reference.
    /// </summary>
    internal class HtmlElementStack
    {
        // This is for safety only, for bad HTML files and infinite loops!
        // Value not tested on how many elements could open with just pure <element>
        // To be safe, this can be doubled from the largest value tested.
        //
        // Additionally, with max: now it can only crash with OutOfMemory and not a stack overflow.
        private const int MaxElementNesting = 1000;

        private readonly List<HtmlElement> items;

        public HtmlElementStack()
        {
            items = new List<HtmlElement>();
        }

        public void Push(HtmlElement element)
        {
            // The check runs before the add, so up to MaxElementNesting + 1 elements can be held
            // before a push throws.
            if (items.Count > MaxElementNesting)
                throw new IOException("Input file or data stream does not conform to the expected file format specification.");

            items.Add(element);
        }

        public HtmlElement Pop()
        {
            if (items.Count == 0)
                return null;

            var item = items[items.Count - 1];
            items.RemoveAt(items.Count - 1);
            return item;
        }

        public bool Pop(HtmlElement element)
        {
            if (items.Count == 0)
                return false;

            // Removes the most recent occurrence only, leaving any elements above it in place.
            var index = items.LastIndexOf(element);
            if (index < 0)
                return false;

            items.RemoveAt(index);
            return true;
        }

        public HtmlElement Peek()
        {
            if (items.Count > 0)
                return items[items.Count - 1];
            return null;
        }

        public bool Contains(string tag)
        {
            foreach (var element in items)
            {
                // The tag name match ignores case, across the whole stack.
                if (string.Equals(tag, element.TagName, System.StringComparison.OrdinalIgnoreCase))
                    return true;
            }
            return false;
        }
    }
}
