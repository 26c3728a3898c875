/*
 * Stores one connection site of a shape geometry as an angle AdjustValue and a position
 * AdjustPoint. Equality, hashing and formatting each pass straight through to those two parts.
 */
using System;
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.DrawingML;

[DebuggerDisplay("{ToString(\"0.###\", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
readonly struct AdjustConnectionSite : IEquatable<AdjustConnectionSite>, IFormattable
{
    public AdjustValue Angle { get; }
    public AdjustPoint Position { get; }

    public AdjustConnectionSite(AdjustValue angle, AdjustPoint position)
    {
        Angle = angle;
        Position = position;
    }

    /// <summary>
    /// XOR of the two part hashes, so equal sites always hash alike. Swapping which part carries a
    /// given hash can collide, and equality settles those cases.
    /// </summary>
    public override int GetHashCode() => Angle.GetHashCode() ^ Position.GetHashCode();

    public bool Equals(AdjustConnectionSite other) => Angle.Equals(other.Angle) && Position.Equals(other.Position);
    public override bool Equals(object? obj) => obj is AdjustConnectionSite value && Equals(value);

    public override string? ToString() => ToString(null, null);
    /// <summary>
    /// The same format and provider go to both parts, so the angle and the position always print
    /// with matching precision and culture.
    /// </summary>
    public string ToString(string? format, IFormatProvider? formatProvider) => string.Format(formatProvider, "Angle = {0}, Position = {1}", Angle.ToString(format, formatProvider), Position.ToString(format, formatProvider));

    public static bool operator ==(AdjustConnectionSite x, AdjustConnectionSite y) => x.Equals(y);
    public static bool operator !=(AdjustConnectionSite x, AdjustConnectionSite y) => !(x == y);
}
