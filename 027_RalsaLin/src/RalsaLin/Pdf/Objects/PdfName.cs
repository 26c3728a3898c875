/*
 * Represents PDF name objects as UTF-8 bytes without the leading slash. A name may own a whole
 * byte array, view a segment of one, or view a segment of a shared builder; interned names are a
 * cached form of the last, with a precomputed hash. Every constructor rejects NUL bytes. Equality
 * and hashing compare the bytes through Value, so names with the same bytes match whatever their
 * representation. Intern hands out one instance per string, while Create makes a new object on
 * each call.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Binary;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf.Objects
{
    internal abstract class PdfName : PdfBasicValue, IEquatable<PdfName>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly IDictionary<string, PdfNameInterned> InternedValues = new Dictionary<string, PdfNameInterned>();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly ByteArrayRefBuilder InternedValuesBuilder = new ByteArrayRefBuilder();

        private sealed class PdfNameByteArray : PdfName
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly byte[] value;


            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal override ByteArraySegment Value
            {
                get
                {
                    // The arguments are offset and end offset, so this covers the whole array.
                    return new ByteArraySegment(0, this.value.Length, this.value);
                }
            }

            public PdfNameByteArray(byte[] value)
            {
                VerifyValue(new ByteArraySegment(0, value.Length, value));
                // The array is kept as given, not copied.
                this.value = value;
            }

            private protected override PdfName SubnameCore(int startIndex, int length)
            {
                // The subname shares this array; for example, start 2 and length 3 covers offsets
                // 2 to 5.
                return new PdfNameByteArraySegment(new ByteArraySegment(startIndex, startIndex + length, this.value));
            }
        }

        private sealed class PdfNameByteArraySegment : PdfName
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly ByteArraySegment value;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal override ByteArraySegment Value
            {
                get
                {
                    return this.value;
                }
            }

            public PdfNameByteArraySegment(ByteArraySegment value)
            {
                VerifyValue(value);
                this.value = value;
            }

            private protected override PdfName SubnameCore(int startIndex, int length)
            {
                return new PdfNameByteArraySegment(this.value.GetRange(startIndex, length));
            }
        }

        /// <summary>
        /// Not sealed so that PdfNameInterned can extend it; Value converts the ref segment on
        /// every read.
        /// </summary>
        private class PdfNameByteArrayRefSegment : PdfName
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly ByteArrayRefSegment value;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal sealed override ByteArraySegment Value
            {
                get
                {
                    return this.value.ToByteArraySegment();
                }
            }

            public PdfNameByteArrayRefSegment(ByteArrayRefSegment value)
            {
                VerifyValue(value.ToByteArraySegment());
                this.value = value;
            }

            private protected sealed override PdfName SubnameCore(int startIndex, int length)
            {
                return new PdfNameByteArrayRefSegment(this.value.GetRange(startIndex, length));
            }
        }

        private sealed class PdfNameInterned : PdfNameByteArrayRefSegment
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly int hashCode;

            public PdfNameInterned(ByteArrayRefSegment value)
                : base(value)
            {
                // The hash is computed once from the same ByteArraySegment hash the base uses, so
                // it matches any non-interned name with equal bytes.
                this.hashCode = value.ToByteArraySegment().GetHashCode();
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal override bool IsInterned
            {
                get
                {
                    return true;
                }
            }

            public override int GetHashCode()
            {
                return this.hashCode;
            }
        }

        /// <summary>
        /// Static initializers run in text order, so the dictionary and builder declared above
        /// already exist here; moving this field above them would make Intern fail.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName empty = Intern(string.Empty);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract ByteArraySegment Value
        {
            get;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static PdfName Empty
        {
            get
            {
                return empty;
            }
        }

        public sealed override PdfBasicObjectType ObjectType
        {
            get
            {
                return PdfBasicObjectType.Name;
            }
        }

        internal PdfName()
        {
        }

        public static PdfName Create(string value)
        {
            if (value == null)
            {
                throw new ArgumentNullException(nameof(value));
            }

            // Each call returns a new, non-interned name; a string with a NUL character fails
            // VerifyValue.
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
            lock (InternedValues)
            {
                PdfNameInterned result;
                if (!InternedValues.TryGetValue(value, out result))
                {
                    // The name is encoded only on the first request; later calls with the same
                    // string return that instance.
                    InternedValues.Add(value, result = new PdfNameInterned(PdfEncoding.UTF8.GetBytes(InternedValuesBuilder, value)));
                }

                return result;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual bool IsInterned
        {
            get
            {
                return false;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal sealed override string DebuggerDisplayValue
        {
            get
            {
                // Adds the slash that PDF syntax puts before a name.
                return "/" + DebuggerByte.EscapeString(this.ToString());
            }
        }

        internal PdfName Subname(int startIndex, int length)
        {
            // Asking for the full range returns this instance. Example: for "Type", Subname(0, 4)
            // returns this, while Subname(1) gives "ype" sharing the same bytes.
            if (startIndex == 0 && length == this.Value.Count)
            {
                return this;
            }
            else
            {
                return this.SubnameCore(startIndex, length);
            }
        }

        internal PdfName Subname(int startIndex)
        {
            return this.Subname(startIndex, this.Value.Count - startIndex);
        }

        internal static void VerifyValue(ByteArraySegment value)
        {
            // Only the segment's window from Offset to NextOffset is scanned, not the whole array.
            for (int i = value.Offset; i < value.NextOffset; i++)
            {
                if (value.Array[i] == 0)
                {
                    throw new ArgumentException("Name contains a NUL (0) character.", nameof(value));
                }
            }
        }

        private protected abstract PdfName SubnameCore(int startIndex, int length);

        public sealed override bool Equals(object obj)
        {
            var other = obj as PdfName;

            if (other == null)
            {
                return false;
            }

            return this.Equals(other);
        }

        public bool Equals(PdfName other)
        {
            if (other == null)
            {
                return false;
            }

            // After the reference shortcut the bytes are compared, so an interned name and a
            // created name with the same text are equal.
            if (ReferenceEquals(this, other))
            {
                return true;
            }

            return this.Value.Equals(other.Value);
        }

        public override int GetHashCode()
        {
            return this.Value.GetHashCode();
        }

        /// <summary>The enum member that this name stands for, or null when none does.</summary>
        internal TEnum? GetEnum<TEnum>() where TEnum : struct, Enum => PdfEnum.GetEnum<TEnum>(this);

        public sealed override string ToString()
        {
            // Decodes the UTF-8 bytes back to a string, so Create(string) round-trips to ToString.
            return PdfEncoding.UTF8.GetString(this.Value);
        }
    }
}
