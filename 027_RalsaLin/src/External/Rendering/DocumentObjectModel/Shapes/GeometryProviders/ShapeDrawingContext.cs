/*
 * Cursor for tracing an outline in a local frame, where "right" runs along the shape's main
 * direction and "down" runs across it. Four subclasses map these relative moves onto the real
 * axes, so one move sequence draws outlines facing four ways. Call order: Clear, then StartDrawing
 * to place the cursor at a box corner, then moves. MarkStart records the figure start and each
 * AddLine records a vertex. Start and Lines are read afterward to build the path.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Drawing;
    using System.Collections.Generic;

    internal abstract class ShapeDrawingContext
    {
        public double CurrentLeft { get; set; }

        public double CurrentTop { get; set; }

        public Point Start { get; private set; }

        /// <summary>
        /// The list is reused between drawings and only Clear empties it.
        /// </summary>
        public IList<Point> Lines { get; } = new List<Point>();

        public abstract void StartDrawing(PresetGuides guides);
        
        /// <summary>
        /// Captures the current cursor position as the figure's first point, which is not added to
        /// Lines.
        /// </summary>
        public void MarkStart()
        {
            Start = new Point(CurrentLeft, CurrentTop);
        }

        public abstract void MoveRight(double length);

        public abstract void MoveDown(double length);

        public abstract void MoveLeft(double length);

        public abstract void MoveUp(double length);

        public void AddLine()
        {
            // Records the current cursor position as a vertex, not a segment; the entries form a
            // polyline that continues from Start.
            Lines.Add(new Point(CurrentLeft, CurrentTop));
        }

        /// <summary>
        /// Resets the cursor to (0, 0) and drops all vertices; StartDrawing must follow before any
        /// moves.
        /// </summary>
        public void Clear()
        {
            Lines.Clear();
            Start = new Point();
            CurrentTop = 0;
            CurrentLeft = 0;
        }
    }

    /// <summary>
    /// Identity mapping: starts at (l, t); right and down add to CurrentLeft and CurrentTop.
    /// </summary>
    internal sealed class RightOrientedDrawingContext : ShapeDrawingContext
    {
        public override void StartDrawing(PresetGuides guides)
        {
            CurrentLeft = guides.l;
            CurrentTop = guides.t;
        }

        public override void MoveRight(double length)
        {
            CurrentLeft += length;
        }

        public override void MoveDown(double length)
        {
            CurrentTop += length;
        }

        public override void MoveLeft(double length)
        {
            CurrentLeft -= length;
        }

        public override void MoveUp(double length)
        {
            CurrentTop -= length;
        }
    }

    /// <summary>
    /// A quarter-turn mapping: starts at (l + w, t), right adds to CurrentTop and down subtracts
    /// from CurrentLeft. For example, MoveRight(10) goes from (l + w, t) to (l + w, t + 10).
    /// </summary>
    internal sealed class DownOrientedDrawingContext : ShapeDrawingContext
    {
        public override void StartDrawing(PresetGuides guides)
        {
            CurrentLeft = guides.l + guides.w;
            CurrentTop = guides.t;
        }

        public override void MoveRight(double length)
        {
            CurrentTop += length;
        }

        public override void MoveDown(double length)
        {
            CurrentLeft -= length;
        }

        public override void MoveLeft(double length)
        {
            CurrentTop -= length;
        }

        public override void MoveUp(double length)
        {
            CurrentLeft += length;
        }
    }

    /// <summary>
    /// A half-turn mapping: starts at (l + w, t + h) and every move is negated.
    /// </summary>
    internal sealed class LeftOrientedDrawingContext : ShapeDrawingContext
    {
        public override void StartDrawing(PresetGuides guides)
        {
            CurrentLeft = guides.l + guides.w;
            CurrentTop = guides.t + guides.h;
        }

        public override void MoveRight(double length)
        {
            CurrentLeft -= length;
        }

        public override void MoveDown(double length)
        {
            CurrentTop -= length;
        }

        public override void MoveLeft(double length)
        {
            CurrentLeft += length;
        }

        public override void MoveUp(double length)
        {
            CurrentTop += length;
        }
    }

    /// <summary>
    /// The other quarter turn: starts at (l, t + h), right subtracts from CurrentTop and down adds
    /// to CurrentLeft.
    /// </summary>
    internal sealed class UpOrientedDrawingContext : ShapeDrawingContext
    {
        public override void StartDrawing(PresetGuides guides)
        {
            CurrentLeft = guides.l;
            CurrentTop = guides.t + guides.h;
        }

        public override void MoveRight(double length)
        {
            CurrentTop -= length;
        }

        public override void MoveDown(double length)
        {
            CurrentLeft += length;
        }

        public override void MoveLeft(double length)
        {
            CurrentTop += length;
        }

        public override void MoveUp(double length)
        {
            CurrentLeft -= length;
        }
    }
}
