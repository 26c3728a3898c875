/*
 * Attached to a field, this records a bullet character and the font used to draw it, and compares
 * by value over those two.
 */
using System;

namespace RalsaLin.Office.DrawingML;

[AttributeUsage(AttributeTargets.Field, AllowMultiple = false)]
sealed class ListBulletStyleDescriptionAttribute
    : Attribute,
    IEquatable<ListBulletStyleDescriptionAttribute>
{
    public string Character
    { get; }

    public TextFontData Font
    { get; }

    /// <summary>
    /// Builds a TextFontData from the four font strings, passing null as its fifth argument, then
    /// chains to the two-argument constructor.
    /// </summary>
    public ListBulletStyleDescriptionAttribute(
        string character,
        string typeface,
        string panose,
        string pitchFamily,
        string charset)
        : this(
              character,
              new TextFontData(
                  typeface,
                  panose,
                  pitchFamily,
                  charset,
                  null))
    { }

    public ListBulletStyleDescriptionAttribute(string character, TextFontData font)
    {
        this.Character = character;
        this.Font = font;
    }

    public override bool Equals(object obj)
    {
        return this.Equals(obj as ListBulletStyleDescriptionAttribute);
    }

    /// <summary>
    /// Character uses string value equality, and Font uses TextFontData's == operator.
    /// </summary>
    public bool Equals(ListBulletStyleDescriptionAttribute other)
    {
        return ReferenceEquals(this, other)
          || other != null
          && this.Character == other.Character
          && this.Font == other.Font;
    }

    /// <summary>
    /// A null Character hashes as 0.
    /// </summary>
    public override int GetHashCode()
    {
        return HashCode.Combine(
            this.Character?.GetHashCode() ?? 0,
            this.Font.GetHashCode());
    }
}
