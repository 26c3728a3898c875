using RalsaLin.Binary;
using RalsaLin.Pdf.Text;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;

namespace RalsaLin.Pdf.Objects
{
    /// <summary>
    /// Provides basic read-only access to a string object.
    /// </summary>
    abstract class PdfString : PdfBasicValue, IEnumerable<byte>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfString EmptyLiteral = Create(PdfStringForm.Literal, Empty<byte>.Array);

        internal PdfString(PdfStringForm form)
        {
            Form = form;
        }

        /// <summary>
        /// Gets the bytes of this PDF string object.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract ByteArraySegment Value { get; }

        private protected abstract PdfString SubstringCore(int startIndex, int length);

        /// <summary>
        /// Gets the form of this PDF string object.
        /// </summary>
        public PdfStringForm Form { get; }

        /// <summary>
        /// Gets the type of this PDF object.
        /// </summary>
        public sealed override PdfBasicObjectType ObjectType => PdfBasicObjectType.String;

        /// <summary>
        /// Returns a new PDF string instance for the given <see cref="string"/> value, using the given encoding and form.
        /// </summary>
        /// <param name="value">The <see cref="string"/> value.</param>
        /// <param name="encoding">The encoding to use.</param>
        /// <param name="form">The form use.</param>
        /// <returns>A new PDF string instance containing the encoded <paramref name="value"/>.</returns>
        /// <exception cref="ArgumentNullException">The given value is <c>null</c>.</exception>
        public static PdfString Create(string value, IPdfEncoding encoding, PdfStringForm form)
        {
            if (value == null)
            {
                throw new ArgumentNullException(nameof(value));
            }
            if (encoding == null)
            {
                throw new ArgumentNullException(nameof(encoding));
            }

            return Create(form, encoding.GetBytes(value));
        }

        /// <summary>
        /// Returns a new PDF string instance for the given <see cref="string"/> value, attempting to use the most appropriate encoding and a proper form.
        /// </summary>
        /// <param name="value">The <see cref="string"/> value.</param>
        /// <returns>A new PDF string instance containing the encoded <paramref name="value"/>.</returns>
        /// <exception cref="ArgumentNullException">The given value is <c>null</c>.</exception>
        public static PdfString Create(string value)
        {
            if (value == null)
            {
                throw new ArgumentNullException(nameof(value));
            }
            // Every empty input returns the same shared instance, so callers must not rely on
            // getting a new object.
            if (value.Length <= 0)
            {
                return EmptyLiteral;
            }

            // PDFDocEncoding is preferred when every character fits, since it uses one byte per
            // character; otherwise UTF-16BE is used.
            var encoding = PdfEncoding.CanPdfDocEncode(value) ? (IPdfEncoding)PdfEncoding.PDFDoc : PdfEncoding.UTF16BE;
            return Create(PdfStringForm.Literal, encoding.GetBytes(value));
        }

        /// <summary>
        /// Returns a new PDF string instance for the given <see cref="DateTimeOffset"/> value.
        /// </summary>
        /// <param name="value">The <see cref="DateTimeOffset"/> value.</param>
        /// <returns>A new PDF string instance containing the encoded <paramref name="value"/>.</returns>
        public static PdfString Create(DateTimeOffset value)
        {
            return value.ToPdfString();
        }

        internal static PdfString CreateOrNull(string value)
        {
            if (value == null)
            {
                return null;
            }
            return Create(value);
        }

        internal static PdfString Create(string value, IPdfTrustedEncoding encoding, ByteArrayRefBuilder bytesBuilder, PdfStringForm form)
        {
            return Create(form, encoding.GetBytes(bytesBuilder, value));
        }

        internal static PdfString Create(string value, ByteArrayRefBuilder bytesBuilder)
        {
            return Create(value, PdfEncoding.CanPdfDocEncode(value) ? (IPdfTrustedEncoding)PdfEncoding.PDFDoc : PdfEncoding.UTF16BE, bytesBuilder, PdfStringForm.Literal);
        }

        internal static PdfString Create(PdfStringForm form, byte[] value)
        {
            return new PdfStringByteArray(form, value);
        }

        internal static PdfString Create(PdfStringForm form, ByteArraySegment value)
        {
            return new PdfStringByteArraySegment(form, value);
        }

        internal static PdfString Create(PdfStringForm form, ByteArrayRefSegment value)
        {
            return new PdfStringByteArrayRefSegment(form, value);
        }

