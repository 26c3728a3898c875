namespace RalsaLin.Office.Pdf;

using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;

/// <summary>
/// Provides a set of extension methods for the <see cref="PdfVersion"/> enumeration.
/// </summary>
internal static class PdfVersionHelper
{
    /// <summary>
    /// Splits a <see cref="PdfVersion" /> structure to its integral parts.
    /// </summary>
    public static void ToMajorMinor(this PdfVersion value, out int major, out int minor)
    {
        // A version is stored as major*10+minor, so 17 splits into 1 and 7. This only works while
        // each minor version is a single digit.
        int version = (int)value;

        major = version / 10;
        minor = version % 10;
    }

    /// <summary>
    /// Creates a new <see cref="PdfVersion"/> structure from its integral parts.
    /// </summary>
    public static PdfVersion FromMajorMinor(int major, int minor)
    {
        // The inverse of ToMajorMinor: major 2 and minor 0 give 20.
        return (PdfVersion)((major * 10) + minor);
    }

    /// <summary>
    /// Compares this <see cref="PdfVersion" /> structure to a specified <see cref="PdfVersion" /> structure.
    /// It returns an integer that indicates whether the value of this instance is less than, equal to,
    /// or greater than the value of the specified instance.
    /// </summary>
    public static int CompareTo(this PdfVersion @this, PdfVersion other)
    {
        // Only the sign of the result has meaning; the size of the difference does not.
        return (int)@this - (int)other;
    }

    /// <summary>
    /// Compares this <see cref="Nullable{PdfVersion}" /> structure to a specified
    /// <see cref="Nullable{PdfVersion}" /> structure. It returns an integer that indicates whether the value
    /// of this instance is less than, equal to, or greater than the value of the specified instance.
    /// </summary>
    public static int CompareTo(this PdfVersion? @this, PdfVersion? other)
    {
        // A null version counts as 0, so it sorts below every real version.
        return (int)@this.GetValueOrDefault() - (int)other.GetValueOrDefault();
    }

    /// <summary>
    /// Gets higher instance from two <see cref="Nullable{PdfVersion}" /> structure.
    /// </summary>
    [return: NotNullIfNotNull("this")]
    [return: NotNullIfNotNull("other")]
    public static PdfVersion? ToHigher(this PdfVersion? @this, PdfVersion? other)
    {
        // When the two versions are equal, or when other is null, this instance is returned.
        if (@this.CompareTo(other) < 0)
        {
            return other;
        }
        else
        {
            return @this;
        }
    }

    /// <summary>
    /// Gets higher instance from two <see cref="PdfVersion" /> structure.
    /// </summary>
    public static PdfVersion ToHigher(this PdfVersion @this, PdfVersion other)
    {
        // When the two versions are equal, this instance is returned.
        if (@this.CompareTo(other) < 0)
        {
            return other;
        }
        else
        {
            return @this;
        }
    }
}
