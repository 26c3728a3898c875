/*
 * Wraps an optional PDF name as a small value type so appearance states can be compared, hashed
 * and printed. A null name is the empty state: it prints as an empty string, hashes to zero and
 * equals only another empty state, and Empty holds that value.
 */
using RalsaLin.Office.Pdf.Objects;
using System;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Annotations
{
    internal struct PdfAppearanceState : IEquatable<PdfAppearanceState>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly PdfName? value;

        internal PdfAppearanceState(PdfName? value)
        {
            this.value = value;
        }

        /// <summary>
        /// Converts the string with PdfName.Create and stores the result through the internal
        /// constructor, so both constructors fill the same field.
        /// </summary>
        public PdfAppearanceState(string? value) : this(PdfName.Create(value))
        {
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsEmpty => value is null;

        public override string ToString() => value is null ? string.Empty : value.ToString();

        public bool Equals(PdfAppearanceState other)
            => value is null ? other.value is null : value.Equals(other.value);

        public override bool Equals(object? obj) => obj is PdfAppearanceState other && Equals(other);

        public override int GetHashCode() => value is null ? 0 : value.GetHashCode();

        public static bool operator ==(PdfAppearanceState first, PdfAppearanceState second) => first.Equals(second);

        public static bool operator !=(PdfAppearanceState first, PdfAppearanceState second) => !(first == second);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfAppearanceState Empty = new PdfAppearanceState((PdfName?)null);
    }
}