        /// <summary>
        /// Gets the number of bytes of this PDF string object.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public int Length => Value.Count;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override sealed string DebuggerDisplayValue
        {
            get
            {
                var openingChar = Form == PdfStringForm.Literal ? '(' : '<';
                var closingChar = Form == PdfStringForm.Literal ? ')' : '>';
                return openingChar + DebuggerByte.EscapeString(ToString()) + closingChar;
            }
        }

        [Obfuscation(Exclude = true)]
        private DebuggerByteArray DebuggerItems => new DebuggerByteArray(Value);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private IPdfEncoding DefaultEncoding
        {
            get
            {
                var bom = UTF16BEEncoding.ByteOrderMark;
                var value = Value;
                // A leading UTF-16BE byte order mark takes precedence; without it the bytes are
                // decoded as PDFDocEncoding when they all decode, and otherwise one byte per
                // character.
                if (value.Count >= 2 && value[0] == bom[0] && value[1] == bom[1])
                {
                    return PdfEncoding.UTF16BE;
                }

                if (PdfEncoding.CanPdfDocDecode(value.Array, value.Offset, value.Count))
                {
                    return PdfEncoding.PDFDoc;
                }

                return PdfEncoding.Byte;
            }
        }

        /// <summary>
        /// Gets the byte at the specified index position.
        /// </summary>
        /// <param name="index">A zero-based index of the character to get.</param>
        /// <exception cref="ArgumentOutOfRangeException">Index is greater or equal to the length of this PDF string instance or less than zero.</exception>
        [IndexerName("Bytes")]
        public byte this[int index]
        {
            get
            {
                if ((index < 0) || (index >= Length))
                {
                    throw new ArgumentOutOfRangeException(nameof(index), index, "Index is greater or equal to the length of this PDF string instance or less than zero.");
                }

                return Value[index];
            }
        }

        internal void Reverse()
        {
            var value = Value;
            var form = Form;
            switch (form)
            {
                case PdfStringForm.Literal:
                    // Literal form holds one byte per unit, so a plain in-place reverse is enough;
                    // this changes the shared array, so every string that views the same range
                    // sees the reversed bytes.
                    Array.Reverse(value.Array, value.Offset, value.Count);
                    break;
                case PdfStringForm.Hexadecimal:
                    var min = value.Offset;
                    // In hexadecimal form the bytes are handled as two-byte pairs, so max starts
                    // at the last pair and each pair is swapped whole, keeping both digits of a
                    // pair in order.
                    var max = value.NextOffset - 2;
                    // The loop stops at the middle; for 6 bytes from offset 0, pairs 0 and 4 swap,
                    // then min reaches 2, which is not below end 3 only after one more pass, so
                    // pair 2 stays in place as the middle.
                    var end = value.Offset + (value.Count / 2);
                    while (min < end)
                    {
                        var tmp = value.Array[min];
                        value.Array[min] = value.Array[max];
                        value.Array[max] = tmp;

                        var min2 = min + 1;
                        var max2 = max + 1;
                        tmp = value.Array[min2];
                        value.Array[min2] = value.Array[max2];
                        value.Array[max2] = tmp;

                        min += 2;
                        max -= 2;
                    }
                    break;
            }
        }

        internal PdfString Substring(int startIndex, int length)
        {
            // Asking for the whole range returns this instance rather than a new view.
            if ((startIndex == 0) && (length == Value.Count))
            {
                return this;
            }

            return SubstringCore(startIndex, length);
        }

        internal PdfString Substring(int startIndex)
        {
            // startIndex must not exceed Length, or the computed length becomes negative.
            return Substring(startIndex, Value.Count - startIndex);
        }

        /// <summary>
        /// Tries to merge adjacent pieces without copying first and copies into a new buffer only
        /// when the pieces are not contiguous; length must equal the sum of the piece lengths,
        /// since it sizes the copy and decides the form.
        /// </summary>
        internal static PdfString Join(IList list, int index, int count, int length, ByteArrayRefBuilder bytesBuilder = null)
        {
            var item = JoinFast(list, index, count, length);
            if (item == null)
            {
                item = bytesBuilder == null
                    ? JoinSlow(list, index, count, length)
                    : JoinSlow(list, index, count, length, bytesBuilder);
            }

            return item;
        }

