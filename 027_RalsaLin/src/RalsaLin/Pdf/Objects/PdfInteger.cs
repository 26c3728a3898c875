/*
 * Holds PDF integer objects in two private variants, one for int values and one for long values.
 * Create always picks the int variant when the value fits, so a given number always has one
 * variant. Values from -100 to 1000 come from a shared cache built in the static constructor, so
 * Create returns the same instance for them on every call; Zero and One are two of those cached
 * instances.
 */
using System;
using System.Diagnostics;
using System.Globalization;
using System.Linq;

namespace RalsaLin.Pdf.Objects
{
    internal abstract class PdfInteger : PdfNumber
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private const int MinInternedValue = -100;

        /// <summary>
        /// The range is inclusive at both ends, which gives 1101 cached instances.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private const int MaxInternedValue = 1000;

        /// <summary>
        /// The index is the value minus MinInternedValue; for example, 0 is at index 100.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfInteger[] InternedValues;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfInteger Zero;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfInteger One;

        /// <summary>
        /// The int variant: every accessor widens the stored int, so none can fail.
        /// </summary>
        private sealed class PdfInt32 : PdfInteger
        {
            public int Value { get; }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private protected override double NumberValueCore
            {
                get
                {
                    return this.Value;
                }
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private protected override int IntegerValueCore
            {
                get
                {
                    return this.Value;
                }
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private protected override long LongIntegerValueCore
            {
                get
                {
                    return this.Value;
                }
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal override bool IsLong
            {
                get
                {
                    return false;
                }
            }

            internal PdfInt32(int value)
            {
                this.Value = value;
            }

            public override bool Equals(object obj)
            {
                // A PdfInt64 is never equal to a PdfInt32. This matches numeric equality only
                // because Create never stores an int-range value in PdfInt64.
                var other = obj as PdfInt32;

                if (other == null)
                {
                    return false;
                }

                return this.Equals(other);
            }

            private bool Equals(PdfInt32 other)
            {
                if (other == null)
                {
                    return false;
                }

                return this.Value == other.Value;
            }

            public override int GetHashCode()
            {
                // The hash is the value itself, so the cached 7 and a new 7 hash alike.
                return this.Value;
            }

            public override string ToString()
            {
                // The invariant format keeps the digits and minus sign independent of the current
                // culture.
                return this.Value.ToString(null, NumberFormatInfo.InvariantInfo);
            }
        }

        /// <summary>
        /// The long variant: only Create(long) builds it, and only for values outside the int
        /// range.
        /// </summary>
        private sealed class PdfInt64 : PdfInteger
        {
            public long Value { get; }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private protected override double NumberValueCore
            {
                get
                {
                    return this.Value;
                }
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private protected override int IntegerValueCore
            {
                get
                {
                    // Every stored value is outside the int range, so reading Value as int on this
                    // variant always throws OverflowException; use LongValue instead.
                    return checked((int)this.Value);
                }
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private protected override long LongIntegerValueCore
            {
                get
                {
                    return this.Value;
                }
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal override bool IsLong
            {
                get
                {
                    return true;
                }
            }

            internal PdfInt64(long value)
            {
                this.Value = value;
            }

            public override bool Equals(object obj)
            {
                var other = obj as PdfInt64;

                if (other == null)
                {
                    return false;
                }

                return this.Equals(other);
            }

            private bool Equals(PdfInt64 other)
            {
                if (other == null)
                {
                    return false;
                }

                return this.Value == other.Value;
            }

            public override int GetHashCode()
            {
                return this.Value.GetHashCode();
            }

            public override string ToString()
            {
                return this.Value.ToString(null, NumberFormatInfo.InvariantInfo);
            }
        }

        static PdfInteger()
        {
            // InternedValues must be assigned before Zero and One are created, because Create
            // indexes into it.
            var internedValues = Enumerable.Range(MinInternedValue, MaxInternedValue - MinInternedValue + 1)
                .Select(i => new PdfInt32(i))
                .ToArray();

            InternedValues = internedValues;

            // These resolve to the cached instances at indexes 100 and 101.
            Zero = Create(0);
            One = Create(1);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract bool IsLong
        {
            get;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected abstract int IntegerValueCore
        {
            get;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected abstract long LongIntegerValueCore
        {
            get;
        }

        public sealed override bool IsInteger
        {
            get
            {
                return true;
            }
        }

        /// <summary>
        /// Returns an int, so it throws for the long variant; check IsLong or read LongValue for
        /// large values.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public int Value
        {
            get
            {
                return this.IntegerValueCore;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal long LongValue
        {
            get
            {
                return this.LongIntegerValueCore;
            }
        }

        private protected PdfInteger()
        {
        }

        public static PdfInteger Create(int value)
        {
            // Example: Create(5) returns InternedValues[105] each time, so it is reference-equal;
            // Create(5000) allocates a new instance.
            if (value >= MinInternedValue && value <= MaxInternedValue)
            {
                return InternedValues[value - MinInternedValue];
            }
            else
            {
                return new PdfInt32(value);
            }
        }

        internal static PdfInteger Create(int? value)
        {
            // A null input gives null rather than an object.
            if (value == null)
            {
                return null;
            }

            return Create(value.Value);
        }

        internal static PdfInteger Create(long value)
        {
            // Example: 7L goes through the int path and gets the cached instance; 3000000000
            // becomes a PdfInt64.
            if (value < int.MinValue || value > int.MaxValue)
            {
                return new PdfInt64(value);
            }

            return Create((int)value);
        }
    }
}
