/*
 * Holds a CSS specificity as four byte counts for inline styles, ids, classes and tags, overlaid
 * on one uint so that adding, comparing and hashing all work on the packed value. On a
 * little-endian platform the inline count lands in the most significant byte and tags in the
 * least, so comparing the uint orders by inlines, then ids, classes and tags.
 */
namespace RalsaLin.Html.Selectors
{
    using System;
    using System.Globalization;
    using System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Explicit, Pack = 1, CharSet = CharSet.Unicode)]
    internal struct CssSpecificity : IEquatable<CssSpecificity>, IComparable<CssSpecificity>
    {
        [FieldOffset(0)]
        private readonly byte tags;

        [FieldOffset(1)]
        private readonly byte classes;

        [FieldOffset(2)]
        private readonly byte ids;

        [FieldOffset(3)]
        private readonly byte inlines;

        [FieldOffset(0)]
        private readonly uint value;

        /// <summary>
        /// All five fields share four bytes, so the bytes are cleared first to satisfy definite
        /// assignment and value, written last, supplies the real contents.
        /// </summary>
        public CssSpecificity(uint value)
        {
            this.inlines = this.ids = this.classes = this.tags = 0;
            this.value = value;
        }

        public CssSpecificity(byte inlines, byte ids, byte classes, byte tags)
        {
            // Here value is zeroed first and each byte then overwrites its own part of it.
            this.value = 0;
            this.inlines = inlines;
            this.ids = ids;
            this.classes = classes;
            this.tags = tags;
        }

        public byte Tags => this.tags;
        public byte Classes => this.classes;
        public byte Ids => this.ids;
        public byte Inlines => this.inlines;

        public static readonly CssSpecificity Zero = new CssSpecificity(0, 0, 0, 0);
        public static readonly CssSpecificity Tag = new CssSpecificity(0, 0, 0, 1);
        public static readonly CssSpecificity Attribute = new CssSpecificity(0, 0, 1, 0);
        public static readonly CssSpecificity Id = new CssSpecificity(0, 1, 0, 0);
        public static readonly CssSpecificity Inline = new CssSpecificity(1, 0, 0, 0);

        /// <summary>
        /// Adds the packed values, so counts add position by position: Id plus Attribute plus Tag
        /// is (0,1,1,1).
        /// </summary>
        public static CssSpecificity operator +(CssSpecificity a, CssSpecificity b)
        {
            return new CssSpecificity(a.value + b.value);
        }

        public static bool operator ==(CssSpecificity a, CssSpecificity b)
        {
            return a.value == b.value;
        }

        /// <summary>
        /// Example on little-endian: (0,1,0,0) is 0x00010000 and beats (0,0,5,3), which is
        /// 0x00000503.
        /// </summary>
        public static bool operator >(CssSpecificity a, CssSpecificity b)
        {
            return a.value > b.value;
        }

        public static bool operator >=(CssSpecificity a, CssSpecificity b)
        {
            return a.value >= b.value;
        }

        public static bool operator <(CssSpecificity a, CssSpecificity b)
        {
            return a.value < b.value;
        }

        public static bool operator <=(CssSpecificity a, CssSpecificity b)
        {
            return a.value <= b.value;
        }

        public static bool operator !=(CssSpecificity a, CssSpecificity b)
        {
            return a.value != b.value;
        }

        public bool Equals(CssSpecificity other)
        {
            return this.value == other.value;
        }

        public override bool Equals(object obj)
        {
            return (obj is CssSpecificity) && this.Equals((CssSpecificity)obj);
        }

        public override int GetHashCode()
        {
            // The uint is reinterpreted as an int, so equal specificities share a hash.
            return (int)this.value;
        }

        public int CompareTo(CssSpecificity other)
        {
            return this.value.CompareTo(other.value);
        }

        public override string ToString()
        {
            // Printed most significant first: inlines, ids, classes, tags.
            return "(" + this.inlines.ToString(CultureInfo.InvariantCulture) + ","
                       + this.ids.ToString(CultureInfo.InvariantCulture) + ","
                       + this.classes.ToString(CultureInfo.InvariantCulture) + ","
                       + this.tags.ToString(CultureInfo.InvariantCulture) + ")";
        }
    }
}
