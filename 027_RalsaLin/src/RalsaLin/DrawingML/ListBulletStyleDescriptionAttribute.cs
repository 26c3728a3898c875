/*
 * Attribute, placed at most once on a field, that pairs a list bullet character with the font it
 * is drawn in and compares by both values.
 */
using System;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.DrawingML;

[AttributeUsage(AttributeTargets.Field, AllowMultiple = false)]
internal sealed class ListBulletStyleDescriptionAttribute : Attribute, IEquatable<ListBulletStyleDescriptionAttribute>
{
	public string Character { get; }

	public TextFontData Font { get; }

	/// <summary>
	/// Builds the TextFontData from the font strings and passes null as its fifth argument.
	/// </summary>
	public ListBulletStyleDescriptionAttribute(string character, string? typeface, string? panose, string? pitchFamily, string? charset)
		: this(character, new TextFontData(typeface, panose, pitchFamily, charset, null))
	{
	}

	public ListBulletStyleDescriptionAttribute(string character, TextFontData font)
	{
		Character = character;
		Font = font;
	}

	public override bool Equals(object? obj)
	{
		return Equals(obj as ListBulletStyleDescriptionAttribute);
	}

	public bool Equals([AllowNull] ListBulletStyleDescriptionAttribute other)
	{
		// Character is compared with string ==, which compares content, and Font with the == of
		// TextFontData.
		return this == other || (other != null && Character == other.Character && Font == other.Font);
	}

	public override int GetHashCode()
	{
		return HashCode.Combine(Character?.GetHashCode() ?? 0, Font.GetHashCode());
	}
}
