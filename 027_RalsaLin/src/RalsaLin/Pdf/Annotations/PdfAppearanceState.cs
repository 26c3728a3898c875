/*
 * A small value type that wraps an optional PDF name and compares by that name. A null name is the
 * empty state, and the free-text appearance stores its normal form under that empty state.
 */
using System;
using System.Diagnostics;

namespace RalsaLin.Pdf.Annotations;

[DebuggerDisplay("{value}")]
internal readonly struct PdfAppearanceState : IEquatable<PdfAppearanceState>
{
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal readonly Objects.PdfName? value;

    internal PdfAppearanceState(Objects.PdfName? value)
    {
        this.value = value;
    }

    /// <summary>
    /// The string is passed to PdfName.Create, and the name that call returns becomes the state.
    /// </summary>
    public PdfAppearanceState(string? value) : this(Objects.PdfName.Create(value))
    {
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal bool IsEmpty
    {
        get { return value is null; }
    }

    /// <summary>
    /// The empty state prints as an empty string instead of throwing.
    /// </summary>
    public override string ToString()
    {
        if (value is null)
            return string.Empty;
        return value.ToString();
    }

    /// <summary>
    /// An empty state equals only another empty state. A named state defers to PdfName.Equals.
    /// </summary>
    public bool Equals(PdfAppearanceState other)
    {
        if (value is null)
            return other.value is null;
        return value.Equals(other.value);
    }

    public override bool Equals(object? obj)
    {
        if (obj is not PdfAppearanceState other)
            return false;
        return Equals(other);
    }

    /// <summary>
    /// Every empty state hashes to 0. This keeps the hash consistent with Equals, which treats all
    /// empty states as equal.
    /// </summary>
    public override int GetHashCode()
    {
        if (value is null)
            return 0;
        return value.GetHashCode();
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfAppearanceState Empty = new((Objects.PdfName?)null);

    public static bool operator ==(PdfAppearanceState first, PdfAppearanceState second) =>
        first.Equals(second);

    public static bool operator !=(PdfAppearanceState first, PdfAppearanceState second) =>
        !(first == second);
}
