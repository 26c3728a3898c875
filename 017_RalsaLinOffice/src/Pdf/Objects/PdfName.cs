/*
 * Represents PDF names as UTF-8 bytes held in one of three forms: a whole array, a segment of an
 * array, or a ref segment, plus a fourth form for interned names. Every constructor rejects bytes
 * equal to 0, and equality and hashing both go through the ByteArraySegment each form exposes.
 * Intern keeps one shared instance per string, encoded into a builder used by all interned names,
 * while Create always builds a new instance. Subname returns the name itself for the full range
 * and otherwise a new name over part of the bytes.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Pdf.Text;

namespace RalsaLin.Office.Pdf.Objects
{
    internal abstract class PdfName : PdfBasicValue, IEquatable<PdfName>
    {
        #region Static fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly IDictionary<string, PdfNameInterned> InternedValues = new Dictionary<string, PdfNameInterned>();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly ByteArrayRefBuilder InternedValuesBuilder = new ByteArrayRefBuilder();

        /// <summary>
        /// Declared after the dictionary and builder because static initializers run in textual
        /// order and Intern uses both; moving it up would reach them while still null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName empty = Intern(string.Empty);

        #endregion

        #region Static methods

        public static PdfName Create(string value)
        {
            if (value == null)
                throw new ArgumentNullException("value");
            // A null string throws here rather than in the encoder; the encoded array becomes the
            // new name's bytes.
            return Create(PdfEncoding.UTF8.GetBytes(value));
        }

        internal static PdfName Create(byte[] value)
        {
            return new PdfNameByteArray(value);
        }

        internal static PdfName Create(ByteArraySegment value)
        {
            return new PdfNameByteArraySegment(value);
        }

        internal static PdfName Create(ByteArrayRefSegment value)
        {
            return new PdfNameByteArrayRefSegment(value);
        }

        internal static PdfName Intern(string value)
        {
            // The lock covers lookup, encoding and insertion, since Dictionary is not safe for
            // concurrent writes and the builder is shared by every call; a second thread then
            // finds the instance the first one added.
            lock (InternedValues)
            {
                if (!InternedValues.TryGetValue(value, out PdfNameInterned existingValue))
                    InternedValues.Add(value, existingValue = new PdfNameInterned(((IPdfTrustedEncoding)PdfEncoding.UTF8).GetBytes(InternedValuesBuilder, value)));
                return existingValue;
            }
        }

        #endregion

        #region Object type

        public sealed override PdfBasicObjectType ObjectType => PdfBasicObjectType.Name;

        #endregion

        #region Value

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract ByteArraySegment Value { get; }

        private protected abstract PdfName SubnameCore(int startIndex, int length);

        #endregion

        #region Construction

        internal PdfName()
        {
        }

        #endregion

        #region Interned values

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual bool IsInterned => false;

        #endregion

        #region Empty name

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static PdfName Empty => empty;

        #endregion

        #region Public methods

        public sealed override bool Equals(object obj)
        {
            if (!(obj is PdfName other))
                return false;
            return Equals(other);
        }

        public bool Equals(PdfName other)
        {
            if (other == null)
                return false;
            if (this == other)
                return true;
            return Value.Equals(other.Value);
        }

        public override int GetHashCode()
        {
            return Value.GetHashCode();
        }

        public sealed override string ToString()
        {
            return PdfEncoding.UTF8.GetString(Value);
        }

        #endregion

        #region Private methods

        internal new PdfName Subname(int startIndex, int length)
        {
            // Asking for the whole name returns this instance; for a 5-byte name, Subname(0, 5)
            // returns itself, while Subname(2) becomes Subname(2, 3) and a new name.
            if (startIndex == 0 && length == Value.Count)
                return this;
            return SubnameCore(startIndex, length);
        }

        internal PdfName Subname(int startIndex)
        {
            return Subname(startIndex, Value.Count - startIndex);
        }

        #endregion

        #region Debug

        /// <summary>
        /// Escaped text is prefixed with a slash, the way names appear in PDF syntax.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal sealed override string DebuggerDisplayValue => '/' + DebuggerByte.EscapeString(ToString());

        #endregion

        #region Internal methods

        internal static void VerifyValue(ByteArraySegment value)
        {
            // Scans only from Offset up to NextOffset, so bytes outside a segment are not checked.
            for (int i = value.Offset; i < value.NextOffset; i++)
            {
                if (value.Array[i] == 0)
                    throw new ArgumentException("Name contains a NUL (0) character.", "value");
            }
        }

        #endregion

        #region Sub-types

        private sealed class PdfNameByteArray : PdfName
        {
            #region Construction

            public PdfNameByteArray(byte[] value)
            {
                // The array is wrapped as a segment from 0 to its length just for the NUL check.
                VerifyValue(new ByteArraySegment(0, value.Length, value));
                this.value = value;
            }

            #endregion

            #region Value

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal override ByteArraySegment Value => new ByteArraySegment(0, value.Length, value);

            private protected override PdfName SubnameCore(int startIndex, int length)
            {
                // The second argument is the end offset, so Subname(2, 3) on this form yields the
                // segment from 2 to 5 over the same array reference.
                return new PdfNameByteArraySegment(new ByteArraySegment(startIndex, startIndex + length, value));
            }

            #endregion

            #region Private fields

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly byte[] value;

            #endregion
        }

        private sealed class PdfNameByteArraySegment : PdfName
        {
            #region Construction

            public PdfNameByteArraySegment(ByteArraySegment value)
            {
                VerifyValue(value);
                this.value = value;
            }

            #endregion

            #region Value

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal override ByteArraySegment Value => value;

            private protected override PdfName SubnameCore(int startIndex, int length)
            {
                // GetRange takes a start and a length, unlike the segment constructor used above.
                return new PdfNameByteArraySegment(value.GetRange(startIndex, length));
            }

            #endregion

            #region Private fields

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly ByteArraySegment value;

            #endregion
        }

        private class PdfNameByteArrayRefSegment : PdfName
        {
            #region Construction

            public PdfNameByteArrayRefSegment(ByteArrayRefSegment value)
            {
                VerifyValue(value.ToByteArraySegment());
                this.value = value;
            }

            #endregion

            #region Value

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal sealed override ByteArraySegment Value => value.ToByteArraySegment();

            private protected sealed override PdfName SubnameCore(int startIndex, int length)
            {
                return new PdfNameByteArrayRefSegment(value.GetRange(startIndex, length));
            }

            #endregion

            #region Private fields

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly ByteArrayRefSegment value;

            #endregion
        }

        /// <summary>
        /// The only form whose IsInterned is true.
        /// </summary>
        private sealed class PdfNameInterned : PdfNameByteArrayRefSegment
        {
            #region Construction

            public PdfNameInterned(ByteArrayRefSegment value)
                : base(value)
            {
                // The hash is computed once from the same segment expression the base GetHashCode
                // hashes on each call, so interned and non-interned names hash by the same rule.
                hashCode = value.ToByteArraySegment().GetHashCode();
            }

            #endregion

            #region Interned values

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal override bool IsInterned => true;

            #endregion

            #region Public methods

            public override int GetHashCode()
            {
                return hashCode;
            }

            #endregion

            #region Private fields

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly int hashCode;

            #endregion
        }

        #endregion
    }
}