        private static PdfString JoinFast(IList list, int index, int count, int length)
        {
            // The first piece is read before the loop, so count must be at least one and index
            // must point to a PdfString, or the cast or lookup throws.
            var item = (PdfString)list[index];

            var value = item.Value;
            var array = value.Array;
            var nextOffset = value.NextOffset;
            var literalsLength = item.Form == PdfStringForm.Literal ? value.Count : 0;

            for (var i = 1; i < count; i++)
            {
                item = (PdfString)list[index + i];
                var itemValue = item.Value;
                // The fast join only works when every piece continues the same array exactly where
                // the previous one ended; any gap, overlap or other array falls back to copying.
                if ((itemValue.Array != array) || (itemValue.Offset != nextOffset))
                {
                    return null;
                }

                nextOffset = itemValue.NextOffset;
                if (item.Form == PdfStringForm.Literal)
                {
                    literalsLength += itemValue.Count;
                }
            }

            // The joined form is literal when literal pieces make up at least half of the total
            // length; for a length of 10 with 5 literal bytes the result is literal, with 4 it is
            // hexadecimal.
            var newForm = literalsLength >= length - literalsLength
                ? PdfStringForm.Literal
                : PdfStringForm.Hexadecimal;

            // After the loop, item is the last piece; only its type decides whether the result
            // keeps a shared array reference, so the first piece's wrapper type is not checked.
            var itemRef = item as PdfStringByteArrayRefSegment;
            if (itemRef == null)
            {
                return new PdfStringByteArraySegment(newForm, new ByteArraySegment(value.Offset, nextOffset, array));
            }

            // The new segment spans from the first piece's offset to the last piece's end, so no
            // bytes are copied.
            return new PdfStringByteArrayRefSegment(newForm, new ByteArrayRefSegment(value.Offset, nextOffset, itemRef.value.ArrayRef));
        }

        private static PdfString JoinSlow(IList list, int index, int count, int length, ByteArrayRefBuilder bytesBuilder)
        {
            var literalsLength = 0;
            // Capacity is reserved up front because AddUnsafe is used for the copies.
            bytesBuilder.EnsureCapacity(length);
            for (var i = 0; i < count; i++)
            {
                var item = (PdfString)list[index + i];
                var value = item.Value;
                bytesBuilder.AddUnsafe(value.Array, value.Offset, value.Count);
                if (item.Form == PdfStringForm.Literal)
                {
                    literalsLength += value.Count;
                }
            }

            var newForm = literalsLength >= length - literalsLength
                ? PdfStringForm.Literal
                : PdfStringForm.Hexadecimal;

            return new PdfStringByteArrayRefSegment(newForm, bytesBuilder.EndSegment());
        }

        private static PdfString JoinSlow(IList list, int index, int count, int length)
        {
            var literalsLength = 0;
            // The new array is sized from length, so a length smaller than the real total makes
            // BlockCopy throw, and a larger one leaves trailing zero bytes.
            var array = new byte[length];
            var newOffset = 0;
            for (var i = 0; i < count; i++)
            {
                var item = (PdfString)list[index + i];
                var value = item.Value;
                var valueOffset = value.Count;
                System.Buffer.BlockCopy(value.Array, value.Offset, array, newOffset, valueOffset);
                newOffset += valueOffset;
                if (item.Form == PdfStringForm.Literal)
                {
                    literalsLength += value.Count;
                }
            }

            var newForm = literalsLength >= length - literalsLength
                ? PdfStringForm.Literal
                : PdfStringForm.Hexadecimal;

            return new PdfStringByteArray(newForm, array);
        }

        /// <summary>
        /// Determines whether the given <see cref="object"/> is equal to this instance.
        /// </summary>
        /// <param name="obj">The <see cref="object"/> to test.</param>
        /// <returns><c>true</c> if both instances are considered equal; <c>false</c> otherwise.</returns>
        public sealed override bool Equals(object obj)
        {
            var other = obj as PdfString;
            if (other == null)
            {
                return false;
            }

            return Equals(other);
        }

        private bool Equals(PdfString other)
        {
            if (other == null)
            {
                return false;
            }
            if (ReferenceEquals(this, other))
            {
                return true;
            }

            // Equality and the hash code depend only on the bytes, so a literal and a hexadecimal
            // string with the same bytes are equal.
            return Value.Equals(other.Value);
        }

