/*
 * Custom markup whose kind is always CustomXml, carrying three text values: Element, Uri and
 * Properties.
 */
using System;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document.CustomMarkups;

internal sealed class CustomXml : CustomMarkup
{
	[MethodImpl(MethodImplOptions.NoInlining)]
	public CustomXml() { }

	/// <summary>
	/// The kind is a constant, so every CustomXml instance reports the same MarkupType.
	/// </summary>
	public override CustomMarkupType MarkupType => CustomMarkupType.CustomXml;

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

	/// <summary>
	/// Properties is one string rather than separate entries.
	/// </summary>
	public string Properties
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
		[MethodImpl(MethodImplOptions.NoInlining)]
		set { }
	}
	private string properties;
}
