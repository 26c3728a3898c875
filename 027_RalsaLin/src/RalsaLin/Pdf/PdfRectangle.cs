/*
 * Wraps a four-number PDF array, ordered left, bottom, right, top, as a read-only rectangle. The
 * array is made deep read-only when wrapped, so each edge and size is computed once on first read
 * and kept in a field that starts as NaN. Edges are normalized with min and max, so corners given
 * in either order yield the same rectangle. Equality, hashing and Clone all work on those
 * normalized edges.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf
{
    sealed class PdfRectangle : PdfObject, IEquatable<PdfRectangle>
    {
        /// <summary>
        /// Every entry is a required number; Create uses the same info when writing and the edge
        /// getters use it when reading.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfArrayItemInfo ItemInfo = new(
            PdfValueTypes.Number,
            PdfObjectTypes.Number,
            PdfValueOptions.Required);

        /// <summary>
        /// Stores the four values as given, with no reordering; normalization happens only when
        /// edges are read.
        /// </summary>
        internal static PdfRectangle Create(double left, double bottom, double right, double top)
        {
            PdfArray array = PdfArray.Create(4);
            array.InsertValue(0, ItemInfo, PdfNumber.Create(left));
            array.InsertValue(1, ItemInfo, PdfNumber.Create(bottom));
            array.InsertValue(2, ItemInfo, PdfNumber.Create(right));
            array.InsertValue(3, ItemInfo, PdfNumber.Create(top));
            return new(array);
        }

        /// <summary>
        /// Builds from a corner and a size: left 10, bottom 20 and size 100 by 50 give right 110
        /// and top 70.
        /// </summary>
        internal static PdfRectangle Create(double left, double bottom, PdfSize size) => Create(left, bottom, left + size.Width, bottom + size.Height);

        /// <summary>
        /// Registers a factory that wraps an array as a PdfRectangle when its attached object is
        /// requested.
        /// </summary>
        static PdfRectangle() => PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromArray<PdfRectangle>(array => new PdfRectangle(array)));

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfArray array;

        internal override PdfBasicCollection Source => array;

        internal override PdfDictionary? Dictionary => null;

        /// <summary>
        /// Attaches itself to the array and freezes it, which keeps the cached edges valid for the
        /// object's lifetime.
        /// </summary>
        private PdfRectangle(PdfArray array)
        {
            this.array = array;
            this.array.AttachedObject = this;
            this.array.SetDeepReadOnly();
        }

        /// <summary>
        /// NaN marks a value that has not been computed yet; a stored NaN entry would simply be
        /// recomputed on every read.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double left = double.NaN;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double bottom = double.NaN;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double right = double.NaN;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double top = double.NaN;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double width = double.NaN;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double height = double.NaN;

        public double Left
        {
            get
            {
                // Left is the smaller of entries 0 and 2. For [100 50 10 200], Left is 10, Right
                // 100, Bottom 50, Top 200, Width 90 and Height 150.
                if (double.IsNaN(left))
                    left = Math.Min(array.GetValue<PdfNumber>(0, ItemInfo).Value, array.GetValue<PdfNumber>(2, ItemInfo).Value);
                return left;
            }
        }

        public double Bottom
        {
            get
            {
                if (double.IsNaN(bottom))
                    bottom = Math.Min(array.GetValue<PdfNumber>(1, ItemInfo).Value, array.GetValue<PdfNumber>(3, ItemInfo).Value);
                return bottom;
            }
        }

        public double Right
        {
            get
            {
                if (double.IsNaN(right))
                    right = Math.Max(array.GetValue<PdfNumber>(0, ItemInfo).Value, array.GetValue<PdfNumber>(2, ItemInfo).Value);
                return right;
            }
        }

        public double Top
        {
            get
            {
                if (double.IsNaN(top))
                    top = Math.Max(array.GetValue<PdfNumber>(1, ItemInfo).Value, array.GetValue<PdfNumber>(3, ItemInfo).Value);
                return top;
            }
        }

        public double Width
        {
            get
            {
                // Built from the normalized edges, so reversed corners do not produce a negative
                // width; Height works the same way.
                if (double.IsNaN(width))
                    width = Right - Left;
                return width;
            }
        }

        public double Height
        {
            get
            {
                if (double.IsNaN(height))
                    height = Top - Bottom;
                return height;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfSize Size => new(Width, Height);

        /// <summary>
        /// True when either side is zero, as for [0 0 0 100].
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsEmpty => Width == 0 || Height == 0;

        public override string ToString() => Messages.Format("Left = {0}, Bottom = {1}, Right = {2}, Top = {3}", Left, Bottom, Right, Top);

        // IEquatable<PdfRectangle>

        public bool Equals(PdfRectangle other) =>
            other != null &&
            PdfDoubleComparer.Default.Equals(Left, other.Left) &&
            PdfDoubleComparer.Default.Equals(Bottom, other.Bottom) &&
            PdfDoubleComparer.Default.Equals(Right, other.Right) &&
            PdfDoubleComparer.Default.Equals(Top, other.Top);

        /// <summary>
        /// Any object that is not a PdfRectangle, including null, compares unequal.
        /// </summary>
        public override bool Equals(object? obj)
        {
            if (!(obj is PdfRectangle other))
                return false;

            return Equals(other);
        }

        /// <summary>
        /// Hashes the same normalized edges through the same comparer that Equals uses, so hashing
        /// follows the same rules as equality.
        /// </summary>
        public override int GetHashCode() => HashCode.Combine(
            PdfDoubleComparer.Default.GetHashCode(Left),
            PdfDoubleComparer.Default.GetHashCode(Bottom),
            PdfDoubleComparer.Default.GetHashCode(Right),
            PdfDoubleComparer.Default.GetHashCode(Top));

        /// <summary>
        /// Copies the normalized edges into a new array, so a clone of [100 50 10 200] stores [10
        /// 50 100 200].
        /// </summary>
        internal PdfRectangle Clone() => Create(Left, Bottom, Right, Top);
    }
}