        /// <summary>
        /// Returns the hash code for this instance.
        /// </summary>
        /// <returns>The hash code for this instance.</returns>
        public sealed override int GetHashCode()
        {
            return Value.GetHashCode();
        }

        /// <summary>
        /// Converts PDF bytes to their <see cref="string"/> representation. Unrecognizable bytes are passed silently without errors.
        /// </summary>
        /// <param name="encoding">The encoding to use.</param>
        /// <returns>The <see cref="string"/> containing the decoded bytes.</returns>
        /// <exception cref="ArgumentNullException">The given encoding is <c>null</c>.</exception>
        public string ToString(IPdfEncoding encoding)
        {
            if (encoding == null)
            {
                throw new ArgumentNullException(nameof(encoding));
            }

            return encoding.GetString(Value);
        }

        /// <summary>
        /// Converts PDF bytes to their <see cref="string"/> representation. Unrecognizable bytes are passed silently without errors.
        /// </summary>
        /// <returns>The <see cref="string"/> containing the decoded bytes.</returns>
        public sealed override string ToString()
        {
            return ToString(DefaultEncoding);
        }

        /// <summary>
        /// Gets an <see cref="IEnumerator{T}"/> of this PDF string instance.
        /// </summary>
        /// <returns>An <see cref="IEnumerator{T}"/> of this instance.</returns>
        public Enumerator GetEnumerator()
        {
            return new Enumerator(Value);
        }

        IEnumerator<byte> IEnumerable<byte>.GetEnumerator()
        {
            return GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        /// <summary>
        /// Enumerates the bytes of PDF string objects.
        /// </summary>
        public struct Enumerator : IEnumerator<byte>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly ByteArraySegment segment;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private int offset;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private byte current;

            internal Enumerator(ByteArraySegment segment)
            {
                this.segment = segment;
                // The offset starts one before the first byte so that the first MoveNext lands on
                // it; Current is zero until then.
                this.offset = segment.Offset - 1;
                this.current = 0;
            }

            /// <summary>
            /// Gets the current element in the collection.
            /// </summary>
            public byte Current => current;

            /// <summary>
            /// Advances the enumerator to the next element of the collection.
            /// </summary>
            /// <returns><c>true</c> if the enumerator was successfully advanced to the next element; <c>false</c> otherwise.</returns>
            public bool MoveNext()
            {
                var nextOffset = offset + 1;
                // The end is checked against the segment end, not the array end, so bytes after
                // the segment are never read.
                if (nextOffset < segment.NextOffset)
                {
                    offset = nextOffset;
                    current = segment.Array[offset];
                    return true;
                }

                return false;
            }

            public void Dispose()
            {
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            object IEnumerator.Current => Current;

            void IEnumerator.Reset()
            {
                this.offset = segment.Offset - 1;
                this.current = 0;
            }
        }

        private sealed class PdfStringByteArray : PdfString
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly byte[] value;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal override ByteArraySegment Value => new ByteArraySegment(0, value.Length, value);

            public PdfStringByteArray(PdfStringForm form, byte[] value)
                : base(form)
            {
                this.value = value;
            }

            private protected override PdfString SubstringCore(int startIndex, int length)
            {
                // A substring of a full array becomes a view over the same array rather than a
                // copy.
                return new PdfStringByteArraySegment(Form, new ByteArraySegment(startIndex, startIndex + length, value));
            }
        }

        private sealed class PdfStringByteArraySegment : PdfString
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly ByteArraySegment value;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal override ByteArraySegment Value => value;

            public PdfStringByteArraySegment(PdfStringForm form, ByteArraySegment value)
                : base(form)
            {
                this.value = value;
            }

            private protected override PdfString SubstringCore(int startIndex, int length)
            {
                return new PdfStringByteArraySegment(Form, value.GetRange(startIndex, length));
            }
        }

        private sealed class PdfStringByteArrayRefSegment : PdfString
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal readonly ByteArrayRefSegment value;

            /// <summary>
            /// The shared-reference segment is turned into a plain segment on each read.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal override ByteArraySegment Value => value.ToByteArraySegment();

            public PdfStringByteArrayRefSegment(PdfStringForm form, ByteArrayRefSegment value)
                : base(form)
            {
                this.value = value;
            }

            private protected override PdfString SubstringCore(int startIndex, int length)
            {
                return new PdfStringByteArrayRefSegment(Form, value.GetRange(startIndex, length));
            }
        }
    }
}
