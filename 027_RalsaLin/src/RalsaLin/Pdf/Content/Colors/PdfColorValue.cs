/*
 * Immutable color values: a fixed set of colorant numbers, optionally paired with a pattern,
 * viewed as a read-only IList<double>. Create picks a storage class by colorant count (one, three,
 * four, or an array for any other count) and wraps the result when a pattern is given. Equality
 * and hashing compare colorants through PdfDoubleComparer and patterns by reference. Subclasses
 * replace the colorant comparison and hashing with unrolled versions that must stay consistent
 * with the base rules. Initial-value classes stand for a color space's starting color and report
 * IsInitial.
 */
namespace RalsaLin.Pdf.Content.Colors
{
    using Content.Patterns;
    using RalsaLin;
    using Objects;
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Linq;
    using System.Text;

    /// <summary>
    /// Represents the color to be applied to a <see cref="PdfFilledObject"/> or <see cref="PdfObject"/>.
    /// </summary>
    internal abstract class PdfColorValue : IEquatable<PdfColorValue>, IList<double>
    {
        protected PdfColorValue() { }

        /// <summary>
        /// Number of colorants of the color value.
        /// </summary>
        public abstract int ColorantCount { get; }

        /// <summary>
        /// Retrieves the colorant with 0-based index <paramref name="colorantIndex"/>.
        /// </summary>
        protected abstract double GetColorant(int colorantIndex);

        /// <summary>
        /// Builds the colorant part first, then combines it with the pattern. With no pattern the
        /// colorant value is returned, which is null when colorants is null. A pattern with
        /// colorants yields an uncolored tiling pattern value, and a pattern alone yields a pattern
        /// value with zero colorants. Example: colorants {0.5} plus a pattern give ColorantCount 1
        /// and that Pattern.
        /// </summary>
        internal static PdfColorValue Create(IList<double> colorants, PdfPattern pattern = null, bool useColorantsArray = false)
        {
            PdfColorValue value = Create(colorants, useColorantsArray);

            if (pattern == null)
            {
                return value;
            }

            if (value != null)
            {
                return new PdfColorValueUncoloredTilingPattern(value, pattern);
            }

            return new PdfColorValuePattern(pattern);
        }

        /// <summary>
        /// Counts 1, 3 and 4 get fixed-field classes; every other count, including 0 and 2, goes to
        /// PdfColorValueN. With useColorantsArray set, the list must itself be a double[] and that
        /// same array is stored, so the caller must not change it afterwards. Otherwise ToArray
        /// makes a private copy.
        /// </summary>
        private static PdfColorValue Create(IList<double> colorants, bool useColorantsArray)
        {
            if (colorants != null)
            {
                switch (colorants.Count)
                {
                    case 1:
                        return new PdfColorValue1(colorants[0]);
                    case 3:
                        return new PdfColorValue3(colorants[0], colorants[1], colorants[2]);
                    case 4:
                        return new PdfColorValue4(colorants[0], colorants[1], colorants[2], colorants[3]);
                    default:
                        return new PdfColorValueN(useColorantsArray ? (double[])colorants : colorants.ToArray());
                }
            }

            return null;
        }

        /// <summary>
        /// Null for plain colorant values; only the pattern-carrying subclasses override it.
        /// </summary>
        public virtual PdfPattern Pattern
        {
            get { return null; }
        }

        /// <summary>
        /// True only for the starting-color classes. Device spaces test it to write their default
        /// operands instead of reading colorants.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual bool IsInitial
        {
            get { return false; }
        }

        /// <summary>
        /// Indexing goes straight to GetColorant, so out-of-range behavior belongs to each
        /// subclass. The three- and four-colorant classes return NaN, the array class throws from
        /// the array, and the one-colorant class returns its value for any index.
        /// </summary>
        public double this[int colorantIndex]
        {
            [DebuggerStepThrough]
            get { return GetColorant(colorantIndex); }
        }

        // if the value contains a pattern, it adds the specified PdfDocument;
        // otherwise returns this value;
        internal virtual PdfColorValue CloneIfNeeded(PdfDocument document)
        {
            return this;
        }

        // if the value contains a pattern, clone it in the specified context; otherwise return this value
        internal virtual PdfColorValue Clone(PdfCloneContext context)
        {
            return this;
        }

        #region Object overrides

