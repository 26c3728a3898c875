/*
 * Custom markup whose kind is always SmartTag, holding the same three text values as CustomXml:
 * Element, Uri and Properties.
 */
using System;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document.CustomMarkups;

internal sealed class SmartTag : CustomMarkup
{
	[MethodImpl(MethodImplOptions.NoInlining)]
	public SmartTag() { }

	/// <summary>
	/// A constant kind, unlike RunTrackChange, which takes its kind at construction.
	/// </summary>
	public override CustomMarkupType MarkupType => CustomMarkupType.SmartTag;

	public string Element
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
		[MethodImpl(MethodImplOptions.NoInlining)]
		set { }
	}
	private string element;

	public string Uri
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
		[MethodImpl(MethodImplOptions.NoInlining)]
		set { }
	}
	private string uri;

	public string Properties
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
		[MethodImpl(MethodImplOptions.NoInlining)]
		set { }
	}
	private string properties;
}
