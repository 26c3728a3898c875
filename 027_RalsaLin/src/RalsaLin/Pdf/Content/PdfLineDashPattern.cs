/*
 * Holds a PDF line dash pattern: an array of dash and gap lengths plus a phase. The public
 * constructor validates its input, while the internal one and FromArray accept values as they are.
 * A null array stands for "no dashes", so the default struct equals a solid pattern with phase 0.
 * Equality and hashing use PdfDoubleComparer for every number, and ToString uses a predefined name
 * when PdfLineDashPatterns has one.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content;

internal struct PdfLineDashPattern : IEquatable<PdfLineDashPattern>
{
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly double[]? array;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal double[] ArrayOrEmpty => array ?? Empty<double>.Array;

    /// <summary>
    /// Wraps the stored array in a new read-only view on each call.
    /// </summary>
    public IList<double> Array => new ReadOnlyCollection<double>(ArrayOrEmpty);

    public double Phase { get; }

    public PdfLineDashPattern(double phase, params double[] array)
    {
        // PdfNumber.Verify returns the number it checks, so its result is compared directly.
        if (PdfNumber.Verify(phase) < 0)
        {
            throw new ArgumentOutOfRangeException(nameof(phase), phase, "Line dash pattern's phase is negative.");
        }

        // A phase is only meaningful with dashes, so a non-zero phase with an empty array is
        // rejected.
        if (phase > 0 && array.Length == 0)
        {
            throw new ArgumentOutOfRangeException(nameof(phase), phase, "Line dash pattern's phase is not zero if no dashes/gaps are specified.");
        }

        double total = 0;
        for (int i = 0; i < array.Length; i++)
        {
            double value = PdfNumber.Verify(array[i]);
            // Written as !(value >= 0) so that NaN is rejected too.
            if (!(value >= 0))
            {
                throw new ArgumentException(Messages.Format("Line dash pattern's dash/gap at index {0} is negative.", i), nameof(array));
            }

            total += value;
        }

        // The sum catches arrays of zeros only: [0, 0] is rejected, while [0, 3] is accepted.
        if (array.Length > 0 && total == 0)
        {
            throw new ArgumentException("Line dash pattern's dashes/gaps are all zero.", nameof(array));
        }

        Phase = phase;
        // The caller's array is stored as given, not copied.
        this.array = array;
    }

    /// <summary>
    /// Performs no validation; used by FromArray and the predefined patterns.
    /// </summary>
    internal PdfLineDashPattern(double[]? array, double phase)
    {
        this.array = array;
        Phase = phase;
    }

    internal static PdfLineDashPattern FromArray(PdfArray? dashArray, double dashPhase = default)
    {
        // A missing or empty dash array yields a solid pattern that still keeps the given phase.
        if (dashArray is null || dashArray.Count == 0)
        {
            return new PdfLineDashPattern(default(double[]), dashPhase);
        }

        // Reuses the PdfNumberCollection already attached to the array if there is one; otherwise
        // it wraps the array in a new one.
        var array = ((IEnumerable<double>)(dashArray.AttachedObject as PdfNumberCollection ?? new PdfNumberCollection(dashArray, null))).ToArray();
        return new PdfLineDashPattern(array, dashPhase);
    }

    internal PdfArray? ToArray()
    {
        double[] arrayOrEmpty = ArrayOrEmpty;
        // A solid pattern yields null rather than an empty PdfArray. The phase is never part of
        // the result.
        if (arrayOrEmpty.Length == 0)
        {
            return null;
        }

        PdfArray result = PdfArray.Create(arrayOrEmpty.Length);
        for (int i = 0; i < arrayOrEmpty.Length; i++)
        {
            result.Add(PdfNumber.Create(arrayOrEmpty[i]));
        }

        return result;
    }

    public override string ToString()
    {
        // Phase 3 with [8, 4] prints "3 [8 4]"; with phase 0 the phase is omitted, giving "[8 4]".
        return PdfLineDashPatterns.GetName(this) ?? ((Phase is 0 ? string.Empty : Phase.ToString() + ' ') + '[' + Messages.Join(ArrayOrEmpty, " ") + ']');
    }

    public bool Equals(PdfLineDashPattern other)
    {
        double[] dashArray = ArrayOrEmpty;
        double[] otherDashArray = other.ArrayOrEmpty;
        // Length and phase are checked first, so the element loop only runs for arrays of equal
        // length.
        if (dashArray.Length != otherDashArray.Length || !PdfDoubleComparer.Default.Equals(Phase, other.Phase))
        {
            return false;
        }

        // Shared arrays, such as two copies of one struct, are equal without comparing elements.
        if (ReferenceEquals(dashArray, otherDashArray))
        {
            return true;
        }

        for (int i = 0; i < dashArray.Length; i++)
        {
            if (!PdfDoubleComparer.Default.Equals(dashArray[i], otherDashArray[i]))
            {
                return false;
            }
        }

        return true;
    }

    public override bool Equals(object? obj)
    {
        if (obj is PdfLineDashPattern other)
        {
            return Equals(other);
        }

        return false;
    }

    public override int GetHashCode()
    {
        // Each element and the phase are hashed through the same comparer Equals uses, so equal
        // patterns get equal hashes.
        HashCode hashCode = new();
        double[] arrayOrEmpty = ArrayOrEmpty;
        for (int i = 0; i < arrayOrEmpty.Length; i++)
        {
            hashCode.Add(PdfDoubleComparer.Default.GetHashCode(arrayOrEmpty[i]));
        }

        hashCode.Add(PdfDoubleComparer.Default.GetHashCode(Phase));
        return hashCode.ToHashCode();
    }

    public static bool operator ==(PdfLineDashPattern first, PdfLineDashPattern second)
    {
        return first.Equals(second);
    }

    public static bool operator !=(PdfLineDashPattern first, PdfLineDashPattern second)
    {
        return !(first == second);
    }
}
