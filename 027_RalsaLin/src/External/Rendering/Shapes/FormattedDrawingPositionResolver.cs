/*
 * Computes where a floating drawing sits, in the same coordinate space as the area's page box and
 * content box, and does it once in the constructor; X and Y only return the stored results. Each
 * axis takes the same path. First, an inside or outside margin reference is turned into a concrete
 * margin from the page number's parity. That reference becomes a band with two edges, taken from
 * the area's boxes, the text column or a current position. The drawing is aligned in that band
 * using its formatted size. The result then passes an overflow check, which keeps it within the
 * page box horizontally under some wrap styles and only below the content box top vertically.
 */
using System;
using External.Rendering.DocumentObjectModel.Shapes;
using RalsaLin.Drawing;

namespace External.Rendering.Shapes
{
    /// <summary>
    /// Calculates position of a drawing object.
    /// </summary>
    internal sealed class FormattedDrawingPositionResolver
    {
        /// <summary>
        /// Both axes are resolved here, so X and Y reflect the drawing's location and the arguments
        /// as they were at construction; later changes to the drawing object do not move them.
        /// </summary>
        public FormattedDrawingPositionResolver(
            DrawingObject drawingObject,
            Size formattedSize,
            IFloatingDrawingArea area,
            int pageNumber,
            Point currentRenderingPosition,
            Point currentParagraphPoint,
            bool drawingAffectsLayout)
        {
            if (drawingObject == null)
                throw new ArgumentNullException("drawingObject");

            if (area == null)
                throw new ArgumentNullException("area");

            // All fields must be assigned before the two conversions below, because those
            // conversions read the page number, size, area and both points.
            this.drawingObject = drawingObject;
            this.formattedSize = formattedSize;
            this.area = area;
            this.pageNumber = pageNumber;
            this.currentRenderingPosition = currentRenderingPosition;
            this.currentParagraphPoint = currentParagraphPoint;
            this.drawingAffectsLayout = drawingAffectsLayout;
            this.x = ConvertHorizontalPosition();
            this.y = ConvertVerticalPosition();
        }

        public double X { get { return this.x; } }
        public double Y { get { return this.y; } }

        /// <summary>
        /// Horizontal pipeline: resolve the reference band, align the left edge inside it, then
        /// clamp. Example: relative to Page with a box of 0..600, Center alignment and width 100
        /// give (0+600-100)/2 = 250 before clamping.
        /// </summary>
        private double ConvertHorizontalPosition()
        {
            double left, right;
            this.GetLeftRightPosition(
                EvaluateInsideOutsideValue(this.drawingObject.Location.RelativeHorizontal, this.pageNumber),
                out left,
                out right);

            double x = AlignHorizontally(
                this.drawingObject.Location.Left, EvaluateHorizontalInsideOutsideValue(this.drawingObject.Location.Left.ShapePosition, this.pageNumber),
                left,
                right);

            return this.CheckHorizontalOverflow(x);
        }

        /// <summary>
        /// On odd pages (remainder 1) the inside margin becomes the left margin and the outside
        /// margin the right one. Any other page number, including 0 and even numbers, gets the
        /// mirror. Example: page 3 maps InsideMargin to LeftMargin, and page 4 maps it to
        /// RightMargin. Other values pass through unchanged.
        /// </summary>
        private static RelativeHorizontal EvaluateInsideOutsideValue(RelativeHorizontal value, int pageNumber)
        {
            if (value == RelativeHorizontal.InsideMargin)
            {
                if ((pageNumber % 2) != 1)
                    return RelativeHorizontal.RightMargin;
                else
                    return RelativeHorizontal.LeftMargin;
            }
            else if (value == RelativeHorizontal.OutsideMargin)
            {
                if ((pageNumber % 2) != 1)
                    return RelativeHorizontal.LeftMargin;
                else
                    return RelativeHorizontal.RightMargin;
            }

            return value;
        }

        /// <summary>
        /// Applies the same parity rule to the alignment itself, so Inside and Outside never reach
        /// AlignHorizontally: on page 3 Inside becomes Left, on page 4 it becomes Right.
        /// </summary>
        private static ShapePosition EvaluateHorizontalInsideOutsideValue(ShapePosition value, int pageNumber)
        {
            if (value == ShapePosition.Inside)
            {
                if ((pageNumber % 2) != 1)
                    return ShapePosition.Right;
                else
                    return ShapePosition.Left;
            }
            else if (value == ShapePosition.Outside)
            {
                if ((pageNumber % 2) != 1)
                    return ShapePosition.Left;
                else
                    return ShapePosition.Right;
            }
            return value;
        }
        
