/*
 * Shared base for arrows with a head at each end. The subclass's IsHorizontal decides whether
 * width and height are swapped, so every helper measures length along the arrow axis and thickness
 * across it. CalculateGeometry walks the drawing context through relative moves sized by these
 * helpers and records a line after each move. It then turns the start point and the recorded lines
 * into one filled figure, and subclasses reuse the same helpers to place text.
 */
using System;
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Office.Drawing;

    internal abstract class DoubleSidedArrowGeometryCalculator : GeometryCalculator
    {
        /// <summary>
        /// This context is kept and reused across calls, so any state it records lasts from one
        /// call to the next.
        /// </summary>
        protected ShapeDrawingContext DrawingContext;
        protected abstract bool IsHorizontal { get; }

        protected DoubleSidedArrowGeometryCalculator(IDictionary<string, double> adjustValues, ShapeDrawingContext drawingContext)
            : base(adjustValues)
        {
            DrawingContext = drawingContext;
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            // Clear comes first because the same context object is reused on every call.
            DrawingContext.Clear();

            DrawingContext.StartDrawing(guides);

            // triangle part
            DrawingContext.MoveDown(GetHeight(guides) / 2);

            DrawingContext.MarkStart();

            DrawingContext.MoveRight(GetTriangleWidth(guides));
            DrawingContext.MoveUp(GetHeight(guides) / 2);

            DrawingContext.AddLine();
            DrawingContext.MoveDown(GetWhiteSpaceHeightAboveRectangle(guides));

            DrawingContext.AddLine();
            DrawingContext.MoveRight(GetRectangleWidth(guides));

            DrawingContext.AddLine();
            DrawingContext.MoveUp(GetWhiteSpaceHeightAboveRectangle(guides));

            DrawingContext.AddLine();
            DrawingContext.MoveRight(GetTriangleWidth(guides));
            DrawingContext.MoveDown(GetHeight(guides) / 2);

            DrawingContext.AddLine();
            DrawingContext.MoveLeft(GetTriangleWidth(guides));
            DrawingContext.MoveDown(GetHeight(guides) / 2);

            DrawingContext.AddLine();
            DrawingContext.MoveUp(GetWhiteSpaceHeightAboveRectangle(guides));

            DrawingContext.AddLine();
            DrawingContext.MoveLeft(GetRectangleWidth(guides));

            DrawingContext.AddLine();
            DrawingContext.MoveDown(GetWhiteSpaceHeightAboveRectangle(guides));

            DrawingContext.AddLine();

            return new Path()
                .Open()
                .SetFillRule(FillRule.Nonzero)
                .BeginFigure(DrawingContext.Start, true, true)
                .PolyLineTo(DrawingContext.Lines, DrawingContext.Lines.Count, true, false)
                .Close();
        }

        private double GetWidth(PresetGuides guides)
        {
            return IsHorizontal ? guides.w : guides.h;
        }

        private double GetHeight(PresetGuides guides)
        {
            return IsHorizontal ? guides.h : guides.w;
        }

        protected double GetRectangleProportionalAdjustValue()
        {
            return GetAdjustValueOrDefault("adj1", 50000) / 100000;
        }

        private double GetTriangleProportionalAdjustValue(PresetGuides guides)
        {
            // The aspect is never below 1, so for a long arrow the head length becomes adj2 as a
            // fraction of the thickness. Example: length 200, thickness 100 and adj2 50000 give
            // 50000/(100000×2)=0.25, so the head is 200×0.25=50, which equals 0.5×100.
            double shapeAspect = Math.Max(GetWidth(guides) / GetHeight(guides), 1);
            return GetAdjustValueOrDefault("adj2", 50000) / (100000 * shapeAspect);
        }

        protected double GetRectangleHeight(PresetGuides guides)
        {
            return GetHeight(guides) * GetRectangleProportionalAdjustValue();
        }

        protected double GetRectangleWidth(PresetGuides guides)
        {
            // Both heads are subtracted from the length; with the numbers above this gives
            // 200−2×50=100.
            return GetWidth(guides) - 2 * GetWidth(guides) * GetTriangleProportionalAdjustValue(guides);
        }

        protected double GetTriangleWidth(PresetGuides guides)
        {
            return GetWidth(guides) * GetTriangleProportionalAdjustValue(guides);
        }

        protected double GetWhiteSpaceHeightAboveRectangle(PresetGuides guides)
        {
            // This is the space on each side of the bar; with adj1 at its default of 0.5 it is
            // (100−50)/2=25.
            return (GetHeight(guides) - GetRectangleHeight(guides)) / 2;
        }

        protected double GetTextBoundTraingleOverlap(PresetGuides guides)
        {
            // How far text may reach into a head at the bar's edge: the head's slope (length over
            // half the thickness) times that space. In the example this is 50/50×25=25.
            var triangleAspect = GetTriangleWidth(guides) / (GetHeight(guides) / 2);
            return GetWhiteSpaceHeightAboveRectangle(guides) * triangleAspect;
        }
    }
}