        /// <summary>
        /// Returns a human readable form of this <see cref="PdfColorValue"/>.
        /// </summary>
        public sealed override string ToString()
        {
            // Each colorant is written as "c; ", in the current culture's number format. Then
            // either the pattern is appended after the last separator or the trailing "; " is cut.
            // Example: colorants 0, 0.5, 1 give "0; 0.5; 1", and a pattern-only value gives just
            // "Pattern = ...".
            StringBuilder sb = StringBuilderCache.Acquire();
            for (int i = 0; i < ColorantCount; i++)
            {
                sb.AppendFormat("{0}; ", this[i]);
            }

            if (Pattern != null)
            {
                sb.AppendFormat("Pattern = {0}", Pattern.ToString());
            }
            else if (sb.Length >= 2)
            {
                // This is only reached when at least one colorant was written, because an empty
                // value leaves the builder shorter than two characters.
                sb.Length -= 2;
            }

            // Returns the builder to the shared cache, so sb must not be used after this call.
            return StringBuilderCache.ReleaseAndToString(sb);
        }

        /// <summary>
        /// Checks run cheapest first: reference identity, colorant count, pattern identity, then
        /// the colorants themselves.
        /// </summary>
        public bool Equals(PdfColorValue other)
        {
            if (other == null)
            {
                return false;
            }

            if (this == other)
            {
                return true;
            }

            if (this.ColorantCount != other.ColorantCount)
            {
                return false;
            }

            if (this.Pattern != other.Pattern) // intentional reference equality check, not virtual method
            {
                return false;
            }

            // Dispatches to this instance's override, which reads other through its indexer when
            // the concrete types differ.
            return EqualColorants(other);
        }

