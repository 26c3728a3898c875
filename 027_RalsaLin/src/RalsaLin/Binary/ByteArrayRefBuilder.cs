/*
 * Appends bytes into one growing buffer and cuts it into consecutive segments, each recorded as an
 * offset pair over a shared ByteArrayRef. Add writes at NextOffset, and EnsureCapacity grows the
 * buffer first. EndSegment returns the bytes between Offset and NextOffset, then moves Offset up
 * to start the next segment. Growth normally swaps a bigger array into the same ByteArrayRef, so
 * segments already handed out read through the new array. Once the size would pass maxLength, the
 * open bytes move to a new ByteArrayRef and the old one keeps the finished segments. ReplaceLast
 * and RemoveLast rewind to the start of a segment that was already ended.
 */
using System;
using System.Diagnostics;
using System.Globalization;
using System.Threading;

#pragma warning disable CS0419
#pragma warning disable CA1505

namespace RalsaLin.Binary {
    [DebuggerDisplay("{DebuggerDisplayValue,nq}")]
    internal sealed class ByteArrayRefBuilder {
        /// <summary>
        /// Size of the first allocation when the buffer is empty; after that, each growth doubles
        /// the length.
        /// </summary>
        private const int defaultLength = 4;
        private readonly int maxLength;
        /// <summary>
        /// Share of the array length below which TrimExcess shrinks the array; 0 turns trimming
        /// off, because no count is below a threshold of 0.
        /// </summary>
        private readonly double thresholdFactor;
        /// <summary>
        /// Start of the segment being built; bytes before it belong to segments already ended.
        /// </summary>
        internal int Offset;
        internal int NextOffset;

        /// <summary>The count of bytes built since the offset.</summary>
        public int ByteCount => this.NextOffset - this.Offset;
        /// <summary>
        /// Holder whose Array field is swapped on growth, so segments that keep this holder see the
        /// new array.
        /// </summary>
        internal ByteArrayRef ArrayRef;

        /// <summary>
        /// Starts with no allocation, a 64 KiB limit and a 0.9 trim factor.
        /// </summary>
        public ByteArrayRefBuilder() : this(maxLength: 0x10000, thresholdFactor: 0.9, length: 0) // 64Kb
        { }

        /// <summary>
        /// Preallocates length bytes, uses the same value as the limit, and turns trimming off.
        /// </summary>
        public ByteArrayRefBuilder(int length) : this(maxLength: length, thresholdFactor: 0.0, length: length) { }

        public ByteArrayRefBuilder(int length, double thresholdFactor) : this(maxLength: length, thresholdFactor: thresholdFactor, length: length) { }

