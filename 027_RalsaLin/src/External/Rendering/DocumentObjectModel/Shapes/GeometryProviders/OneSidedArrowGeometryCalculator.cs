/*
 * Builds a block arrow pointing in one direction: a rectangular shaft plus a triangular head,
 * traced by a fixed sequence of relative moves on a ShapeDrawingContext. The context subclass maps
 * those moves onto the real axes. IsHorizontal swaps w and h, so along-the-arrow length and cross
 * size stay correct for vertical arrows. "adj1" sets the shaft thickness as a fraction of the
 * cross size, and "adj2" sets the head length, scaled down by the aspect ratio once that ratio
 * exceeds 1.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Drawing;
    using System;
    using System.Collections.Generic;

    internal abstract class OneSidedArrowGeometryCalculator : GeometryCalculator
    {
        /// <summary>
        /// Shared mutable state: each CalculateGeometry call clears and refills it, so one instance
        /// must not compute two geometries at the same time.
        /// </summary>
        protected ShapeDrawingContext DrawingContext;

        protected abstract bool IsHorizontal { get; }

        protected OneSidedArrowGeometryCalculator(IDictionary<string, double> adjustValues, ShapeDrawingContext drawingContext)
            : base(adjustValues)
        {
            DrawingContext = drawingContext;
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            // Clear must come first, or vertices from the previous call would stay in Lines.
            DrawingContext.Clear();
            DrawingContext.StartDrawing(guides);
            // Example: width 200, cross size 100, both adjust values 50000. The shaft is 150 long
            // and 50 thick, with 25 of space on each side. Local vertices: (0,25), (150,25),
            // (150,0), (200,50), (150,100), (150,75), (0,75).
            DrawingContext.MoveDown(GetWhiteSpaceHeightAboveRectangle(guides));
            // The shaft corner becomes the figure start and is not added to Lines; the closed
            // figure returns to it.
            DrawingContext.MarkStart();
            DrawingContext.MoveRight(GetRectangleWidth(guides));
            DrawingContext.AddLine();
            DrawingContext.MoveUp(GetWhiteSpaceHeightAboveRectangle(guides));
            DrawingContext.AddLine();
            // Moves along the remaining head length and down half the cross size, reaching the
            // tip.
            DrawingContext.MoveRight(GetWidth(guides) - GetRectangleWidth(guides));
            DrawingContext.MoveDown(GetHeight(guides) / 2);
            DrawingContext.AddLine();
            // Moves back by the head length and down another half, reaching the far corner of the
            // head base.
            DrawingContext.MoveLeft(GetWidth(guides) - GetRectangleWidth(guides));
            DrawingContext.MoveDown(GetHeight(guides) / 2);
            DrawingContext.AddLine();
            DrawingContext.MoveUp(GetWhiteSpaceHeightAboveRectangle(guides));
            DrawingContext.AddLine();
            DrawingContext.MoveLeft(GetRectangleWidth(guides));
            DrawingContext.AddLine();

            // Start plus the six recorded points form one closed seven-vertex polygon.
            return new Path()
                .Open()
                .SetFillRule(FillRule.Nonzero)
                .BeginFigure(DrawingContext.Start, filled: true, closed: true)
                .PolyLineTo(DrawingContext.Lines, DrawingContext.Lines.Count, true, false)
                .Close();
        }

        private double GetWidth(PresetGuides guides)
        {
            return IsHorizontal ?
                guides.w :
                guides.h;
        }

        private double GetHeight(PresetGuides guides)
        {
            return IsHorizontal ?
                guides.h :
                guides.w;
        }

        protected double GetRectangleProportionalAdjustValue()
        {
            // Adjust values are in units of 1/100000; the default 50000 makes the shaft half the
            // cross size.
            return GetAdjustValueOrDefault("adj1", 50000) / 100000;
        }

        private double GetTriangleProportionalAdjustValue(PresetGuides guides)
        {
            // The proportion is at least 1, so the head fraction is reduced only when the arrow is
            // longer than it is thick. With width 200, height 100 and adj2 50000, the fraction is
            // 0.25, a head 50 long.
            var proportion = Math.Max(GetWidth(guides) / GetHeight(guides), 1);

            return GetAdjustValueOrDefault("adj2", 50000) / (100000 * proportion);
        }

        protected double GetRectangleHeight(PresetGuides guides)
        {
            return GetHeight(guides) * GetRectangleProportionalAdjustValue();
        }

        protected double GetRectangleWidth(PresetGuides guides)
        {
            // The shaft length is what is left after the head length.
            return GetWidth(guides) - GetWidth(guides) * GetTriangleProportionalAdjustValue(guides);
        }

        protected double GetWhiteSpaceHeightAboveRectangle(PresetGuides guides)
        {
            return (GetHeight(guides) - GetRectangleHeight(guides)) / 2;
        }

        protected double GetTextBoundTraingleOverlap(PresetGuides guides)
        {
            // The slope is head length divided by half the cross size. The result is how far the
            // head's sloped edge lies beyond the head base at the height of the shaft edge. With
            // the example values, slope 1 and space 25 give 25.
            var trianglSlope = (GetWidth(guides) - GetRectangleWidth(guides)) / (GetHeight(guides) / 2); // tangens of the angle
            return GetWhiteSpaceHeightAboveRectangle(guides) * trianglSlope;
        }
    }
}
