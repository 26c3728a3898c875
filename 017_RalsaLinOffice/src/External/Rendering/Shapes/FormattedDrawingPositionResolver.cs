/*
 * Computes, once and in the constructor, the absolute X and Y at which a floating drawing of a
 * given formatted size is placed in a page area. Each axis follows the same path. Inside/outside
 * references are first resolved by page parity into a concrete margin band. The band's two edges
 * are then read from the area boxes or from the current rendering or paragraph point, the drawing
 * is aligned between those edges, and the result is clamped. X and Y only return the stored
 * results, so the instance does not change after construction.
 */
using System;
using RalsaLin.Office.Drawing;
using External.Rendering.DocumentObjectModel.Shapes;

namespace External.Rendering.Shapes
{
    /// <summary>
    /// Calculates the drawing position out of the specified DocumentObjectModel informations.
    /// This calculation takes text frames into account.
    /// </summary>
    internal sealed class FormattedDrawingPositionResolver
    {
        private readonly DrawingObject drawingObject;
        private readonly Size formattedSize;
        private readonly IFloatingDrawingArea area;
        private readonly int pageNumber;
        /// <summary>
        /// Current text position; the Character horizontal reference and the Line vertical
        /// reference both collapse to a single edge at this point.
        /// </summary>
        private readonly Point currentRenderingPosition;
        /// <summary>
        /// Paragraph anchor point; only its Y is used, for the Paragraph vertical reference.
        /// </summary>
        private readonly Point currentParagraphPoint;
        /// <summary>
        /// Together with the area's coercion flag, this enables clamping on both axes.
        /// </summary>
        private readonly bool drawingAffectsLayout;
        private readonly double x;
        private readonly double y;

        /// <summary>
        /// Initializes a new instance of the <see cref="FormattedDrawingPositionResolver"/> class.
        /// </summary>
        public FormattedDrawingPositionResolver(DrawingObject drawingObject, Size formattedSize, IFloatingDrawingArea area, int pageNumber, Point currentRenderingPosition, Point currentParagraphPoint, bool drawingAffectsLayout)
        {
            if (drawingObject == null) throw new ArgumentNullException("drawingObject");
            if (area == null) throw new ArgumentNullException("area");

            this.drawingObject = drawingObject;
            this.formattedSize = formattedSize;
            this.area = area;
            this.pageNumber = pageNumber;
            this.currentRenderingPosition = currentRenderingPosition;
            this.currentParagraphPoint = currentParagraphPoint;
            this.drawingAffectsLayout = drawingAffectsLayout;

            // Both conversions read the fields assigned above, so these two calls must stay after
            // those assignments.
            this.x = ConvertHorizontalPosition();
            this.y = ConvertVerticalPosition();
        }

        /// <summary>
        /// Gets the absolute x position.
        /// </summary>
        public double X
        {
            get { return this.x; }
        }

        /// <summary>
        /// Gets the absolute y position.
        /// </summary>
        public double Y
        {
            get { return this.y; }
        }

        /// <summary>
        /// Converts the horizontal position.
        /// </summary>
        private double ConvertHorizontalPosition()
        {
            double left, right;
            // Resolves Inside/Outside margin references to a concrete band and reads its edges,
            // then aligns the drawing's own Left setting, also resolved by parity, between them.
            GetLeftRightPosition(EvaluateInsideOutsideValue(this.drawingObject.Location.RelativeHorizontal, this.pageNumber), out left, out right);
            double xPosition = AlignHorizontally(this.drawingObject.Location.Left, EvaluateHorizontalInsideOutsideValue(this.drawingObject.Location.Left.ShapePosition, this.pageNumber), left, right);
            // Clamping runs last so it corrects the aligned value rather than the band edges.
            xPosition = CheckHorizontalOverflow(xPosition);
            return xPosition;
        }

        /// <summary>
        /// Evaluates the inside/outside value from a horizontal point of view.
        /// </summary>
        private static RelativeHorizontal EvaluateInsideOutsideValue(RelativeHorizontal value, int pageNumber)
        {
            if (value == RelativeHorizontal.InsideMargin)
            {
                // Odd pages (remainder 1) map InsideMargin to the left band and even pages map it
                // to the right: page 3 gives LeftMargin and page 4 gives RightMargin. Page 0 takes
                // the even branch.
                if (pageNumber % 2 != 1)
                    value = RelativeHorizontal.RightMargin;
                else
                    value = RelativeHorizontal.LeftMargin;
            }
            else if (value == RelativeHorizontal.OutsideMargin)
            {
                // OutsideMargin is the mirror case: page 3 gives RightMargin and page 4 gives
                // LeftMargin.
                if (pageNumber % 2 != 1)
                    value = RelativeHorizontal.LeftMargin;
                else
                    value = RelativeHorizontal.RightMargin;
            }
            return value;
        }

