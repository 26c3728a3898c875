/*
 * Records a segment as an offset pair over a ByteArrayRef, so it follows any array the builder
 * swaps into that holder.
 */
using System;
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.Binary {

    [DebuggerDisplay("{DebuggerDisplayValue,nq}")]
    internal struct ByteArrayRefSegment {

        public readonly int Offset;

        public readonly int NextOffset;
        public readonly ByteArrayRef ArrayRef;

        public ByteArrayRefSegment(int offset, int nextOffset, ByteArrayRef arrayRef) {
            this.Offset = offset;
            this.NextOffset = nextOffset;
            ArrayRef = arrayRef;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [System.Reflection.Obfuscation]
        private string DebuggerDisplayValue => String.Format(CultureInfo.InvariantCulture,
            "Offset: {0}, NextOffset = {1}, Count = {2}, ArrayRef.Array.Length = {3}", this.Offset, this.NextOffset, (this.NextOffset - this.Offset), this.ArrayRef.Array.Length);

        /// <summary>
        /// Takes the rest of the segment from startIndex, which is relative to Offset.
        /// </summary>
        public ByteArrayRefSegment GetRange(int startIndex) {
            return GetRange(startIndex, this.NextOffset - this.Offset - startIndex);
        }

        public ByteArrayRefSegment GetRange(int startIndex, int length) {
            int start = this.Offset + startIndex;
            return new ByteArrayRefSegment(start, start + length, this.ArrayRef);
        }

        /// <summary>
        /// Captures the holder's current array; a later swap by the builder does not reach the
        /// returned segment.
        /// </summary>
        public ByteArraySegment ToByteArraySegment() => new ByteArraySegment(this.Offset, this.NextOffset, this.ArrayRef.Array);
    }
}