        private ByteArrayRefBuilder(int maxLength, double thresholdFactor, int length) {
            this.maxLength = maxLength;
            this.thresholdFactor = thresholdFactor;
            this.ArrayRef = length == 0 ? new ByteArrayRef() : new ByteArrayRef(new byte[length]);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [System.Reflection.Obfuscation]
        private string DebuggerDisplayValue => String.Format(CultureInfo.InvariantCulture,
            "Offset: {0}, NextOffset = {1}, Count = {2}, ArrayRef.Array.Length = {3}", this.Offset, this.NextOffset, (this.NextOffset - this.Offset), this.ArrayRef.Array.Length);

        public void Add(byte value) {
            EnsureCapacity(1);
            this.ArrayRef.Array[this.NextOffset++] = value;
        }

        /// <summary>
        /// No capacity check: the caller must have reserved room with EnsureCapacity first.
        /// </summary>
        internal void AddUnsafe(byte value) {
            this.ArrayRef.Array[this.NextOffset++] = value;
        }

        public void Add(byte[] bytes, int index, int count) {
            EnsureCapacity(count);
            Buffer.BlockCopy(bytes, index, this.ArrayRef.Array, this.NextOffset, count);
            this.NextOffset += count;
        }

        internal void AddUnsafe(byte[] bytes, int index, int count) {
            Buffer.BlockCopy(bytes, index, this.ArrayRef.Array, this.NextOffset, count);
            this.NextOffset += count;
        }

        public ByteArrayRefSegment EndSegment() {
            ByteArrayRefSegment segment = new ByteArrayRefSegment(this.Offset, this.NextOffset, this.ArrayRef);
            // Only a buffer grown past maxLength is cut loose. E.g. with a 0x10000 limit, a
            // 0x20000-byte array and NextOffset 70000, the array is trimmed to 70000 bytes because
            // that is below 0.9 of its length, then a fresh empty holder starts at 0.
            if (this.ArrayRef.Array.Length > this.maxLength) {
                // Trim the oldest allocation.
                TrimExcess(this.NextOffset);

                this.ArrayRef = new ByteArrayRef();
                this.NextOffset = 0;
            }

            this.Offset = this.NextOffset;
            return segment;

        }

        public ByteArrayRefSegment EndSegmentNoTrim() {
            ByteArrayRefSegment segment = new ByteArrayRefSegment(this.Offset, this.NextOffset, this.ArrayRef);
            this.Offset = this.NextOffset;
            return segment;
        }

        public ByteArrayRefSegment ReplaceLast(ByteArrayRefSegment last, byte[] bytes, int index, int count) {
            // If the new content is the last segment's own array, last is returned unchanged and
            // nothing is copied.
            if (bytes == last.ArrayRef.Array)
                return last;
            if (!object.ReferenceEquals(this.ArrayRef, last.ArrayRef))
                this.ArrayRef = last.ArrayRef;
            // Rewinds to last's start, so the following Add overwrites anything written after it.
            this.Offset = this.NextOffset = last.Offset;
            Add(bytes, index, count);
            return EndSegment();
        }

        public void RemoveLast(ByteArrayRefSegment last) {
            if (!object.ReferenceEquals(this.ArrayRef, last.ArrayRef))
                this.ArrayRef = last.ArrayRef;
            this.Offset = this.NextOffset = last.Offset;
        }

        /// <summary>
        /// Ensures this builder has enough capacity to add the specified amount.
        /// </summary>
        /// <param name="addCount">The count of bytes that will be added.</param>
        public void EnsureCapacity(int addCount) {
            int requiredCount = this.NextOffset + addCount;
            int allocatedCount = this.ArrayRef.Array.Length;
            if (allocatedCount >= requiredCount)
                return; // The current allocation is OK.

            // E.g. a length of 8 with NextOffset 7 and addCount 20 gives 16, which is raised to
            // the required 27.
            int newCount = allocatedCount == 0 ? ByteArrayRefBuilder.defaultLength : allocatedCount * 2;
            if (newCount < requiredCount) newCount = requiredCount;

            // Past the limit with finished segments in front, only the open segment moves. E.g.
            // limit 65536, length 40000, Offset 30000, NextOffset 39990, add 20: newCount is
            // 80000, so a 50000-byte array gets the 9990 open bytes at 0, and the old array is
            // trimmed to 30000 because 30000 < 36000.
            if (newCount > this.maxLength && this.Offset > 0) {
                byte[] newArray = new byte[newCount - this.Offset];
                this.NextOffset = this.NextOffset - this.Offset;
                Buffer.BlockCopy(this.ArrayRef.Array, this.Offset, newArray, 0, this.NextOffset);
                TrimExcess(this.Offset);
                this.ArrayRef = new ByteArrayRef(newArray);
                this.Offset = 0;
            } else {
                byte[] newArray = new byte[newCount];
                Buffer.BlockCopy(this.ArrayRef.Array, 0, newArray, 0, this.NextOffset);
                // The holder keeps its identity, so earlier segments built over it read the grown
                // copy.
                Interlocked.Exchange(ref this.ArrayRef.Array, newArray);
            }
        }

        internal void TrimExcess() {
            TrimExcess(this.Offset);
        }

        private void TrimExcess(int count) {
            // Copies the first count bytes into a right-sized array only when count is under the
            // threshold. E.g. with length 1000 and factor 0.9, count 800 shrinks the array and
            // count 950 keeps it.
            int threshold = (int)(this.ArrayRef.Array.Length * thresholdFactor);
            if (count < threshold) {
                byte[] newArray = new byte[count];
                Buffer.BlockCopy(this.ArrayRef.Array, 0, newArray, 0, count);
                Interlocked.Exchange(ref this.ArrayRef.Array, newArray);
            }
        }

    }
}
