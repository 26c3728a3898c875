/*
 * Base for the format data classes: equality goes through the subclass's EqualsData, and sealing
 * stores the computed hash code so it is never recomputed. The value -1 means unsealed, and
 * computed codes are masked to be non-negative so they can never be mistaken for it. Clone makes a
 * memberwise copy, unseals it and lets the subclass translate object members through a clone
 * context.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
    internal abstract class PdfFormatData<T> : IEquatable<T> where T : PdfFormatData<T>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int hashCode = -1;

        protected PdfFormatData()
        {
        }

        protected abstract PdfContentFormatTypes FormatTypes { get; }

        public bool IsSealed
        {
            get => this.hashCode != -1;
            // The assigned value is ignored: any assignment, even false, seals the object.
            protected set => this.Seal();
        }

        /// <summary>
        /// True without comparison when PdfFormatHelper.IsSet does not report this data's format
        /// type in formatTypes; otherwise only the same instance counts as equal.
        /// </summary>
        public bool EqualsRendering(PdfFormatData<T> other, PdfContentFormatTypes formatTypes) => !PdfFormatHelper.IsSet(this.FormatTypes, formatTypes) || ReferenceEquals(this, other);

        public bool Equals(T? other) => ReferenceEquals(other, this) || this.EqualsData(other);

        public sealed override bool Equals(object? obj)
        {
            if (obj is not T formatData)
            {
                return false;
            }
            return this.Equals(formatData);
        }

        public sealed override int GetHashCode() => this.hashCode != -1 ? this.hashCode : this.CalculateHashCode();

        public void Seal() => this.hashCode = this.CalculateHashCode();

        private int CalculateHashCode()
        {
            var hashCode = new HashCode();
            this.AddHashCodes(ref hashCode);
            // Clearing the sign bit keeps results from 0 to Int32.MaxValue, so a computed code
            // never equals the -1 marker; for example -5 becomes 2147483643.
            return hashCode.ToHashCode() & Int32.MaxValue; // Keeping it positive for simplicity.
        }

        protected abstract bool EqualsData(T other);

        protected abstract void AddHashCodes(ref HashCode hashCode);

        /// <summary>
        /// The copy starts unsealed because its hash code is reset before the subclass replaces
        /// object members, which may change the hash.
        /// </summary>
        public T Clone(PdfCloneContext context)
        {
            var formatData = (T)this.MemberwiseClone();
            formatData.hashCode = -1;
            formatData.CloneDeepMembers(context);
            return formatData;
        }

        protected virtual void CloneDeepMembers(PdfCloneContext? context)
        {
        }

        protected void Set<TValue>(ref TValue field, TValue value) => field = value;

        /// <summary>
        /// Only container values are replaced, by the context's copy of that container; other
        /// objects and null stay as they are.
        /// </summary>
        protected static void CloneField(ref PdfBasicObject? field, PdfCloneContext context)
        {
            if (field?.IsContainer == true)
            {
                field = context.GetOrClone((PdfBasicContainer)field);
            }
        }
    }
}
