/*
 * Wraps a four-number PDF array as a rectangle with normalized edges. The array is made deeply
 * read-only when it is wrapped, so edges and sizes are computed from it once and cached in fields
 * that start as NaN. Left and Bottom take the smaller value of each coordinate pair and Right and
 * Top the larger, so corners given in either order describe the same box. Equality, hashing,
 * cloning and ToString all work on these normalized edges.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
    internal sealed class PdfRectangle : PdfObject, System.IEquatable<PdfRectangle>
    {
        /// <summary>
        /// Example: the array [100 50 20 10] gives Left 20, Bottom 10, Right 100 and Top 50.
        /// </summary>
        public double Left
        {
            get
            {
                if (double.IsNaN(this.left))
                    this.left = System.Math.Min(this.array.GetValue<RalsaLin.Office.Pdf.Objects.PdfNumber>(0, PdfRectangle.ItemInfo).Value, this.array.GetValue<RalsaLin.Office.Pdf.Objects.PdfNumber>(2, PdfRectangle.ItemInfo).Value);
                return this.left;
            }
        }

        public double Bottom
        {
            get
            {
                if (double.IsNaN(this.bottom))
                    this.bottom = System.Math.Min(this.array.GetValue<RalsaLin.Office.Pdf.Objects.PdfNumber>(1, PdfRectangle.ItemInfo).Value, this.array.GetValue<RalsaLin.Office.Pdf.Objects.PdfNumber>(3, PdfRectangle.ItemInfo).Value);
                return this.bottom;
            }
        }

        public double Right
        {
            get
            {
                if (double.IsNaN(this.right))
                    this.right = System.Math.Max(this.array.GetValue<RalsaLin.Office.Pdf.Objects.PdfNumber>(0, PdfRectangle.ItemInfo).Value, this.array.GetValue<RalsaLin.Office.Pdf.Objects.PdfNumber>(2, PdfRectangle.ItemInfo).Value);
                return this.right;
            }
        }

        public double Top
        {
            get
            {
                if (double.IsNaN(this.top))
                    this.top = System.Math.Max(this.array.GetValue<RalsaLin.Office.Pdf.Objects.PdfNumber>(1, PdfRectangle.ItemInfo).Value, this.array.GetValue<RalsaLin.Office.Pdf.Objects.PdfNumber>(3, PdfRectangle.ItemInfo).Value);
                return this.top;
            }
        }

        /// <summary>
        /// Built from the normalized edges, so it is never negative; the example above gives a
        /// Width of 80 and a Height of 40.
        /// </summary>
        public double Width
        {
            get
            {
                if (double.IsNaN(this.width))
                    this.width = this.Right - this.Left;
                return this.width;
            }
        }

        public double Height
        {
            get
            {
                if (double.IsNaN(this.height))
                    this.height = this.Top - this.Bottom;
                return this.height;
            }
        }

        public override string ToString()
        {
            return RalsaLin.Office.Messages.Format("Left = {0}, Bottom = {1}, Right = {2}, Top = {3}", new object[]
			{
				this.Left,
				this.Bottom,
				this.Right,
				this.Top
			});
        }

        /// <summary>
        /// Compares the normalized edges through PdfDoubleComparer, so rectangles stored with
        /// swapped corners are equal. GetHashCode uses the same comparer, so equal rectangles hash
        /// alike.
        /// </summary>
        public bool Equals(PdfRectangle other)
        {
            return other != null && PdfDoubleComparer.Default.Equals(this.Left, other.Left) && PdfDoubleComparer.Default.Equals(this.Bottom, other.Bottom) && PdfDoubleComparer.Default.Equals(this.Right, other.Right) && PdfDoubleComparer.Default.Equals(this.Top, other.Top);
        }

        public override bool Equals(object obj)
        {
            PdfRectangle rect = obj as PdfRectangle;
            if (rect == null)
                return false;
            return this.Equals(rect);
        }
        public override int GetHashCode()
        {
            return System.HashCode.Combine(PdfDoubleComparer.Default.GetHashCode(this.Left), PdfDoubleComparer.Default.GetHashCode(this.Bottom), PdfDoubleComparer.Default.GetHashCode(this.Right), PdfDoubleComparer.Default.GetHashCode(this.Top));
        }

        /// <summary>
        /// The copy stores normalized corners, so cloning [100 50 20 10] yields [20 10 100 50].
        /// </summary>
        internal PdfRectangle Clone()
        {
            return PdfRectangle.Create(this.Left, this.Bottom, this.Right, this.Top);
        }

        internal override RalsaLin.Office.Pdf.Objects.PdfBasicCollection Source
        {
            get { return this.array; }
        }

        /// <summary>
        /// The rectangle is backed by an array, not a dictionary, so there is no dictionary to
        /// expose; Source returns the array instead.
        /// </summary>
        internal override RalsaLin.Office.Pdf.Objects.PdfDictionary Dictionary
        {
            get { return null; }
        }
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal static readonly RalsaLin.Office.Pdf.Objects.PdfArrayItemInfo ItemInfo;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly RalsaLin.Office.Pdf.Objects.PdfArray array;

        /// <summary>
        /// NaN marks a value not yet computed; each getter fills its own field on first read.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private double left = double.NaN;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private double bottom = double.NaN;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private double right = double.NaN;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private double top = double.NaN;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private double width = double.NaN;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private double height = double.NaN;

        /// <summary>
        /// Values are stored as given, in left, bottom, right, top order; normalization happens
        /// only when they are read.
        /// </summary>
        internal static PdfRectangle Create(double left, double bottom, double right, double top)
        {
            RalsaLin.Office.Pdf.Objects.PdfArray array = RalsaLin.Office.Pdf.Objects.PdfArray.Create(4);
            array.InsertValue(0, PdfRectangle.ItemInfo, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(left));
            array.InsertValue(1, PdfRectangle.ItemInfo, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(bottom));
            array.InsertValue(2, PdfRectangle.ItemInfo, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(right));
            array.InsertValue(3, PdfRectangle.ItemInfo, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(top));
            return new PdfRectangle(array);
        }

        /// <summary>
        /// Example: left 10, bottom 20 and a size of 100 by 50 give the corners (10, 20) and (110,
        /// 70).
        /// </summary>
        internal static PdfRectangle Create(double left, double bottom, RalsaLin.Office.Pdf.Content.PdfSize size)
        {
            return PdfRectangle.Create(left, bottom, left + size.Width, bottom + size.Height);
        }

        /// <summary>
        /// Links the array back to this wrapper and freezes it, which keeps the cached edges valid
        /// for the life of the object.
        /// </summary>
        private PdfRectangle(RalsaLin.Office.Pdf.Objects.PdfArray array)
        {
            this.array = array;
            this.array.AttachedObject = this;
            this.array.SetDeepReadOnly();
        }
        /// <summary>
        /// Registers a factory so four-number arrays met elsewhere can be wrapped as PdfRectangle.
        /// </summary>
        static PdfRectangle()
        {
            PdfRectangle.ItemInfo = new RalsaLin.Office.Pdf.Objects.PdfArrayItemInfo(RalsaLin.Office.Pdf.Objects.PdfValueTypes.Number, 96, RalsaLin.Office.Pdf.Objects.PdfValueOptions.Required);
            RalsaLin.Office.Pdf.Objects.PdfBasicCollection.RegisterAttachedObjectFactory(RalsaLin.Office.Pdf.PdfObjectFactory.FromArray<RalsaLin.Office.Pdf.PdfRectangle>(new System.Func<RalsaLin.Office.Pdf.Objects.PdfArray, PdfRectangle>(array => new PdfRectangle(array))));
        }
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal RalsaLin.Office.Pdf.Content.PdfSize Size
        {
            get
            {
                return new RalsaLin.Office.Pdf.Content.PdfSize(this.Width, this.Height);
            }
        }
        /// <summary>
        /// True when either side is zero, as happens with two equal x coordinates.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal bool IsEmpty
        {
            get
            {
                return this.Width == 0.0 || this.Height == 0.0;
            }
        }
    }
}
