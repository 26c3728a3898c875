/*
 * A list-backed stack of HTML elements with a nesting limit, case-insensitive lookup by tag name,
 * and removal of an element from any depth.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace RalsaLin.Office.Html.Internal
{
	internal class HtmlElementStack
	{
		private const int MaxElementNesting = 1000;

		private readonly List<HtmlElement> items;

		public HtmlElementStack()
		{
			items = new List<HtmlElement>();
		}

		public void Push(HtmlElement element)
		{
			// The check runs before adding, so the stack holds at most 1001 elements; the next
			// Push throws IOException.
			if (items.Count > MaxElementNesting)
				throw new IOException("Input file or data stream does not conform to the expected file format specification.");
			items.Add(element);
		}

		public HtmlElement Pop()
		{
			if (items.Count == 0)
				return null;
			HtmlElement result = items[items.Count - 1];
			items.RemoveAt(items.Count - 1);
			return result;
		}

		/// <summary>
		/// Removes the topmost occurrence of element even when others lie above it, leaving those
		/// in place. Returns false if it is absent.
		/// </summary>
		public bool Pop(HtmlElement element)
		{
			if (items.Count == 0)
				return false;
			int index = items.LastIndexOf(element);
			if (index < 0)
				return false;
			items.RemoveAt(index);
			return true;
		}

		public HtmlElement Peek()
		{
			if (items.Count <= 0)
				return null;
			return items[items.Count - 1];
		}

		/// <summary>
		/// Compares tag names without regard to case against every entry, not just the top.
		/// </summary>
		public bool Contains(string tag)
		{
			foreach (HtmlElement i in items) {
				if (string.Equals(tag, i.TagName, StringComparison.OrdinalIgnoreCase))
					return true;
			}
			return false;
		}

	}
}
