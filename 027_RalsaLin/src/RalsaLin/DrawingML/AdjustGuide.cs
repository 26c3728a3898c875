/*
 * Pairs a guide name with its formula. Equality, hashing and formatting combine both parts, and
 * the name is compared as an ordinal string.
 */
using System;
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.DrawingML;

[DebuggerDisplay("{ToString(\"0.###\", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
readonly struct AdjustGuide : IEquatable<AdjustGuide>, IFormattable
{
    public string Name { get; }
    public AdjustGuideFormula Formula { get; }

    public AdjustGuide(string name, AdjustGuideFormula formula)
    {
        Name = name;
        Formula = formula;
    }

    public override int GetHashCode() => Name.GetHashCode() ^ Formula.GetHashCode();

    public bool Equals(AdjustGuide other) => Name == other.Name && Formula.Equals(other.Formula);
    public override bool Equals(object? obj) => obj is AdjustGuide value && Equals(value);

    public override string ToString() => ToString(null, null);
    /// <summary>
    /// The format and provider apply only to the formula; the name is always printed as stored.
    /// </summary>
    public string ToString(string? format, IFormatProvider? formatProvider) => Name + " = " + Formula.ToString(format, formatProvider);

    public static bool operator ==(AdjustGuide x, AdjustGuide y) => x.Equals(y);
    public static bool operator !=(AdjustGuide x, AdjustGuide y) => !(x == y);
}
