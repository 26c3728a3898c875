/*
 * Custom markup whose kind is always StructuredDocumentTag, holding two text values: Properties
 * and EndCharacterProperties.
 */
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document.CustomMarkups;

internal sealed class StructuredDocumentTag : CustomMarkup
{
	[MethodImpl(MethodImplOptions.NoInlining)]
	public StructuredDocumentTag() { }

	public override CustomMarkupType MarkupType => CustomMarkupType.StructuredDocumentTag;

	public string Properties
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
		[MethodImpl(MethodImplOptions.NoInlining)]
		set { }
	}
	private string properties;

	/// <summary>
	/// Kept as a separate string from Properties, with its own backing field.
	/// </summary>
	public string EndCharacterProperties
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
		[MethodImpl(MethodImplOptions.NoInlining)]
		set { }
	}
	private string endCharacterProperties;
}
