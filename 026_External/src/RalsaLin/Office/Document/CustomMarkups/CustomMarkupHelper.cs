/*
 * Static operations linking document elements to custom markup: Start and End each take an element
 * plus a markup, Get returns the element's CustomMarkupElement, Clone works from a source onto its
 * copy, and IsValid checks one element.
 */
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document.CustomMarkups;

internal static class CustomMarkupHelper
{
	[MethodImpl(MethodImplOptions.NoInlining)]
	public static CustomMarkupElement Get(Element element)
	{
		return null;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static void Start(Element element, CustomMarkup markup)
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static void End(Element element, CustomMarkup markup)
	{
	}

	//element is the new element (clone), source is the original
	[MethodImpl(MethodImplOptions.NoInlining)]
	public static void Clone(Element element, Element source)
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static bool IsValid(Element element)
	{
		return true;
	}

	/// <summary>
	/// Works on a position inside an ElementCollection for a given markup, alongside IsValidEnd,
	/// rather than on a lone element.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	private static bool IsValidStart(ElementCollection elements, int index, CustomMarkup markup)
	{
		return true;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private static bool IsValidEnd(ElementCollection elements, int index, CustomMarkup markup)
	{
		return true;
	}
}
