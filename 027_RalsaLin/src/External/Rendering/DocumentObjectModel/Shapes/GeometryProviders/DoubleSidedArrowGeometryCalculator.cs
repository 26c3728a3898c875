/*
 * Base for arrows with a head at each end. It traces a ten-corner outline through a drawing
 * context and supplies the shaft and head measurements that subclasses use for their text areas.
 * Every measurement is taken in the arrow's own frame: "width" runs along the arrow and "height"
 * across it, and IsHorizontal picks which of the box's sides plays each role. adj1 sets shaft
 * thickness and adj2 sets head length, both in units of 1/100000.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using System.Collections.Generic;
    using RalsaLin.Drawing;

    internal abstract class DoubleSidedArrowGeometryCalculator : GeometryCalculator
    {
        /// <summary>
        /// A single context is created by the subclass and reused by every CalculateGeometry call;
        /// its orientation turns the Move calls into real directions.
        /// </summary>
        protected ShapeDrawingContext DrawingContext;

        protected abstract bool IsHorizontal
        {
            get;
        }

        protected DoubleSidedArrowGeometryCalculator(IDictionary<string, double> adjustValues, ShapeDrawingContext drawingContext) : base(adjustValues)
        {
            DrawingContext = drawingContext;
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            // The context is reused, so it is cleared and restarted on the guide box before any
            // move is made.
            DrawingContext.Clear();
            DrawingContext.StartDrawing(guides);

            // The first corner is the tip of the first head, halfway across the arrow.
            DrawingContext.MoveDown(GetHeight(guides) / 2);
            DrawingContext.MarkStart();

            // Walks along the head length and out to the outer edge, giving the head's outer
            // corner.
            DrawingContext.MoveRight(GetTriangleWidth(guides));
            DrawingContext.MoveUp(GetHeight(guides) / 2);
            DrawingContext.AddLine();

            // Steps back in by the gap to reach the shaft edge; the gap is half of what the shaft
            // leaves of the height.
            DrawingContext.MoveDown(GetWhiteSpaceHeightAboveRectangle(guides));
            DrawingContext.AddLine();

            // Runs along the shaft between the two heads.
            DrawingContext.MoveRight(GetRectangleWidth(guides));
            DrawingContext.AddLine();

            // Goes back out to the outer corner of the second head.
            DrawingContext.MoveUp(GetWhiteSpaceHeightAboveRectangle(guides));
            DrawingContext.AddLine();

            // Reaches the second tip, halfway across again.
            DrawingContext.MoveRight(GetTriangleWidth(guides));
            DrawingContext.MoveDown(GetHeight(guides) / 2);
            DrawingContext.AddLine();

            // Back along the head to its opposite outer corner.
            DrawingContext.MoveLeft(GetTriangleWidth(guides));
            DrawingContext.MoveDown(GetHeight(guides) / 2);
            DrawingContext.AddLine();

            // In to the shaft's far edge, then along the shaft and out to the first head's outer
            // corner. Nine lines plus the start give ten corners.
            DrawingContext.MoveUp(GetWhiteSpaceHeightAboveRectangle(guides));
            DrawingContext.AddLine();

            DrawingContext.MoveLeft(GetRectangleWidth(guides));
            DrawingContext.AddLine();

            DrawingContext.MoveDown(GetWhiteSpaceHeightAboveRectangle(guides));
            DrawingContext.AddLine();

            // The figure starts at the marked tip and adds every recorded line; closing it draws
            // the last edge back to the tip.
            return new Path().Open()
                             .SetFillRule(FillRule.Nonzero)
                             .BeginFigure(DrawingContext.Start, true, true)
                             .PolyLineTo(DrawingContext.Lines, DrawingContext.Lines.Count, true, false)
                             .Close();
        }

        /// <summary>
        /// Length along the arrow: the box width when horizontal, the box height when vertical.
        /// </summary>
        private double GetWidth(PresetGuides guides)
        {
            return IsHorizontal ? guides.w : guides.h;
        }

        /// <summary>
        /// Extent across the arrow, the other side of the box from GetWidth.
        /// </summary>
        private double GetHeight(PresetGuides guides)
        {
            return IsHorizontal ? guides.h : guides.w;
        }

        /// <summary>
        /// Shaft thickness as a fraction of the cross extent: the default 50000 gives 0.5.
        /// </summary>
        protected double GetRectangleProportionalAdjustValue()
        {
            const double ProportionalGuideLimit = 100000.0;
            const double DefaultRectangleHeightRatio = 50000.0;
            const string RectangleHeightRatioAdjustValueName = "adj1";

            return GetAdjustValueOrDefault(RectangleHeightRatioAdjustValueName, DefaultRectangleHeightRatio) / ProportionalGuideLimit;
        }

        /// <summary>
        /// Dividing by max(width/height, 1) makes the head length equal adj2/100000 times the box's
        /// shorter side. For a horizontal 400 x 100 box the limit is 4 and the fraction 0.125, so
        /// the head is 50 long, which is half the height.
        /// </summary>
        private double GetTriangleProportionalAdjustValue(PresetGuides guides)
        {
            const double ProportionalGuideLimit = 100000.0;
            const double DefaultTriangleWidthRatio = 50000.0;
            const string TriangleWidthRatioAdjustValueName = "adj2";
            const double PresetGuideSizeRatioRelativeToSquare = 1.0;
            double limit = System.Math.Max(GetWidth(guides) / GetHeight(guides), PresetGuideSizeRatioRelativeToSquare);

            return GetAdjustValueOrDefault(TriangleWidthRatioAdjustValueName, DefaultTriangleWidthRatio) / (ProportionalGuideLimit * limit);
        }

        /// <summary>
        /// With the default, a box 100 across gives a shaft 50 thick.
        /// </summary>
        protected double GetRectangleHeight(PresetGuides guides)
        {
            return GetHeight(guides) * GetRectangleProportionalAdjustValue();
        }

        /// <summary>
        /// Length left for the shaft once both heads are taken off: 400 - 2 * 50 = 300 in the 400 x
        /// 100 example. It goes negative when the heads are longer than the box, which is why the
        /// subclasses clamp text sizes with Math.Max.
        /// </summary>
        protected double GetRectangleWidth(PresetGuides guides)
        {
            const double LeftRightTriangleCount = 2;

            return GetWidth(guides) - LeftRightTriangleCount * GetWidth(guides) * GetTriangleProportionalAdjustValue(guides);
        }

        protected double GetTriangleWidth(PresetGuides guides)
        {
            return GetWidth(guides) * GetTriangleProportionalAdjustValue(guides);
        }

        /// <summary>
        /// Gap between the shaft edge and the outer edge of the box: (100 - 50) / 2 = 25 in the
        /// example.
        /// </summary>
        protected double GetWhiteSpaceHeightAboveRectangle(PresetGuides guides)
        {
            return (GetHeight(guides) - GetRectangleHeight(guides)) / 2;
        }

        /// <summary>
        /// How far the text area may run into each head. It scales the gap by head length over half
        /// the cross extent: 50 / 50 * 25 = 25 in the example.
        /// </summary>
        protected double GetTextBoundTraingleOverlap(PresetGuides guides)
        {
            const int CenteredAndOverlappedTrianglesHeightRatio = 2;
            double rightTriangleHeightRatioComparedToWidth = GetTriangleWidth(guides) / (GetHeight(guides) / CenteredAndOverlappedTrianglesHeightRatio);

            return GetWhiteSpaceHeightAboveRectangle(guides) * rightTriangleHeightRatioComparedToWidth;
        }
    }
}
