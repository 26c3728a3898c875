/*
 * Maps each Element to its CustomMarkupElement through a dictionary and exposes the entries as
 * key/value pairs for enumeration.
 */
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document.CustomMarkups;

/// <summary>
/// In the debugger the store appears as a collection view headed by its Count, not as its private
/// dictionary.
/// </summary>
[DebuggerTypeProxy(typeof(External.Collections.CollectionDebugView))]
[DebuggerDisplay("Count = {Count}")]
internal sealed class CustomMarkupStore : IEnumerable<KeyValuePair<Element, CustomMarkupElement>>
{
	/// <summary>
	/// Keyed by Element, so one element holds at most one markup element; readonly fixes the
	/// dictionary reference after construction, though entries can still change.
	/// </summary>
	private readonly IDictionary<Element, CustomMarkupElement> elements;

	[MethodImpl(MethodImplOptions.NoInlining)]
	public CustomMarkupStore() { }

	public int Count
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return 0; }
	}

	public CustomMarkupElement this[Element element]
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void Add(Element element, CustomMarkupElement markupElement)
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public IEnumerator<KeyValuePair<Element, CustomMarkupElement>> GetEnumerator()
	{
		return null;
	}

	/// <summary>
	/// Required because IEnumerable&lt;T&gt; inherits the non-generic IEnumerable.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
	{
		return null;
	}
}