        /// <summary>
        /// Produces the band, left to right, that the drawing is aligned in. Any reference not
        /// listed in the switch throws InvalidOperationException.
        /// </summary>
        private void GetLeftRightPosition(RelativeHorizontal relativeHorizontal, out double left, out double right)
        {
            switch (relativeHorizontal)
            {
                // Character gives a zero-width band at the current rendering X. With X at 100 and
                // a width of 40, Right yields 60 and Center yields 80.
                case RelativeHorizontal.Character:
                    Point pos = this.currentRenderingPosition;
                    left = right = pos.X;
                    break;

                case RelativeHorizontal.Column:
                    left = this.area.CurrentTextColumnLeft;
                    right = this.area.CurrentTextColumnLeft + this.area.CurrentTextColumnWidth;
                    break;

                case RelativeHorizontal.Margin:
                    left = this.area.ContentBox.Left;
                    right = this.area.ContentBox.Right;
                    break;

                case RelativeHorizontal.Page:
                    left = this.area.Box.Left;
                    right = this.area.Box.Right;
                    break;

                // LeftMargin is the strip between the page box's left edge and the content box's
                // left edge; RightMargin below is the matching strip on the other side.
                case RelativeHorizontal.LeftMargin:
                    left = this.area.Box.Left;
                    right = this.area.ContentBox.Left;
                    break;

                case RelativeHorizontal.RightMargin:
                    left = this.area.ContentBox.Right;
                    right = this.area.Box.Right;
                    break;
                default:
                    throw new InvalidOperationException();
            }
        }

        /// <summary>
        /// Returns the drawing's left edge. Undefined adds the explicit offset to the band's left
        /// edge, so a left of 72 plus a Position of 10 gives 82. Right subtracts the formatted
        /// width so the right edges meet. Any other value throws.
        /// </summary>
        private double AlignHorizontally(LeftPosition leftPosition, ShapePosition shapePosition, double left, double right)
        {
            double width = this.formattedSize.Width;

            switch (shapePosition)
            {
                case ShapePosition.Undefined:
                    return left + leftPosition.Position;

                case ShapePosition.Left:
                    return left;

                case ShapePosition.Right:
                    return right - width;

                case ShapePosition.Center:
                    return (left + right - width) / 2;

                default:
                    throw new InvalidOperationException();
            }
        }

        /// <summary>
        /// Clamps only when the wrap style is TopBottom, when it is None and the drawing is
        /// unrotated, or when the drawing affects layout and the area asks for coercion. The right
        /// edge is clamped before the left, so a drawing wider than the page box ends up at the
        /// box's left edge: with a box of 0..600, width 700 and x 50, x becomes -100 and then 0.
        /// </summary>
        private double CheckHorizontalOverflow(double xPosition)
        {
            WrapStyle wrapStyle = this.drawingObject.Location.WrapStyle;
            if ((wrapStyle == WrapStyle.TopBottom) || ((wrapStyle == WrapStyle.None) && (this.drawingObject.Transform.Rotation == 0) || this.drawingAffectsLayout && this.area.CoercePositionIfDrawingAffectsLayout))
            {
                double width = this.formattedSize.Width;
                double right = this.area.Box.Right;
                if ((xPosition + width) > right)
                {
                    xPosition = right - width;
                }

                if (xPosition < this.area.Box.Left)
                {
                    xPosition = this.area.Box.Left;
                }
            }

            return xPosition;
        }

        /// <summary>
        /// Vertical counterpart of ConvertHorizontalPosition, with the same three steps: resolve
        /// the band, align, clamp.
        /// </summary>
        private double ConvertVerticalPosition()
        {
            double top, bottom;
            this.GetTopBottomPosition(
                EvaluateInsideOutsideValue(this.drawingObject.Location.RelativeVertical, this.pageNumber),
                out top,
                out bottom);

            double y = AlignVertically(
                this.drawingObject.Location.Top, EvaluateVerticalInsideOutsideValue(this.drawingObject.Location.Top.ShapePosition, this.pageNumber),
                top,
                bottom);

            return this.CheckVerticalOverflow(y);
        }

