/*
 * Abstract base for custom markup kinds; each subclass reports its kind through MarkupType.
 */
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document.CustomMarkups;

internal abstract class CustomMarkup
{
	[MethodImpl(MethodImplOptions.NoInlining)]
	protected CustomMarkup() { }

	public abstract CustomMarkupType MarkupType { get; }
}
