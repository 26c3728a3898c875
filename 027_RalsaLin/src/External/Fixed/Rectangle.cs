/*
 * Immutable axis-aligned rectangle that is always stored normalised, so left is at most right and
 * top at most bottom. Width, height and centres are derived from those four edges. Two union
 * helpers give the bounding box of two rectangles or of a sequence.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;

namespace External.Fixed
{
    internal struct Rectangle
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double left;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double top;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double right;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double bottom;

        public Rectangle(double x1, double y1, double x2, double y2)
        {
            // Corners may be given in any order. For example, Rectangle(10, 5, 2, 8) stores left
            // 2, right 10, top 5 and bottom 8, so Width is 8 and Height is 3.
            if (x1 <= x2)
            {
                this.left = x1;
                this.right = x2;
            }
            else
            {
                this.left = x2;
                this.right = x1;
            }

            if (y1 <= y2)
            {
                this.top = y1;
                this.bottom = y2;
            }
            else
            {
                this.top = y2;
                this.bottom = y1;
            }
        }

        public Rectangle(Point point1, Point point2)
            : this(point1.X, point1.Y, point2.X, point2.Y)
        {
        }

        public double Left
        {
            get { return this.left; }
        }

        public double Top
        {
            get { return this.top; }
        }

        public double Right
        {
            get { return this.right; }
        }

        public double Bottom
        {
            get { return this.bottom; }
        }

        /// <summary>
        /// Width and Height are non-negative for finite inputs because the constructor orders the
        /// edges.
        /// </summary>
        public double Width
        {
            get { return this.right - this.left; }
        }

        public double Height
        {
            get { return this.bottom - this.top; }
        }

        public double CenterX
        {
            get { return (this.left + this.right) / 2.0; }
        }

        public double CenterY
        {
            get { return (this.top + this.bottom) / 2.0; }
        }

        /// <summary>
        /// Finds the smallest left and top and the largest right and bottom over all the
        /// rectangles. The start values are chosen so that the first rectangle always replaces
        /// them.
        /// </summary>
        public static Rectangle Union(IEnumerable<Rectangle> rectangles)
        {
            double left = double.MaxValue;
            double top = double.MaxValue;
            double right = double.MinValue;
            double bottom = double.MinValue;

            foreach (var rectangle in rectangles)
            {
                if (rectangle.left < left)
                {
                    left = rectangle.Left;
                }

                if (rectangle.top < top)
                {
                    top = rectangle.Top;
                }

                if (rectangle.right > right)
                {
                    right = rectangle.Right;
                }

                if (rectangle.bottom > bottom)
                {
                    bottom = rectangle.Bottom;
                }
            }

            // Left still holds MaxValue only when the sequence was empty. In that case the result
            // is a zero rectangle at the origin rather than an inverted infinite box.
            if (left == double.MaxValue)
            {
                return new Rectangle(0.0, 0.0, 0.0, 0.0);
            }

            return new Rectangle(left, top, right, bottom);
        }

        /// <summary>
        /// The result is the bounding box of both rectangles, including any gap between them. For
        /// example, [0,0,1,1] with [5,5,6,6] gives [0,0,6,6].
        /// </summary>
        public Rectangle Union(Rectangle other)
        {
            return new Rectangle(
                Math.Min(this.left, other.left),
                Math.Min(this.top, other.top),
                Math.Max(this.right, other.right),
                Math.Max(this.bottom, other.bottom));
        }

        public override string ToString()
        {
            return string.Format(CultureInfo.InvariantCulture, "[{0:G5}, {1:G5}, {2:G5}, {3:G5}]", this.left, this.top, this.right, this.bottom);
        }
    }
}
