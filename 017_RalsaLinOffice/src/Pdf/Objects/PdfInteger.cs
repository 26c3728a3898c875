/*
 * Represents PDF integers with two hidden subtypes, a 32-bit one and a 64-bit one. The Create
 * overloads pick the subtype so that any value fitting in an int is a PdfInt32, and only values
 * outside the int range become PdfInt64. Values from -100 to 1000 are built once in the static
 * constructor and handed out as shared instances. Equality is per subtype and by value, so an
 * interned and a freshly built PdfInt32 of the same number are equal.
 */
using System;
using System.Diagnostics;
using System.Globalization;
using System.Linq;

namespace RalsaLin.Office.Pdf.Objects
{
    internal abstract class PdfInteger : PdfNumber
    {
        #region Static fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private const int MinInternedValue = -100;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private const int MaxInternedValue = 1000;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfInteger[] InternedValues;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfInteger Zero;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfInteger One;

        #endregion

        #region Static methods

        public static PdfInteger Create(int value)
        {
            if (value < MinInternedValue || value > MaxInternedValue)
                return new PdfInt32(value);
            // Offsetting by MinInternedValue maps the range onto array indexes 0 to 1100; for
            // example Create(5) returns InternedValues[105] and Create(-100) returns index 0.
            return InternedValues[value - MinInternedValue];
        }

        internal static PdfInteger Create(int? value)
        {
            if (value == null)
                return null;
            return Create(value.Value);
        }

        internal static PdfInteger Create(long value)
        {
            // Only values outside the int range get a PdfInt64; for example 5L goes through
            // Create(int) and returns the interned 5, while 3000000000 becomes a PdfInt64.
            if (value < int.MinValue || value > int.MaxValue)
                return new PdfInt64(value);
            return Create((int)value);
        }

        #endregion

        #region Construction

        static PdfInteger()
        {
            // The array is filled before Zero and One because Create reads it; it holds 1101
            // instances, one per value from -100 to 1000.
            InternedValues = Enumerable.Range(MinInternedValue, MaxInternedValue - MinInternedValue + 1).Select(i => new PdfInt32(i)).ToArray();
            Zero = Create(0);
            One = Create(1);
        }

        private protected PdfInteger()
        {
        }

        #endregion

        #region Number kind

        public sealed override bool IsInteger => true;

        #endregion

        #region Value

        /// <summary>
        /// For a PdfInt64 this throws OverflowException, because its checked conversion always
        /// fails for the out-of-range values Create(long) gives it. Callers check IsLong or use
        /// LongValue instead.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public int Value => IntegerValueCore;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected abstract int IntegerValueCore { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal long LongValue => LongIntegerValueCore;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract bool IsLong { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected abstract long LongIntegerValueCore { get; }

        #endregion

        #region 32 bit integer

        private sealed class PdfInt32 : PdfInteger
        {
            public int Value { get; }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private protected override double NumberValueCore => Value;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private protected override int IntegerValueCore => Value;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private protected override long LongIntegerValueCore => Value;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal override bool IsLong => false;

            internal PdfInt32(int value)
            {
                Value = value;
            }

            /// <summary>
            /// A PdfInt32 never equals a PdfInt64; since Create folds in-range longs to PdfInt32,
            /// two equal numbers made through Create always share a subtype.
            /// </summary>
            public override bool Equals(object obj)
            {
                if (!(obj is PdfInt32 other))
                    return false;
                return Equals(other);
            }

            private bool Equals(PdfInt32 other)
            {
                if (other == null)
                    return false;
                return Value == other.Value;
            }

            public override int GetHashCode()
            {
                return Value;
            }

            /// <summary>
            /// Invariant culture keeps the sign and digits free of local formatting.
            /// </summary>
            public override string ToString()
            {
                return Value.ToString(NumberFormatInfo.InvariantInfo);
            }
        }

        #endregion

        #region 64 bit integer

        private sealed class PdfInt64 : PdfInteger
        {
            public long Value { get; }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private protected override double NumberValueCore => Value;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private protected override int IntegerValueCore => checked((int)Value);

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private protected override long LongIntegerValueCore => Value;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal override bool IsLong => true;

            internal PdfInt64(long value)
            {
                Value = value;
            }

            public override bool Equals(object obj)
            {
                if (!(obj is PdfInt64 other))
                    return false;
                return Equals(other);
            }

            private bool Equals(PdfInt64 other)
            {
                if (other == null)
                    return false;
                return Value == other.Value;
            }

            public override int GetHashCode()
            {
                return Value.GetHashCode();
            }

            public override string ToString()
            {
                return Value.ToString(NumberFormatInfo.InvariantInfo);
            }
        }

        #endregion

    }
}