        /// <summary>
        /// Compares by position with PdfDoubleComparer rather than ==. Equals has already matched
        /// the counts, so other[i] is within range.
        /// </summary>
        protected virtual bool EqualColorants(PdfColorValue other)
        {
            for (int i = 0; i < ColorantCount; i++)
            {
                if (!PdfDoubleComparer.Default.Equals(this[i], other[i]))
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Any object that is not a color value, including null, compares unequal.
        /// </summary>
        public sealed override bool Equals(Object obj)
        {
            PdfColorValue other = obj as PdfColorValue;
            if (other == null)
            {
                return false;
            }

            return Equals(other);
        }

        /// <summary>
        /// Sealed so that every subclass hashes through AddHashCodes, using the same comparer that
        /// Equals uses.
        /// </summary>
        public sealed override int GetHashCode()
        {
            HashCode hashCode = default;
            AddHashCodes(ref hashCode);

            return hashCode.ToHashCode();
        }

        /// <summary>
        /// Adds each colorant's comparer hash in order, then the pattern's hash when there is one.
        /// Overrides must produce the same sequence for values that Equals treats as equal.
        /// </summary>
        public virtual void AddHashCodes(ref HashCode hashCode)
        {
            for (int i = 0; i < ColorantCount; i++)
            {
                hashCode.Add(PdfDoubleComparer.Default.GetHashCode(this[i]));
            }

            if (Pattern != null)
            {
                hashCode.Add(Pattern.GetHashCode());
            }
        }

        #endregion

        #region IList<double> implementation

        /// <summary>
        /// Reported as read-only; every mutating member below throws NotSupportedException.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool ICollection<double>.IsReadOnly
        {
            [DebuggerStepThrough]
            get { return true; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int ICollection<double>.Count
        {
            [DebuggerStepThrough]
            get { return ColorantCount; }
        }

        /// <summary>
        /// The setter always throws; the getter matches the public indexer.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double IList<double>.this[int index]
        {
            [DebuggerStepThrough]
            get { return this[index]; }

            [DebuggerStepThrough]
            set { throw new NotSupportedException(); }
        }

        /// <summary>
        /// Uses exact == here, unlike Equals, so a NaN item is never found.
        /// </summary>
        int IList<double>.IndexOf(double item)
        {
            for (int i = 0, length = ColorantCount; i < length; i++)
            {
                if (this[i] == item)
                {
                    return i;
                }
            }

            return -1;
        }

        bool ICollection<double>.Contains(double item)
        {
            for (int i = 0, length = ColorantCount; i < length; i++)
            {
                if (this[i] == item)
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Relies on the array's own bounds checks: array needs room for ColorantCount items
        /// starting at arrayIndex.
        /// </summary>
        void ICollection<double>.CopyTo(double[] array, int arrayIndex)
        {
            for (int i = 0, length = ColorantCount; i < length; i++)
            {
                array[arrayIndex + i] = this[i];
            }
        }

        void IList<double>.Insert(int index, double item)
        {
            throw new NotSupportedException();
        }

        void ICollection<double>.Add(double item)
        {
            throw new NotSupportedException();
        }

        void IList<double>.RemoveAt(int index)
        {
            throw new NotSupportedException();
        }

        bool ICollection<double>.Remove(double item)
        {
            throw new NotSupportedException();
        }

        void ICollection<double>.Clear()
        {
            throw new NotSupportedException();
        }

        #endregion

        #region IEnumerable<double> implementation

        /// <summary>
        /// Struct enumerator, so foreach over a concrete PdfColorValue needs no heap allocation.
        /// index counts the elements already yielded: 0 before the first, ColorantCount after the
        /// last, and ColorantCount + 1 once MoveNext has returned false.
        /// </summary>
        public struct Enumerator : IEnumerator<double>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly PdfColorValue value;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private Int32 index;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private Double current;

            internal Enumerator(PdfColorValue value)
            {
                this.value = value;
                this.index = 0;
                // NaN marks that Current has no element yet.
                this.current = Double.NaN;
            }

            public Double Current { [DebuggerStepThrough] get { return current; } }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            Object IEnumerator.Current
            {
                [DebuggerStepThrough]
                get
                {
                    // Guards the boxed Current, which throws before the first MoveNext or after
                    // the end; the typed Current returns NaN in those states.
                    if (index == 0 || index == value.ColorantCount + 1)
                    {
                        throw new InvalidOperationException(
                            @"The enumerator is positioned before the first element of the collection or after the last element.");
                    }

                    return Current;
                }
            }

            [DebuggerStepThrough]
            public Boolean MoveNext()
            {
                // The unsigned cast folds a negative-index check into the same comparison.
                if ((UInt32)index < (UInt32)value.ColorantCount)
                {
                    current = value[index];
                    index += 1;
                    return true;
                }

                return MoveNextRare();
            }

            private Boolean MoveNextRare()
            {
                // Parks index past the end so the non-generic Current reports the end state, and
                // any further MoveNext keeps returning false.
                index = value.ColorantCount + 1;
                current = Double.NaN;
                return false;
            }

            public void Dispose()
            {
            }

            /// <summary>
            /// Rewinds to the before-first state; value is kept, so the same color is enumerated
            /// again.
            /// </summary>
            void IEnumerator.Reset()
            {
                this.index = 0;
                this.current = Double.NaN;
            }
        }

        /// <summary>
        /// This struct-returning overload is what foreach binds to directly; the interface versions
        /// box the same enumerator.
        /// </summary>
        public Enumerator GetEnumerator()
        {
            return new Enumerator(this);
        }

        IEnumerator<double> IEnumerable<double>.GetEnumerator()
        {
            return GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        #endregion
    }

    /// <summary>
    /// Single-colorant value. GetColorant ignores the index, so every index returns the one
    /// colorant.
    /// </summary>
    internal sealed class PdfColorValue1 : PdfColorValue
    {
        private readonly double colorant;

        internal PdfColorValue1(double colorant)
        {
            this.colorant = colorant;
        }

        public override int ColorantCount
        {
            [DebuggerStepThrough]
            get { return 1; }
        }

        protected override double GetColorant(int colorantIndex)
        {
            return colorant;
        }

        /// <summary>
        /// Reads the field directly when other is also a single-colorant value; otherwise it goes
        /// through other's indexer.
        /// </summary>
        protected override bool EqualColorants(PdfColorValue other)
        {
            return PdfDoubleComparer.Default.Equals(colorant,
                (other is PdfColorValue1 @value1) ? value1.colorant : other[0]);
        }

        /// <summary>
        /// Adds the same single hash the base loop would add for one colorant and no pattern.
        /// </summary>
        public override void AddHashCodes(ref HashCode hashCode)
        {
            hashCode.Add(PdfDoubleComparer.Default.GetHashCode(colorant));
        }
    }

    /// <summary>
    /// Three colorants held in fields; indexes outside 0 to 2 return NaN instead of throwing.
    /// </summary>
    internal sealed class PdfColorValue3 : PdfColorValue
    {
        private readonly double colorant1, colorant2, colorant3;

        internal PdfColorValue3(double colorant1, double colorant2, double colorant3)
        {
            this.colorant1 = colorant1;
            this.colorant2 = colorant2;
            this.colorant3 = colorant3;
        }

        public override int ColorantCount
        {
            [DebuggerStepThrough]
            get { return 3; }
        }

        protected override double GetColorant(int colorantIndex)
        {
            switch (colorantIndex)
            {
                case 0:
                    return colorant1;
                case 1:
                    return colorant2;
                case 2:
                    return colorant3;
                default:
                    return double.NaN;
            }
        }

        /// <summary>
        /// Fast path when both values are three-colorant; otherwise other is read through its
        /// indexer, after Equals has confirmed it has three colorants.
        /// </summary>
        protected override bool EqualColorants(PdfColorValue other)
        {
            return (other is PdfColorValue3 value3)
                ? (PdfDoubleComparer.Default.Equals(colorant1, value3.colorant1)
                && PdfDoubleComparer.Default.Equals(colorant2, value3.colorant2)
                && PdfDoubleComparer.Default.Equals(colorant3, value3.colorant3))
                : (PdfDoubleComparer.Default.Equals(colorant1, other[0])
                && PdfDoubleComparer.Default.Equals(colorant2, other[1])
                && PdfDoubleComparer.Default.Equals(colorant3, other[2]));
        }

        public override void AddHashCodes(ref HashCode hashCode)
        {
            hashCode.Add(PdfDoubleComparer.Default.GetHashCode(colorant1));
            hashCode.Add(PdfDoubleComparer.Default.GetHashCode(colorant2));
            hashCode.Add(PdfDoubleComparer.Default.GetHashCode(colorant3));
        }
    }

    internal sealed class PdfColorValue4 : PdfColorValue
    {
        private readonly double colorant1, colorant2, colorant3, colorant4;

        internal PdfColorValue4(double colorant1, double colorant2, double colorant3, double colorant4)
        {
            this.colorant1 = colorant1;
            this.colorant2 = colorant2;
            this.colorant3 = colorant3;
            this.colorant4 = colorant4;
        }

        public override int ColorantCount
        {
            [DebuggerStepThrough]
            get { return 4; }
        }

        protected override double GetColorant(int colorantIndex)
        {
            switch (colorantIndex)
            {
                case 0:
                    return colorant1;
                case 1:
                    return colorant2;
                case 2:
                    return colorant3;
                case 3:
                    return colorant4;
                default:
                    return double.NaN;
            }
        }

        /// <summary>
        /// Same pattern as the three-colorant class, with four fields.
        /// </summary>
        protected override bool EqualColorants(PdfColorValue other)
        {
            return (other is PdfColorValue4 value4)
                ? (PdfDoubleComparer.Default.Equals(colorant1, value4.colorant1)
                && PdfDoubleComparer.Default.Equals(colorant2, value4.colorant2)
                && PdfDoubleComparer.Default.Equals(colorant3, value4.colorant3)
                && PdfDoubleComparer.Default.Equals(colorant4, value4.colorant4))
                : (PdfDoubleComparer.Default.Equals(colorant1, other[0])
                && PdfDoubleComparer.Default.Equals(colorant2, other[1])
                && PdfDoubleComparer.Default.Equals(colorant3, other[2])
                && PdfDoubleComparer.Default.Equals(colorant4, other[3]));
        }

        public override void AddHashCodes(ref HashCode hashCode)
        {
            hashCode.Add(PdfDoubleComparer.Default.GetHashCode(colorant1));
            hashCode.Add(PdfDoubleComparer.Default.GetHashCode(colorant2));
            hashCode.Add(PdfDoubleComparer.Default.GetHashCode(colorant3));
            hashCode.Add(PdfDoubleComparer.Default.GetHashCode(colorant4));
        }
    }

    /// <summary>
    /// Starting color that holds one value repeated for every colorant, with IsInitial true.
    /// Example: Tints1 reads as a single 1, and Colorants3 reads as 0, 0, 0.
    /// </summary>
    internal sealed class PdfColorValueInitial : PdfColorValue
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int colorantCount;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double value;

        /// <summary>
        /// Leaves both fields at their defaults, so Colorants0 has no colorants and a value of 0.
        /// </summary>
        private PdfColorValueInitial() { }

        private PdfColorValueInitial(int colorantCount) : this(colorantCount, 0)
        {
        }

        internal PdfColorValueInitial(int colorantCount, double value)
        {
            this.colorantCount = colorantCount;
            this.value = value;
        }

        public override int ColorantCount
        {
            [DebuggerStepThrough]
            get { return colorantCount; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override bool IsInitial
        {
            [DebuggerStepThrough]
            get { return true; }
        }

        protected override double GetColorant(int colorantIndex)
        {
            return value;
        }

        protected override bool EqualColorants(PdfColorValue other)
        {
            // Two initial values compare their repeated value with exact ==, not the comparer.
            // Equals has already matched their counts.
            if (other is PdfColorValueInitial value2)
            {
                return value == value2.value;
            }

            // Against any other class, each of other's colorants must match the repeated value.
            for (int i = 0; i < colorantCount; i++)
            {
                if (!PdfDoubleComparer.Default.Equals(value, other[i]))
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Example: Colorants3 adds the comparer hash of 0 three times.
        /// </summary>
        public override void AddHashCodes(ref HashCode hashCode)
        {
            for (int i = 0; i < colorantCount; i++)
            {
                // This hashes through PdfDoubleComparer, like the base class hashing.
                hashCode.Add(PdfDoubleComparer.Default.GetHashCode(value));
            }
        }

        /// <summary>
        /// Shared instances for common counts; the gray space below hands out Colorants1 as its
        /// initial value.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfColorValueInitial Colorants0 = new PdfColorValueInitial();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfColorValueInitial Colorants1 = new PdfColorValueInitial(1);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfColorValueInitial Colorants3 = new PdfColorValueInitial(3);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfColorValueInitial Colorants4 = new PdfColorValueInitial(4);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfColorValueInitial Tints1 = new PdfColorValueInitial(1, 1);
    }

    /// <summary>
    /// Holds any other colorant count in the array it was given. Indexing outside that array throws
    /// from the array.
    /// </summary>
    internal sealed class PdfColorValueN : PdfColorValue
    {
        private readonly double[] colorants;

        internal PdfColorValueN(double[] colorants)
        {
            this.colorants = colorants;
        }

        public override int ColorantCount
        {
            [DebuggerStepThrough]
            get { return colorants.Length; }
        }

        protected override double GetColorant(int colorantIndex)
        {
            return colorants[colorantIndex];
        }
    }

    /// <summary>
    /// Pattern with no colorants. ColorantCount is 0, so equality comes down to pattern identity.
    /// </summary>
    internal sealed class PdfColorValuePattern : PdfColorValue
    {
        private readonly PdfPattern pattern;

        internal PdfColorValuePattern(PdfPattern pattern)
        {
            this.pattern = pattern;
        }

        public override PdfPattern Pattern
        {
            [DebuggerStepThrough]
            get { return pattern; }
        }

        public override int ColorantCount
        {
            [DebuggerStepThrough]
            get { return 0; }
        }

        protected override double GetColorant(int colorantIndex)
        {
            return Double.NaN;
        }

        // if the value contains a pattern, it adds the specified PdfDocument;
        // otherwise returns this value;
        internal override PdfColorValue CloneIfNeeded(PdfDocument document)
        {
            // Returns this instance when the pattern comes back unchanged, and a new wrapper only
            // when it was copied.
            PdfPattern pattern2 = pattern.CloneIfNeeded(document);
            return (pattern2 != pattern) ? new PdfColorValuePattern(pattern2) : this;
        }

        // if the value contains a pattern, clone it in the specified context; otherwise return this value
        internal override PdfColorValue Clone(PdfCloneContext context)
        {
            // Unlike CloneIfNeeded, always builds a new value around the pattern's clone.
            return new PdfColorValuePattern(pattern.Clone(context));
        }
    }

    /// <summary>
    /// Colorants plus a pattern. The colorant count and values come from the wrapped value, so its
    /// class decides how out-of-range indexing behaves.
    /// </summary>
    internal sealed class PdfColorValueUncoloredTilingPattern : PdfColorValue
    {
        private readonly PdfColorValue colorants;
        private readonly PdfPattern pattern;

        internal PdfColorValueUncoloredTilingPattern(PdfColorValue colorants, PdfPattern pattern)
        {
            this.colorants = colorants;
            this.pattern = pattern;
        }

        public override PdfPattern Pattern
        {
            [DebuggerStepThrough]
            get { return pattern; }
        }

        public override int ColorantCount
        {
            [DebuggerStepThrough]
            get { return colorants.ColorantCount; }
        }

        protected override double GetColorant(int colorantIndex)
        {
            return colorants[colorantIndex];
        }

        // if the value contains a pattern, it adds the specified PdfDocument;
        // otherwise returns this value;
        internal override PdfColorValue CloneIfNeeded(PdfDocument document)
        {
            PdfPattern pattern2 = pattern.CloneIfNeeded(document);
            // The wrapped colorant value is shared between the old and new wrappers, not copied.
            return (pattern2 != pattern) ? new PdfColorValueUncoloredTilingPattern(colorants, pattern2) : this;
        }

        // if the value contains a pattern, clone it in the specified context; otherwise return this value
        internal override PdfColorValue Clone(PdfCloneContext context)
        {
            return new PdfColorValueUncoloredTilingPattern(colorants, pattern.Clone(context));
        }
    }
}
