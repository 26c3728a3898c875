/*
 * Represents a PDF string value as a range of bytes plus a form, literal or hexadecimal. Three
 * private subclasses hold the bytes as a whole array, a ByteArraySegment or a ByteArrayRefSegment.
 * The static Create overloads encode text and pick the storage class. Substring and Join return
 * new strings that reuse the backing bytes where they can; Join copies only when the pieces aren't
 * adjacent in one array. Equality, hashing, indexing, decoding and the struct Enumerator all read
 * the same Value segment.
 */
using RalsaLin.Office.Binary;
using RalsaLin.Office.Pdf.Text;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Pdf.Objects
{
    internal abstract class PdfString : PdfBasicValue, IEnumerable<byte>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfString EmptyLiteral = Create(PdfStringForm.Literal, Empty<byte>.Array);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract ByteArraySegment Value
        {
            get;
        }

        /// <summary>
        /// Each storage class implements this to return a view of length bytes from startIndex;
        /// Substring handles the whole-string case before calling it.
        /// </summary>
        private protected abstract PdfString SubstringCore(int startIndex, int length);

        public PdfStringForm Form { get; }

        public sealed override PdfBasicObjectType ObjectType => PdfBasicObjectType.String;

        internal PdfString(PdfStringForm form)
        {
            Form = form;
        }

        public static PdfString Create(string value, IPdfEncoding encoding, PdfStringForm form)
        {
            // Unlike Create(string), an empty value isn't mapped to EmptyLiteral: a new instance
            // wraps whatever bytes the encoding returns, and the caller chooses the form.
            if (value == null)
            {
                throw new ArgumentNullException("value");
            }
            if (encoding == null)
            {
                throw new ArgumentNullException("encoding");
            }
            return Create(form, encoding.GetBytes(value));
        }

        public static PdfString Create(string value)
        {
            if (value == null)
            {
                throw new ArgumentNullException("value");
            }
            if (value.Length <= 0)
            {
                return EmptyLiteral;
            }
            // Uses PDFDoc when every character can be encoded in it, otherwise UTF-16BE; the
            // result always has the Literal form.
            return Create(PdfStringForm.Literal, PdfEncoding.CanPdfDocEncode(value) ? PdfEncoding.PDFDoc.GetBytes(value) : PdfEncoding.UTF16BE.GetBytes(value));
        }

        public static PdfString Create(DateTimeOffset value)
        {
            return PdfStringHelper.ToPdfString(value);
        }

        internal static PdfString CreateOrNull(string value)
        {
            // Maps null to null instead of throwing, for optional values; any other input follows
            // Create(string).
            if (value == null)
            {
                return null;
            }
            return Create(value);
        }

        internal static PdfString Create(string value, IPdfTrustedEncoding encoding, ByteArrayRefBuilder bytesBuilder, PdfStringForm form)
        {
            // The encoder writes into the shared builder, and the overload of Create chosen for
            // its return type decides the storage class.
            return Create(form, encoding.GetBytes(bytesBuilder, value));
        }

        internal static PdfString Create(string value, ByteArrayRefBuilder bytesBuilder)
        {
            // Same PDFDoc-or-UTF-16BE choice as Create(string); the cast gives both conditional
            // branches the common IPdfTrustedEncoding type. No null or empty checks are made here.
            return Create(value, PdfEncoding.CanPdfDocEncode(value) ? (IPdfTrustedEncoding)PdfEncoding.PDFDoc : PdfEncoding.UTF16BE, bytesBuilder, PdfStringForm.Literal);
        }

        internal static PdfString Create(PdfStringForm form, byte[] value)
        {
            // These three overloads pick the storage class by argument type, and each wraps the
            // given bytes as they are, so the string shares the caller's array.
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

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public int Length => Value.Count;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal sealed override string DebuggerDisplayValue => ((Form == PdfStringForm.Literal) ? '(' : '<').ToString() + DebuggerByte.EscapeString(ToString()) + ((Form == PdfStringForm.Literal) ? ')' : '>');

        [Obfuscation]
        private DebuggerByteArray DebuggerItems => new DebuggerByteArray(Value);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private IPdfEncoding DefaultEncoding
        {
            get
            {
                // A string whose first two bytes match the UTF-16BE byte order mark decodes as
                // UTF-16BE. Otherwise PDFDoc is used if all bytes decode in it, and the Byte
                // encoding is the last resort. The Count >= 2 guard lets shorter strings skip the
                // mark check.
                byte[] value = UTF16BEEncoding.ByteOrderMark;
                ByteArraySegment value2 = Value;
                if (value2.Count >= 2 && value2[0] == value[0] && value2[1] == value[1])
                {
                    return PdfEncoding.UTF16BE;
                }
                if (PdfEncoding.CanPdfDocDecode(value2.Array, value2.Offset, value2.Count))
                {
                    return PdfEncoding.PDFDoc;
                }
                return PdfEncoding.Byte;
            }
        }

        [IndexerName("Bytes")]
        public byte this[int index]
        {
            get
            {
                // Index is relative to the string, 0 to Length - 1; anything outside throws
                // ArgumentOutOfRangeException.
                if (index < 0 || index >= Length)
                {
                    throw new ArgumentOutOfRangeException("index", index, "Index is greater or equal to the length of this PDF string instance or less than zero.");
                }
                return Value[index];
            }
        }

        internal void Reverse()
        {
            // Works in place on the backing array, so every string sharing that range sees the
            // change. Literal strings reverse byte by byte; hexadecimal strings reverse in
            // two-byte units, keeping the order inside each pair; any other form is left
            // unchanged.
            ByteArraySegment value = Value;
            switch (Form)
            {
                case PdfStringForm.Literal:
                    Array.Reverse(value.Array, value.Offset, value.Count);
                    break;
                case PdfStringForm.Hexadecimal:
                    {
                        // num walks forward from the first pair and num2 back from the last until
                        // the middle. With 6 bytes ab cd ef, pairs ab and ef swap; then num and
                        // num2 both point at cd, which swaps with itself, giving ef cd ab.
                        int num = value.Offset;
                        int num2 = value.NextOffset - 2;
                        int num3 = value.Offset + value.Count / 2;
                        while (num < num3)
                        {
                            byte b = value.Array[num];
                            value.Array[num] = value.Array[num2];
                            value.Array[num2] = b;
                            int num4 = num + 1;
                            int num5 = num2 + 1;
                            b = value.Array[num4];
                            value.Array[num4] = value.Array[num5];
                            value.Array[num5] = b;
                            num += 2;
                            num2 -= 2;
                        }
                        break;
                    }
            }
        }

        internal PdfString Substring(int startIndex, int length)
        {
            // Returns the same instance for the full range instead of a new object; no bounds
            // checks are made on either path.
            if (startIndex == 0 && length == Value.Count)
            {
                return this;
            }
            return SubstringCore(startIndex, length);
        }

        internal PdfString Substring(int startIndex)
        {
            // Takes everything from startIndex to the end, so startIndex 0 returns this.
            return Substring(startIndex, Value.Count - startIndex);
        }

        internal static PdfString Join(IList list, int index, int count, int length, ByteArrayRefBuilder bytesBuilder = null)
        {
            // Joins count strings from list, starting at index. length must be their total byte
            // count: it sizes the copy buffer and decides the result's form. JoinFast avoids
            // copying and is tried first; otherwise the bytes are copied into bytesBuilder when
            // given, else into a new array.
            PdfString pdfString = JoinFast(list, index, count, length);
            if (pdfString == null)
            {
                pdfString = ((bytesBuilder == null) ? JoinSlow(list, index, count, length) : JoinSlow(list, index, count, length, bytesBuilder));
            }
            return pdfString;
        }

        private static PdfString JoinFast(IList list, int index, int count, int length)
        {
            // Needs count >= 1, since the first element is read unconditionally. Succeeds only if
            // each next string starts exactly where the previous one ended in the same array,
            // giving one view from the first start to the last end.
            PdfString pdfString = (PdfString)list[index];
            ByteArraySegment value = pdfString.Value;
            byte[] array = value.Array;
            int num = value.NextOffset;
            // num2 counts the bytes that came from literal pieces; hexadecimal pieces add nothing.
            int num2 = (pdfString.Form == PdfStringForm.Literal) ? value.Count : 0;
            for (int i = 1; i < count; i++)
            {
                pdfString = (PdfString)list[index + i];
                ByteArraySegment value2 = pdfString.Value;
                if (value2.Array != array || value2.Offset != num)
                {
                    return null;
                }
                num = value2.NextOffset;
                if (pdfString.Form == PdfStringForm.Literal)
                {
                    num2 += value2.Count;
                }
            }
            // The result is literal when literal pieces supplied at least half of length. With
            // length 10, 5 literal bytes give 5 >= 5, so Literal; 4 give 4 >= 6, false, so
            // Hexadecimal. Both JoinSlow overloads apply the same rule.
            PdfStringForm form = (num2 >= length - num2) ? PdfStringForm.Literal : PdfStringForm.Hexadecimal;
            // Only the last piece's type decides whether the result keeps its ByteArrayRefSegment
            // array reference; otherwise it is a plain ByteArraySegment over the shared array.
            PdfStringByteArrayRefSegment pdfStringByteArrayRefSegment = pdfString as PdfStringByteArrayRefSegment;
            return (pdfStringByteArrayRefSegment == null) ? new PdfStringByteArraySegment(form, new ByteArraySegment(value.Offset, num, array)) : (PdfString)new PdfStringByteArrayRefSegment(form, new ByteArrayRefSegment(value.Offset, num, pdfStringByteArrayRefSegment.value.ArrayRef));
        }

        private static PdfString JoinSlow(IList list, int index, int count, int length, ByteArrayRefBuilder bytesBuilder)
        {
            int num = 0;
            // Reserves length bytes before AddUnsafe appends each piece in list order; EndSegment
            // supplies the segment the result wraps.
            bytesBuilder.EnsureCapacity(length);
            for (int i = 0; i < count; i++)
            {
                PdfString pdfString = (PdfString)list[index + i];
                ByteArraySegment value = pdfString.Value;
                bytesBuilder.AddUnsafe(value.Array, value.Offset, value.Count);
                if (pdfString.Form == PdfStringForm.Literal)
                {
                    num += value.Count;
                }
            }
            return new PdfStringByteArrayRefSegment((num >= length - num) ? PdfStringForm.Literal : PdfStringForm.Hexadecimal, bytesBuilder.EndSegment());
        }

        private static PdfString JoinSlow(IList list, int index, int count, int length)
        {
            int num = 0;
            int num2 = 0;
            // The new array is exactly length bytes; num2 is the write position of each piece
            // copied with Buffer.BlockCopy.
            byte[] array = new byte[length];
            for (int i = 0; i < count; i++)
            {
                PdfString pdfString = (PdfString)list[index + i];
                ByteArraySegment value = pdfString.Value;
                int count2 = value.Count;
                Buffer.BlockCopy(value.Array, value.Offset, array, num2, count2);
                num2 += count2;
                if (pdfString.Form == PdfStringForm.Literal)
                {
                    num += value.Count;
                }
            }
            return new PdfStringByteArray((num >= length - num) ? PdfStringForm.Literal : PdfStringForm.Hexadecimal, array);
        }

        public sealed override bool Equals(object obj)
        {
            // Two strings are equal when their Value segments are equal by
            // ByteArraySegment.Equals. Form plays no part, so a literal and a hexadecimal string
            // with equal bytes are equal.
            PdfString pdfString = obj as PdfString;
            if (pdfString == null)
            {
                return false;
            }
            return Equals(pdfString);
        }

        private bool Equals(PdfString other)
        {
            if (other == null)
            {
                return false;
            }
            if ((object)this == other)
            {
                return true;
            }
            return Value.Equals(other.Value);
        }

        public sealed override int GetHashCode()
        {
            // Hashes the same Value that Equals compares, so both stay consistent and ignore Form.
            return Value.GetHashCode();
        }

        public string ToString(IPdfEncoding encoding)
        {
            if (encoding == null)
            {
                throw new ArgumentNullException("encoding");
            }
            // Decodes the bytes with the given encoding; ToString() passes DefaultEncoding
            // instead.
            return encoding.GetString(Value);
        }

        public sealed override string ToString()
        {
            return ToString(DefaultEncoding);
        }

        public Enumerator GetEnumerator()
        {
            // Returns the struct Enumerator so foreach over a PdfString needs no boxing; the two
            // interface implementations below box it.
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
                // A substring becomes a segment view over the same array, with no copy.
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

        public struct Enumerator : IEnumerator<byte>, IDisposable, IEnumerator
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly ByteArraySegment segment;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private int offset;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private byte current;

            public byte Current => current;

            internal Enumerator(ByteArraySegment segment)
            {
                this.segment = segment;
                // Starts one before the first byte, so the first MoveNext lands on Offset; Current
                // reads 0 until then.
                offset = this.segment.Offset - 1;
                current = 0;
            }

            public bool MoveNext()
            {
                int num = offset + 1;
                // NextOffset is the first index past the segment. Once the end is reached, offset
                // stays on the last byte, so further calls keep returning false.
                if (num < segment.NextOffset)
                {
                    offset = num;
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
                // Puts the position back to where the constructor starts it, one before Offset,
                // and clears current to 0.
                offset = segment.Offset - 1;
                current = 0;
            }
        }
    }
}