        /// <summary>
        /// Evaluates the inside/outside value from a horizontal point of view.
        /// </summary>
        private static ShapePosition EvaluateHorizontalInsideOutsideValue(ShapePosition value, int pageNumber)
        {
            if (value == ShapePosition.Inside)
            {
                // The alignment value follows the same parity rule: Inside becomes Left on odd
                // pages and Right on even pages, and Outside does the reverse.
                if (pageNumber % 2 != 1)
                    value = ShapePosition.Right;
                else
                    value = ShapePosition.Left;
            }
            else if (value == ShapePosition.Outside)
            {
                if (pageNumber % 2 != 1)
                    value = ShapePosition.Left;
                else
                    value = ShapePosition.Right;
            }
            return value;
        }

        /// <summary>
        /// Gets the left and right borders for the specified relative position.
        /// </summary>
        private void GetLeftRightPosition(RelativeHorizontal relativeHorizontal, out double left, out double right)
        {
            switch (relativeHorizontal)
            {
                case RelativeHorizontal.Character:
                    {
                        var p = this.currentRenderingPosition;
                        // This is a zero-width band at the current X. Right alignment then puts
                        // the drawing's right edge there, and Center places its left edge at X
                        // minus half its width.
                        left = right = p.X;
                    }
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
                // The left margin band runs from the page box edge to the start of the content
                // box.
                case RelativeHorizontal.LeftMargin:
                    left = this.area.Box.Left;
                    right = this.area.ContentBox.Left;
                    break;
                case RelativeHorizontal.RightMargin:
                    left = this.area.ContentBox.Right;
                    right = this.area.Box.Right;
                    break;
                // Unhandled reference values throw; InsideMargin and OutsideMargin never reach
                // here because they are resolved beforehand.
                default:
                    throw new InvalidOperationException();
            }
        }

        /// <summary>
        /// Calculates the alignment in X dimension.
        /// </summary>
        private double AlignHorizontally(LeftPosition leftPosition, ShapePosition shapePosition, double left, double right)
        {
            double width = this.formattedSize.Width;
            switch (shapePosition)
            {
                case ShapePosition.Undefined:
                    // Undefined means an explicit offset from the band's left edge: a left edge of
                    // 72 and a Position of 20 give 92.
                    return left + leftPosition.Position;
                case ShapePosition.Left:
                    return left;
                case ShapePosition.Right:
                    // Aligns the drawing's right edge with the band's right edge: right 540 and
                    // width 100 give 440.
                    return right - width;
                case ShapePosition.Center:
                    // Centers the width in the band: left 50, right 550 and width 100 give (50 +
                    // 550 - 100) / 2 = 250.
                    return (left + right - width) / 2;
                default:
                    // Any other value, such as Top or Bottom, throws here.
                    throw new InvalidOperationException();
            }
        }

        /// <summary>
        /// Checks the x value for overflows and corrects them if needed.
        /// </summary>
        private double CheckHorizontalOverflow(double xPosition)
        {
            WrapStyle wrapStyle = this.drawingObject.Location.WrapStyle;
            // Clamping applies to TopBottom wrapping, to unrotated drawings with no wrapping, or
            // to drawings that affect layout in an area that asks for coercion; all other drawings
            // may extend past the page box.
            if (wrapStyle == WrapStyle.TopBottom ||
                (wrapStyle == WrapStyle.None && this.drawingObject.Transform.Rotation == 0) ||
                (this.drawingAffectsLayout && this.area.CoercePositionIfDrawingAffectsLayout))
            {
                double width = this.formattedSize.Width;
                double areaRight = this.area.Box.Right;
                // Pulls the drawing back so its right edge meets the page box: box right 600, x
                // 550 and width 100 give 500.
                if ((xPosition + width) > areaRight)
                    xPosition = areaRight - width;
                // The left check runs second, so a drawing wider than the box keeps its left edge
                // on the box and overflows on the right.
                if (xPosition < this.area.Box.Left)
                    xPosition = this.area.Box.Left;
            }
            return xPosition;
        }