        private static RelativeVertical EvaluateInsideOutsideValue(RelativeVertical value, int pageNumber)
        {
            // Inside uses the bottom margin on even pages and the top margin on odd pages; outside
            // uses the opposite band, as in the horizontal mapping.
            if (value == RelativeVertical.InsideMargin)
            {
                // Example: page 5 leaves remainder 1 and maps InsideMargin to TopMargin, while
                // page 6 maps it to BottomMargin.
                if ((pageNumber % 2) != 1)
                    return RelativeVertical.BottomMargin;
                else
                    return RelativeVertical.TopMargin;
            }
            else if (value == RelativeVertical.OutsideMargin)
            {
                if ((pageNumber % 2) != 1)
                    return RelativeVertical.TopMargin;
                else
                    return RelativeVertical.BottomMargin;
            }

            return value;
        }

        /// <summary>
        /// Tests for a remainder of 0 as even. Odd pages map Inside to Top and Outside to Bottom,
        /// and even pages do the reverse; for example, page 2 turns Inside into Bottom.
        /// </summary>
        private static ShapePosition EvaluateVerticalInsideOutsideValue(ShapePosition value, int pageNumber)
        {
            if (value == ShapePosition.Inside)
            {
                if ((pageNumber % 2) != 0)
                    return ShapePosition.Top;
                else
                    return ShapePosition.Bottom;
            }
            else if (value == ShapePosition.Outside)
            {
                if ((pageNumber % 2) != 0)
                    return ShapePosition.Bottom;
                else
                    return ShapePosition.Top;
            }
            return value;
        }

        /// <summary>
        /// Line and Paragraph give zero-height bands at the current rendering Y and at the
        /// paragraph point Y, so Top, Bottom and Center all align against that single line. Any
        /// value not listed throws.
        /// </summary>
        private void GetTopBottomPosition(RelativeVertical relativeVertical, out double top, out double bottom)
        {
            switch (relativeVertical)
            {
                case RelativeVertical.Line:
                    Point pos = this.currentRenderingPosition;
                    top = bottom = pos.Y;
                    break;

                case RelativeVertical.Margin:
                    top = this.area.ContentBox.Top;
                    bottom = this.area.ContentBox.Bottom;
                    break;

                case RelativeVertical.Page:
                    top = this.area.Box.Top;
                    bottom = this.area.Box.Bottom;
                    break;

                case RelativeVertical.Paragraph:
                    var p = this.currentParagraphPoint;
                    top = bottom = p.Y;
                    break;

                case RelativeVertical.TopMargin:
                    top = this.area.Box.Top;
                    bottom = this.area.ContentBox.Top;
                    break;

                case RelativeVertical.BottomMargin:
                    top = this.area.ContentBox.Bottom;
                    bottom = this.area.Box.Bottom;
                    break;

                default:
                    throw new InvalidOperationException();
            }
        }

        /// <summary>
        /// Returns the drawing's top edge. Undefined adds the explicit offset to the band's top, so
        /// a top of 50 plus a Position of 20 gives 70. Bottom puts the lower edge on the band's
        /// bottom, and any other value throws.
        /// </summary>
        private double AlignVertically(TopPosition topPosition, ShapePosition shapePosition, double top, double bottom)
        {
            double height = this.formattedSize.Height;
            switch (shapePosition)
            {
                case ShapePosition.Undefined:
                    return top + topPosition.Position;

                case ShapePosition.Center:
                    return (top + bottom - height) / 2;

                case ShapePosition.Top:
                    return top;

                case ShapePosition.Bottom:
                    return bottom - height;

                default:
                    throw new InvalidOperationException();
            }
        }

        /// <summary>
        /// Applies only when the drawing affects layout and the area requests coercion. It only
        /// pushes the drawing down to the content box top and never limits the bottom edge.
        /// Example: with a content top of 72, a y of 40 becomes 72.
        /// </summary>
        private double CheckVerticalOverflow(double yPosition)
        {
            if (this.drawingAffectsLayout && this.area.CoercePositionIfDrawingAffectsLayout)
            {
                double top = this.area.ContentBox.Top;
                if (yPosition < top)
                {
                    yPosition = top;
                }
            }

            return yPosition;
        }

        /// <summary>
        /// Inputs captured by the constructor and read only during the two conversions.
        /// </summary>
        private readonly DrawingObject drawingObject;
        private readonly Size formattedSize;
        private readonly IFloatingDrawingArea area;
        private readonly int pageNumber;
        private readonly Point currentRenderingPosition;
        private readonly Point currentParagraphPoint;
        private readonly bool drawingAffectsLayout;
        /// <summary>
        /// Resolved left and top edges, returned by X and Y.
        /// </summary>
        private readonly double x;
        private readonly double y;
    }
}
