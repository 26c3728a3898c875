/*
 * Merges thin filled rectangles into one border line. A line starts from one rectangle and grows
 * as TryAdd accepts pieces with the same orientation, colour, thickness and centre line that touch
 * or overlap along its length.
 */
namespace External.Fixed.StructureRecognition
{
    internal sealed class BorderLineVisual : ContainerVisual<RectangleVisual>
    {
        /// <summary>
        /// The first rectangle fixes the line's orientation and colour for good. IsVertical and
        /// Color always read child 0.
        /// </summary>
        public BorderLineVisual(RectangleVisual rectangle)
        {
            this.Children.Add(rectangle);
            Bounds = rectangle.Bounds;
        }

        public override VisualType VisualType
        {
            get { return VisualType.BorderLine; }
        }

        public bool IsVertical
        {
            get
            {
                return IsVerticalRectangle(Children[0].Bounds);
            }
        }

        /// <summary>
        /// Position is the centre across the line's thickness: CenterX for a vertical line and
        /// CenterY for a horizontal one. Width is that thickness.
        /// </summary>
        public double Position
        {
            get
            {
                if (IsVertical)
                {
                    return Bounds.CenterX;
                }
                else
                {
                    return Bounds.CenterY;
                }
            }
        }

        public double Width
        {
            get
            {
                if (IsVertical)
                {
                    return Bounds.Width;
                }
                else
                {
                    return Bounds.Height;
                }
            }
        }

        public int Color
        {
            get
            {
                return Children[0].Color;
            }
        }

        public bool TryAdd(RectangleVisual rectangle)
        {
            bool isVertical = IsVerticalRectangle(rectangle.Bounds);
            if (isVertical != this.IsVertical)
            {
                return false;
            }

            if (rectangle.Color != this.Color)
            {
                return false;
            }

            if (isVertical)
            {
                if (DoubleComparer.Compare(rectangle.Bounds.Width, Bounds.Width) != 0)
                {
                    return false;
                }

                if (DoubleComparer.Compare(rectangle.Bounds.CenterX, Bounds.CenterX) != 0)
                {
                    return false;
                }

                // The gap along the line is the larger start minus the smaller end, and it may
                // exceed the tolerance by no more than DoubleComparer allows. For example, a line
                // from 0 to 100 and a piece from 101 to 200 give a gap of 1, which is within the
                // default tolerance, so the piece joins.
                if (DoubleComparer.Compare(System.Math.Max(rectangle.Bounds.Top, Bounds.Top), System.Math.Min(rectangle.Bounds.Bottom, Bounds.Bottom)) > 0)
                {
                    return false;
                }
            }
            else
            {
                if (DoubleComparer.Compare(rectangle.Bounds.Height, Bounds.Height) != 0)
                {
                    return false;
                }

                if (DoubleComparer.Compare(rectangle.Bounds.CenterY, Bounds.CenterY) != 0)
                {
                    return false;
                }

                if (DoubleComparer.Compare(System.Math.Max(rectangle.Bounds.Left, Bounds.Left), System.Math.Min(rectangle.Bounds.Right, Bounds.Right)) > 0)
                {
                    return false;
                }
            }

            Children.Add(rectangle);
            // The line's bounds grow to cover the new piece, so later TryAdd calls compare against
            // the merged extent.
            Bounds = Bounds.Union(rectangle.Bounds);
            return true;
        }

        private static bool IsVerticalRectangle(Rectangle bounds)
        {
            // A rectangle counts as vertical only if its height exceeds its width by more than the
            // tolerance. Near-square rectangles are treated as horizontal.
            return DoubleComparer.Compare(bounds.Height, bounds.Width) > 0;
        }
    }
}