        /// <summary>
        /// Converts the vertical position.
        /// </summary>
        private double ConvertVerticalPosition()
        {
            double top, bottom;
            // Mirrors the horizontal path, using top and bottom bands and the drawing's Top
            // setting.
            GetTopBottomPosition(EvaluateInsideOutsideValue(this.drawingObject.Location.RelativeVertical, this.pageNumber), out top, out bottom);
            double yPosition = AlignVertically(this.drawingObject.Location.Top, EvaluateVerticalInsideOutsideValue(this.drawingObject.Location.Top.ShapePosition, this.pageNumber), top, bottom);
            yPosition = CheckVerticalOverflow(yPosition);
            return yPosition;
        }

        /// <summary>
        /// Evaluates the inside/outside value from a vertical point of view.
        /// </summary>
        private static RelativeVertical EvaluateInsideOutsideValue(RelativeVertical value, int pageNumber)
        {
            // The vertical inside margin is the top margin on odd pages and the bottom margin on
            // even pages; the outside margin is the opposite band.
            if (value == RelativeVertical.InsideMargin)
            {
                if (pageNumber % 2 != 1)
                    value = RelativeVertical.BottomMargin;
                else
                    value = RelativeVertical.TopMargin;
            }
            else if (value == RelativeVertical.OutsideMargin)
            {
                if (pageNumber % 2 != 1)
                    value = RelativeVertical.TopMargin;
                else
                    value = RelativeVertical.BottomMargin;
            }
            return value;
        }

        /// <summary>
        /// Evaluates the inside/outside value from a vertical point of view.
        /// </summary>
        private static ShapePosition EvaluateVerticalInsideOutsideValue(ShapePosition value, int pageNumber)
        {
            if (value == ShapePosition.Inside)
            {
                // Odd pages map Inside to Top and Outside to Bottom, which matches the vertical
                // margin band resolution above.
                if (pageNumber % 2 != 0)
                    value = ShapePosition.Top;
                else
                    value = ShapePosition.Bottom;
            }
            else if (value == ShapePosition.Outside)
            {
                if (pageNumber % 2 != 0)
                    value = ShapePosition.Bottom;
                else
                    value = ShapePosition.Top;
            }
            return value;
        }

        /// <summary>
        /// Gets the top and bottom borders for the specified relative position.
        /// </summary>
        private void GetTopBottomPosition(RelativeVertical relativeVertical, out double top, out double bottom)
        {
            switch (relativeVertical)
            {
                // This is a zero-height band at the current rendering Y, so Bottom alignment ends
                // the drawing exactly at that Y.
                case RelativeVertical.Line:
                    {
                        var p = this.currentRenderingPosition;
                        top = bottom = p.Y;
                    }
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
                    {
                        // This is a zero-height band at the paragraph anchor's Y; X is ignored.
                        var p = this.currentParagraphPoint;
                        top = bottom = p.Y;
                    }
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
        /// Calculates the alignment in Y dimension.
        /// </summary>
        private double AlignVertically(TopPosition topPosition, ShapePosition shapePosition, double top, double bottom)
        {
            double height = this.formattedSize.Height;
            switch (shapePosition)
            {
                case ShapePosition.Undefined:
                    // Explicit offset from the band top: top 100 and Position 15 give 115.
                    return top + topPosition.Position;
                case ShapePosition.Center:
                    // Centers the height in the band: top 0, bottom 800 and height 200 give 300.
                    return (top + bottom - height) / 2;
                case ShapePosition.Top:
                    return top;
                case ShapePosition.Bottom:
                    return bottom - height;
                default:
                    // Left, Right or any other value throws here.
                    throw new InvalidOperationException();
            }
        }

        /// <summary>
        /// Checks the y value for overflows and corrects them if needed.
        /// </summary>
        private double CheckVerticalOverflow(double yPosition)
        {
            // Only drawings that affect layout in an area that coerces positions are corrected,
            // and only against the content top; nothing limits the bottom.
            if (this.drawingAffectsLayout && this.area.CoercePositionIfDrawingAffectsLayout)
            {
                double areaTop = this.area.ContentBox.Top;
                // A drawing aligned above the content box, for example into the top margin band,
                // is pushed down to the content box's top edge.
                if (yPosition < areaTop)
                    yPosition = areaTop;
            }
            return yPosition;
        }
    }
}
