/*
 * Describes a byte slice by start offset, end offset and array, with content-based equality and
 * hashing so slices can serve as keys, plus helpers to copy, compare and concatenate.
 * ByteArraySegmentRange pairs two slices as lower and upper byte bounds at each position for range
 * tests.
 */
using System;
using System.Diagnostics;
using System.Globalization;

#pragma warning disable CS0419
#pragma warning disable CA1815

namespace RalsaLin.Binary {

    [DebuggerDisplay("{DebuggerDisplayValue,nq}")]
    internal struct ByteArraySegment : IEquatable<ByteArraySegment> {

        public readonly int Offset;

        /// <summary>
        /// Exclusive end: Count is NextOffset - Offset.
        /// </summary>
        public readonly int NextOffset;
        public readonly byte[] Array;

        public ByteArraySegment(byte[] array) : this(0, array.Length, array) { }

        public ByteArraySegment(int offset, int nextOffset, byte[] array) {
            this.Offset = offset;
            this.NextOffset = nextOffset;
            this.Array = array;
        }

        public int Count => this.NextOffset - this.Offset;

        /// <summary>
        /// Index is relative to Offset.
        /// </summary>
        public byte this[int index] => this.Array[this.Offset + index];

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [System.Reflection.Obfuscation]
        private string DebuggerDisplayValue => String.Format(CultureInfo.InvariantCulture,
            "Offset: {0}, NextOffset = {1}, Count = {2}, Array.Length = {3}, Value = {4}", this.Offset, this.NextOffset, (this.NextOffset - this.Offset), this.Array?.Length, new String(ToCharArray()));

        public ByteArraySegment GetRange(int startIndex) {
            return new ByteArraySegment(this.Offset + startIndex, this.NextOffset, this.Array);
        }

        public ByteArraySegment GetRange(int startIndex, int length) {
            int start = this.Offset + startIndex;
            return new ByteArraySegment(start, start + length, this.Array);
        }

        /// <summary>
        /// Compares contents only: slices at different offsets or in different arrays are equal
        /// when their bytes match.
        /// </summary>
        public bool Equals(ByteArraySegment other) {
            if (other.Count != this.Count)
                return false;
            for (int i = other.Offset, j = this.Offset; j < this.NextOffset; i++, j++) {
                if (other.Array[i] != this.Array[j])
                    return false;
            }
            return true;
        }

        public override bool Equals(object obj) {
            if (!(obj is ByteArraySegment))
                return false;
            ByteArraySegment other = (ByteArraySegment)obj;
            return Equals(other);
        }

        public override int GetHashCode() {
            int hash1 = (int)0x15051505; //352654597
            int hash2 = hash1;

            // Each step hashes bytes i-7..i as two big-endian Int32 values, one for each lane, so
            // i starts 7 past Offset and the loop stops once fewer than 8 bytes remain.
            int i = this.Offset + 7;
            for (; i < this.NextOffset; i += 8) {
                hash1 = ((hash1 << 5) + hash1) + (hash1 >> 27)
                    ^ ((this.Array[i - 7] << 24) | (this.Array[i - 6] << 16) | (this.Array[i - 5] << 8) | (this.Array[i - 4]));

                hash2 = ((hash2 << 5) + hash2) + (hash2 >> 27)
                    ^ ((this.Array[i - 3] << 24) | (this.Array[i - 2] << 16) | (this.Array[i - 1] << 8) | (this.Array[i]));
            }
            // Tail handling: with Count 13, the loop hashes bytes 0-7 and leaves i at 15; i
            // becomes 11, so bytes 8-11 go to hash1, and GetLastInt32(15) puts byte 12 into hash2.
            // With Count 11, bytes 8-10 go to hash1 through GetLastInt32(11). An empty slice
            // hashes only the seeds.
            i -= 4;
            if (i < this.NextOffset) {
                hash1 = ((hash1 << 5) + hash1) + (hash1 >> 27)
                    ^ ((this.Array[i - 3] << 24) | (this.Array[i - 2] << 16) | (this.Array[i - 1] << 8) | (this.Array[i]));

                i += 4;
                if (i - 3 < this.NextOffset) {
                    hash2 = ((hash2 << 5) + hash2) + (hash2 >> 27)
                        ^ GetLastInt32(i);
                }
            } else if (i - 3 < this.NextOffset) {
                hash1 = ((hash1 << 5) + hash1) + (hash1 >> 27)
                    ^ GetLastInt32(i);
            }

            return hash1 + (hash2 * 0x5d588b65);
        }

