/*
 * Pairs one CustomMarkup with the CustomMarkupRanges it spans, as a single value that Clone can
 * duplicate.
 */
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document.CustomMarkups;

internal sealed class CustomMarkupElement
{
	[MethodImpl(MethodImplOptions.NoInlining)]
	public CustomMarkupElement(CustomMarkup markup, CustomMarkupRanges ranges) { }

	[MethodImpl(MethodImplOptions.NoInlining)]
	public CustomMarkupElement Clone()
	{
		return null;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public override string ToString()
	{
		return null;
	}

	public CustomMarkup Markup
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
		// The private setter means the paired markup can only be replaced from inside this class,
		// while Ranges stays publicly settable.
		[MethodImpl(MethodImplOptions.NoInlining)]
		private set { }
	}
	private CustomMarkup markup;

	public CustomMarkupRanges Ranges
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
		[MethodImpl(MethodImplOptions.NoInlining)]
		set { }
	}
	private CustomMarkupRanges ranges;
}