        /// <summary>
        /// Packs the 1 to 3 bytes left before NextOffset into the high bytes of an Int32 and leaves
        /// the missing low bytes zero; i - NextOffset is how many positions of the 4-byte window
        /// fall past the end.
        /// </summary>
        private int GetLastInt32(int i) {
            switch (i - this.NextOffset) {
                case 0:
                    return (this.Array[i - 3] << 24) | (this.Array[i - 2] << 16) | (this.Array[i - 1] << 8);
                case 1:
                    return (this.Array[i - 3] << 24) | (this.Array[i - 2] << 16);
                case 2:
                    return this.Array[i - 3] << 24;
                default:
                    return 0;
            }
        }

        private char[] ToCharArray() {
            if (this.Count == 0)
                return Empty<char>.Array;
            char[] array = new char[this.Count];
            for (int i = 0; i < array.Length; i++)
                array[i] = (char)this.Array[this.Offset + i];
            return array;
        }

        public byte[] ToArray() {
            byte[] target = new byte[this.Count];
            Buffer.BlockCopy(this.Array, this.Offset, target, 0, this.Count);
            return target;
        }

        public int BlockCopy(byte[] dst, int dstOffset, int count) => Block.Copy(this.Array, this.Offset, dst, dstOffset, count);

        public int BlockCopy(byte[] dst, int dstOffset) => BlockCopy(dst, dstOffset, this.Count);

        public bool BlockEquals(byte[] dst, int dstOffset, int count) => Block.Equals(this.Array, this.Offset, dst, dstOffset, count);

        /// <summary>
        /// Builds first, one separator byte, then second in a new array. E.g. "ab" and "c" with
        /// separator 0 give the 4 bytes a, b, 0, c.
        /// </summary>
        public static ByteArraySegment Concat(ByteArraySegment first, ByteArraySegment second, byte separator) {
            byte[] array = new byte[first.Count + 1 + second.Count];
            first.BlockCopy(array, 0);
            second.BlockCopy(array, first.Count + 1);
            array[first.Count] = separator;
            return new ByteArraySegment(array);
        }

    }

    /// <summary>
    /// Start and End give the lowest and highest allowed byte at each position; Count comes from
    /// Start.
    /// </summary>
    internal struct ByteArraySegmentRange {

        public readonly ByteArraySegment Start;
        public readonly ByteArraySegment End;

        public ByteArraySegmentRange(ByteArraySegment start, ByteArraySegment end) {
            this.Start = start;
            this.End = end;
        }

        public int Count => this.Start.Count;

        public bool Overlaps(ByteArraySegmentRange other) {
            // Being disjoint at any one position within the shorter count means no overlap;
            // positions past that count are not checked.
            for (int i = 0, length = Math.Min(this.Count, other.Count); i < length; i++) {
                if (this.End[i] < other.Start[i]
                    || other.End[i] < this.Start[i])
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Takes value by ref so the struct is not copied; each of the first Count bytes must lie
        /// within Start..End at its position.
        /// </summary>
        public bool Contains(ref ByteArraySegment value) {
            for (int i = 0, length = this.Count; i < length; i++) {
                byte b = value[i];
                if (b < this.Start[i] || this.End[i] < b) {
                    return false;
                }
            }
            return true;
        }
    }
}
