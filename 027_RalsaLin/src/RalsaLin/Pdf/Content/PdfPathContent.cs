/*
 * Represents a PDF path element as a list of subpaths made of straight and cubic Bézier segments,
 * with flags for whether it is filled, stroked or used as a clip and which fill and clip rules
 * apply. Builder methods append subpaths and segments directly, while arcs and ellipses go through
 * a private BuilderContext that receives drawing-library path calls and turns them back into those
 * same builder calls. ToDrawingPath converts the element to a Drawing.Path. FromDrawingPath
 * replaces the subpaths from one, and when the drawing path reports null for its fill or stroke
 * state it spreads the result over separate fill, stroke and clip elements in the owning
 * collection.
 */
using RalsaLin.Drawing;
using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.Pdf.Content;

/// <summary>
/// Defines a geometric path, which shall be filled, stroked, clipped, or any combination.
/// </summary>
internal sealed class PdfPathContent : PdfVisualContentElement
{
    /// <summary>
    /// Bit flags for fill, stroke and clip, read through PdfRenderingModeHelper and changed through
    /// SetRenderingModes so one bit can change without touching the others.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfRenderingModes renderingModes;

    /// <summary>
    /// Rule used when filling; BuilderContext.SetFillRule overwrites it only while fill is applied.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfFillRule fillRule;

    /// <summary>
    /// Rule used when clipping; BuilderContext.SetFillRule overwrites it only while clip is
    /// applied.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfFillRule clipRule;

    /// <summary>
    /// Initializes a new instance of the <see cref="PdfPathContent"/> class.
    /// </summary>
    internal PdfPathContent(PdfContentElementCollection collection, PdfContentFormatData formatData,
        List<PdfSubpath> subpaths) : base(collection, formatData) =>
        Subpaths = new PdfSubpathCollection(this, subpaths);

    /// <inheritdoc/>
    public override PdfContentElementType ElementType => PdfContentElementType.Path;

    /// <summary>
    /// Gets the collection containing path subpaths.
    /// </summary>
    public PdfSubpathCollection Subpaths { get; }

    /// <inheritdoc/>
    public override PdfQuad Bounds
    {
        get
        {
            // An empty path has no extent, so the all-default quad is returned instead of running
            // the bounds context.
            if (Subpaths.Count == 0) return default;
            var context = new Drawing.Path.BoundsContext(.25);
            // Figures are fed into currentContext, which applies the element's transform when it
            // isn't identity, while the resulting box is read from the underlying BoundsContext
            // afterwards.
            Drawing.Path.Context currentContext = transform.IsIdentity ? context :
                context.BeginTransform().SetTransform(transform.ToDrawing());
            for (var i = 0; i < Subpaths.Count; i++)
            {
                PdfSubpath subpath = Subpaths[i];
                _ = currentContext.BeginFigure(subpath.StartPoint.ToDrawing());
                for (var j = 0; j < subpath.Segments.Count; j++)
                {
                    PdfLineSegment segment = subpath.Segments[j];
                    if (segment.IsStraight)
                    {
                        _ = currentContext.LineTo(segment.EndPoint.ToDrawing());
                    }
                    else
                    {
                        _ = currentContext.BezierTo(segment.ControlPoint1.ToDrawing(),
                            segment.ControlPoint2.ToDrawing(), segment.EndPoint.ToDrawing());
                    }
                }
            }
            // The box is axis-aligned, so the returned quad is a rectangle whose corners run
            // top-left, top-right, bottom-right, bottom-left.
            var bounds = context.Bounds;
            return new PdfQuad(PdfPoint.FromDrawing(bounds.TopLeft), PdfPoint.FromDrawing(bounds.TopRight),
                PdfPoint.FromDrawing(bounds.BottomRight), PdfPoint.FromDrawing(bounds.BottomLeft));
        }
    }

    /// <summary>
    /// Sets the current point and creates a new subpath.
    /// </summary>
    /// <param name="startPoint">The current point.</param>
    /// <returns>The same <see cref="PdfPathContent"/>.</returns>
    public PdfPathContent BeginSubpath(PdfPoint startPoint) => BeginSubpath(startPoint, false);

    /// <inheritdoc cref="BeginSubpath(PdfPoint)"/>
    public PdfPathContent BeginSubpath(double startPointX, double startPointY) =>
        BeginSubpath(new PdfPoint(startPointX, startPointY), false);

    /// <summary>
    /// Sets the current point and creates a new subpath.
    /// </summary>
    /// <param name="startPoint">The current point.</param>
    /// <param name="isClosed">Indicates whether this subpath is closed.</param>
    /// <returns>The same <see cref="PdfPathContent"/>.</returns>
    public PdfPathContent BeginSubpath(PdfPoint startPoint, bool isClosed)
    {
        // Each call starts a fresh subpath; later LineTo, BezierTo and CloseSubpath calls act on
        // it through LastSubpath.
        Subpaths.Add(new PdfSubpath(startPoint, isClosed));
        return this;
    }

    /// <inheritdoc cref="BeginSubpath(PdfPoint, bool)"/>
    public PdfPathContent BeginSubpath(double startPointX, double startPointY, bool isClosed) =>
        BeginSubpath(new PdfPoint(startPointX, startPointY), isClosed);

    /// <summary>
    /// Appends a straight line segment from the current point to the specified point.
    /// </summary>
    /// <param name="endPoint">The end point of the new line line segment.</param>
    /// <returns>The same <see cref="PdfPathContent"/>.</returns>
    public PdfPathContent LineTo(PdfPoint endPoint)
    {
        // Throws through LastSubpath when no subpath has been started yet.
        LastSubpath.Segments.Add(new PdfLineSegment(endPoint));
        return this;
    }

    /// <inheritdoc cref="LineTo(PdfPoint)"/>
    public PdfPathContent LineTo(double endPointX, double endPointY) => LineTo(new PdfPoint(endPointX, endPointY));

    /// <summary>
    /// Appends a curved segment from the current point to the specified point,interpreting the specified
    /// control points.
    /// </summary>
    /// <param name="controlPoint1">The first control point of the curve.</param>
    /// <param name="controlPoint2">The second control point of the curve.</param>
    /// <param name="endPoint">The end point of the curve.</param>
    /// <returns>The same <see cref="PdfPathContent"/>.</returns>
    public PdfPathContent BezierTo(PdfPoint controlPoint1, PdfPoint controlPoint2, PdfPoint endPoint)
    {
        LastSubpath.Segments.Add(new PdfLineSegment(controlPoint1, controlPoint2, endPoint));
        return this;
    }

    /// <inheritdoc cref="BezierTo(PdfPoint, PdfPoint, PdfPoint)"/>
    public PdfPathContent BezierTo(double controlPoint1X, double controlPoint1Y,
        double controlPoint2X, double controlPoint2Y, double endPointX, double endPointY) =>
        BezierTo(new PdfPoint(controlPoint1X, controlPoint1Y), new PdfPoint(controlPoint2X, controlPoint2Y),
            new PdfPoint(endPointX, endPointY));

    /// <summary>
    /// Appends the PDF arc command to the path.
    /// </summary>
    /// <param name="radius">The horizontal and vertical radii of the ellipse.</param>
    /// <param name="endPoint">The end point of the arc.</param>
    /// <param name="isSweepDirectionClockwise"><see langword="true"/> if arc has a positive angle measure (clockwise); otherwise, <see langword="false"/>.</param>
    /// <param name="isLargeArc"><see langword="true"/> if arc angle is larger than or equal to 180 degrees; otherwise, <see langword="false"/>.</param>
    /// <param name="rotationAngle">The rotation angle of the x-axis of the ellipse.</param>
    /// <returns>The same <see cref="PdfPathContent"/>.</returns>
    public PdfPathContent ArcTo(PdfSize radius, PdfPoint endPoint,
        bool isSweepDirectionClockwise = false, bool isLargeArc = false, double rotationAngle = 0)
    {
        // The drawing library builds the arc on a BuilderContext, which starts at the end point of
        // the last subpath and writes the resulting segments back into this path; the sweep flag
        // is handed over negated, so the drawing call receives true when isSweepDirectionClockwise
        // is false.
        _ = Open().ArcTo(new Drawing.Size(radius.Width, radius.Height), endPoint.ToDrawing(), !isSweepDirectionClockwise, isLargeArc,
            rotationAngle);
        return this;
    }

    /// <inheritdoc cref="ArcTo(PdfSize, PdfPoint, bool, bool, double)"/>
    public PdfPathContent ArcTo(double radiusX, double radiusY, double endPointX, double endPointY,
        bool isSweepDirectionClockwise = false, bool isLargeArc = false, double rotationAngle = 0) =>
        ArcTo(new PdfSize(radiusX, radiusY), new PdfPoint(endPointX, endPointY), isSweepDirectionClockwise,
            isLargeArc, rotationAngle);

    /// <summary>
    /// Closes the current subpath by appending a straight line segment from the current point to the starting point
    /// of the current subpath.
    /// </summary>
    /// <returns>The same <see cref="PdfPathContent"/>.</returns>
    public PdfPathContent CloseSubpath()
    {
        // Only marks the subpath; no closing segment is stored, and the closing line comes from
        // IsClosed when the path is converted.
        LastSubpath.IsClosed = true;
        return this;
    }

    /// <summary>
    /// Adds a rectangle to the path as a complete subpath.
    /// </summary>
    /// <param name="startPoint">The <see cref="PdfPoint"/> structure that contains the X and Y coordinates of the left end of the lines.</param>
    /// <param name="size">The <see cref="PdfSize"/> structure that contains the width and height of the rectangle.</param>
    /// <returns>The same <see cref="PdfPathContent"/>.</returns>
    public PdfPathContent AddRectangle(PdfPoint startPoint, PdfSize size)
    {
        // The rectangle becomes its own subpath, built by the PdfSubpath constructor, so it never
        // extends the previous subpath.
        Subpaths.Add(new PdfSubpath(startPoint, size.Width, size.Height));
        return this;
    }

    /// <inheritdoc cref="AddRectangle(PdfPoint, PdfSize)"/>
    public PdfPathContent AddRectangle(double startPointX, double startPointY, double width, double height) =>
        AddRectangle(new PdfPoint(startPointX, startPointY), new PdfSize(width, height));

    /// <summary>
    /// Adds an ellipse to the path as a complete subpath.
    /// </summary>
    /// <param name="center">The coordinates of the center of an ellipse.</param>
    /// <param name="radius">The horizontal (x-axis) and vertical (y-axis) radii of an ellipse.</param>
    /// <returns>The same <see cref="PdfPathContent"/>.</returns>
    public PdfPathContent AddEllipse(PdfPoint center, PdfSize radius)
    {
        // The ellipse figures produced by the drawing library arrive as new subpaths through
        // BuilderContext.BeginFigure.
        _ = Open().AddEllipse(center.ToDrawing(), new Drawing.Size(radius.Width, radius.Height), true, true);
        return this;
    }

    /// <inheritdoc cref="AddEllipse(PdfPoint, PdfSize)"/>
    public PdfPathContent AddEllipse(double centerX, double centerY, double radiusX, double radiusY) =>
        AddEllipse(new PdfPoint(centerX, centerY), new PdfSize(radiusX, radiusY));

    internal override PdfContentFormatTypes FormatTypes
    {
        get
        {
            // Clip alone adds no format type, so a clip-only path yields None.
            var formatTypes = PdfContentFormatTypes.None;
            if (PdfRenderingModeHelper.IsSet(renderingModes, PdfRenderingModes.Fill))
                formatTypes |= PdfContentFormatTypes.Fill;
            if (PdfRenderingModeHelper.IsSet(renderingModes, PdfRenderingModes.Stroke))
                formatTypes |= PdfContentFormatTypes.Stroke;
            // Device is added only when fill or stroke is present.
            if (formatTypes != PdfContentFormatTypes.None)
                formatTypes |= PdfContentFormatTypes.Device;
            return formatTypes;
        }
    }

    internal override bool FillIsApplied
    {
        get => PdfRenderingModeHelper.IsSet(renderingModes, PdfRenderingModes.Fill);
        // Changes only the Fill bit, leaving stroke and clip as they are.
        set => SetRenderingModes(PdfRenderingModes.Fill, value);
    }

    internal override PdfFillRule FillRule
    {
        get => fillRule;
        // Goes through the Set helper rather than writing the field directly.
        set => this.Set(ref fillRule, value);
    }

    internal override bool StrokeIsApplied
    {
        get => PdfRenderingModeHelper.IsSet(renderingModes, PdfRenderingModes.Stroke);
        set => SetRenderingModes(PdfRenderingModes.Stroke, value);
    }

    internal override bool ClipIsApplied
    {
        get => PdfRenderingModeHelper.IsSet(renderingModes, PdfRenderingModes.Clip);
        set => SetRenderingModes(PdfRenderingModes.Clip, value);
    }

    internal override PdfFillRule ClipRule
    {
        get => clipRule;
        set => this.Set(ref clipRule, value);
    }

    private protected override PdfContentElement CloneCore(PdfContentElementCollection collection,
        PdfCloneContext context) => Clone(collection, context);

    internal PdfPathContent Clone(PdfContentElementCollection collection, PdfCloneContext context)
    {
        // The clone starts with copied subpaths and the initial format data; rendering modes and
        // rules are copied field by field here, and CloneMembers then copies the remaining
        // inherited state.
        var clone = new PdfPathContent(collection, PdfContentFormatData.Initial, Subpaths.Clone())
        {
            renderingModes = renderingModes,
            fillRule = fillRule,
            clipRule = clipRule,
        };
        clone.CloneMembers(this, context);
        return clone;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfSubpath LastSubpath
    {
        get
        {
            // LineTo, BezierTo and CloseSubpath all rely on this, so calling them before
            // BeginSubpath or AddRectangle raises InvalidOperationException.
            var count = Subpaths.Count;
            return count == 0 ?
                throw new InvalidOperationException(@"The PdfPathContent doesn't contain any PdfSubpath. Use BeginSubpath method before using the current method.") :
                Subpaths[count - 1];
        }
    }

    /// <summary>
    /// PdfRenderingModeHelper.Set returns the flags with the given bits switched on or off; the
    /// result is stored through Set.
    /// </summary>
    private void SetRenderingModes(PdfRenderingModes flags, bool value) =>
        this.Set(ref renderingModes, PdfRenderingModeHelper.Set(renderingModes, flags, value));

    internal bool EqualsRendering(PdfContentFormatData otherFormatData, ref PdfMatrix otherTransform,
        PdfRenderingModes otherRenderingModes, PdfFillRule otherFillRule, PdfFillRule otherClipRule)
    {
        // Any path that fills or clips is never treated as rendering-equal, so only stroke-only or
        // mode-free paths can match.
        if ((renderingModes & (PdfRenderingModes.Fill | PdfRenderingModes.Clip)) != 0) return false;
        return renderingModes == otherRenderingModes && fillRule == otherFillRule &&
            clipRule == otherClipRule && EqualsRendering(otherFormatData, ref otherTransform);
    }

    /// <summary>
    /// Compares against another path's format data, transform, modes and rules.
    /// </summary>
    internal bool EqualsRendering(PdfPathContent other) =>
        EqualsRendering(other.formatData, ref other.transform, other.renderingModes,
            other.fillRule, other.clipRule);

    /// <summary>
    /// Values other than the two known rules fall back to nonzero.
    /// </summary>
    private static FillRule ToDrawingFillRule(PdfFillRule value) => value switch
    {
        PdfFillRule.NonzeroWindingNumber => Drawing.FillRule.Nonzero,
        PdfFillRule.EvenOdd => Drawing.FillRule.EvenOdd,
        _ => Drawing.FillRule.Nonzero,
    };

    /// <summary>
    /// Uses the element's own fill rule and fill/stroke flags with an identity transform, so the
    /// element's transform is not applied here.
    /// </summary>
    internal Drawing.Path ToDrawingPath() => ToDrawingPath(ToDrawingFillRule(FillRule), FillIsApplied, StrokeIsApplied,
        Drawing.Matrix.Identity);

    internal Drawing.Path ToDrawingPath(FillRule fillRule, bool isFilled, bool isStroked, Drawing.Matrix transform)
    {
        // The transform given by the caller is applied to every figure added through this context.
        var context = new Drawing.Path().Open().SetFillRule(fillRule).BeginTransform(transform);
        for (var i = 0; i < Subpaths.Count; i++)
        {
            PdfSubpath subpath = Subpaths[i];
            // A figure is closed only when the subpath is closed and the path is stroked, so an
            // unstroked path yields open figures even for closed subpaths.
            _ = context.BeginFigure(subpath.StartPoint.ToDrawing(), isFilled, subpath.IsClosed & isStroked);
            PdfLineSegmentCollection segments = subpath.Segments;
            for (var j = 0; j < segments.Count; j++)
            {
                PdfLineSegment segment = segments[j];
                if (segment.IsStraight)
                {
                    // Each segment carries the isStroked flag, so for an unstroked path no segment
                    // is stroked.
                    _ = context.LineTo(segment.EndPoint.ToDrawing(), isStroked);
                }
                else
                {
                    _ = context.BezierTo(segment.ControlPoint1.ToDrawing(), segment.ControlPoint2.ToDrawing(),
                        segment.EndPoint.ToDrawing(), isStroked);
                }
            }
        }
        return context.Close();
    }

    internal void FromDrawingPath(Drawing.Path path)
    {
        // Clearing first matters because the BuilderContext constructor takes its current point
        // from the last subpath when one exists.
        Subpaths.Clear();
        // Each flag is true, false or null, and the nine combinations below decide which elements
        // end up holding fill, stroke and clip.
        path.IsFilledOrStroked(out bool? isFilled, out bool? isStroked);
        if (isFilled == true)
        {
            // Flags are set before SetFillRule runs, because SetFillRule writes FillRule only
            // while fill is applied and ClipRule only while clip is applied.
            FillIsApplied = true;
            if (isStroked == true)
            {
                StrokeIsApplied = true;
                _ = Open().SetFillRule(path.FillRule).BeginTransform(path.Transform).AddFigures(path);
            }
            else if (isStroked == false)
            {
                StrokeIsApplied = false;
                _ = Open().SetFillRule(path.FillRule).BeginTransform(path.Transform).AddFigures(path);
            }
            else
            {
                StrokeIsApplied = false;
                // Stroke state is null: this element keeps only the fill with clipping switched
                // off, a stroke-only element gets the stroked segments, and a clip clone is added
                // when clipping was on.
                var isClipped = ClipIsApplied;
                ClipIsApplied = false;
                _ = Open().SetFillRule(path.FillRule).BeginTransform(path.Transform).AddFigures(path);
                // The new element has no subpaths yet; it shares this element's transform, format
                // data and rules and carries only the stroke flag.
                PdfPathContent result = AddEmptyCloneAfter(PdfRenderingModes.Stroke);
                _ = result.Open().BeginTransform(path.Transform).AddStrokedSegments(path);
                if (isClipped)
                {
                    // A clone of this element that clips instead of fills, placed relative to the
                    // stroke element's Next; its clip rule takes the fill rule just set from the
                    // drawing path.
                    PdfPathContent result2 = collection.AddClone(this, result.Next);
                    result2.FillIsApplied = false;
                    result2.ClipIsApplied = true;
                    result2.ClipRule = FillRule;
                }
            }
        }
        else if (isFilled == false)
        {
            // Clip is switched off along with fill, so a stroke-only drawing path never leaves
            // clipping on this element.
            FillIsApplied = false;
            ClipIsApplied = false;
            if (isStroked == true)
            {
                StrokeIsApplied = true;
                // No SetFillRule here, so the existing fill and clip rules stay unchanged.
                _ = Open().BeginTransform(path.Transform).AddFigures(path);
            }
            else if (isStroked == false)
            {
                StrokeIsApplied = false;
                // Neither filled nor stroked, so the element is removed from its collection and
                // keeps no subpaths.
                _ = collection.Remove(this);
            }
            else
            {
                StrokeIsApplied = true;
                // Fill state is false and stroke state is null: only the stroked segments are
                // taken, as a stroke-only path.
                _ = Open().BeginTransform(path.Transform).AddStrokedSegments(path);
            }
        }
        else
        {
            // Fill state is null: this element becomes fill-only and takes just the filled
            // figures, with strokes split off below when needed.
            FillIsApplied = true;
            StrokeIsApplied = false;
            if (isStroked == true)
            {
                // Same split as the filled case: fill here, strokes in a separate element, and a
                // clip clone when clipping was on.
                var isClipped = ClipIsApplied;
                ClipIsApplied = false;
                _ = Open().SetFillRule(path.FillRule).BeginTransform(path.Transform).AddFilledFigures(path);
                PdfPathContent result = AddEmptyCloneAfter(PdfRenderingModes.Stroke);
                _ = result.Open().BeginTransform(path.Transform).AddStrokedSegments(path);
                if (isClipped)
                {
                    PdfPathContent result2 = collection.AddClone(this, result.Next);
                    result2.FillIsApplied = false;
                    result2.ClipIsApplied = true;
                    result2.ClipRule = FillRule;
                }
            }
            else if (isStroked == false)
            {
                // Neither stroke nor split is needed, so only the filled figures are added.
                _ = Open().SetFillRule(path.FillRule).BeginTransform(path.Transform).AddFilledFigures(path);
            }
            else
            {
                var isClipped = ClipIsApplied;
                ClipIsApplied = false;
                _ = Open().SetFillRule(path.FillRule).BeginTransform(path.Transform).AddFilledFigures(path);
                PdfPathContent result = AddEmptyCloneAfter(PdfRenderingModes.Stroke);
                _ = result.Open().BeginTransform(path.Transform).AddStrokedSegments(path);
                if (isClipped)
                {
                    PdfPathContent result2 = collection.AddClone(this, result.Next);
                    result2.FillIsApplied = false;
                    result2.ClipIsApplied = true;
                    result2.ClipRule = FillRule;
                }
            }
        }
    }

    private PdfPathContent AddEmptyCloneAfter(PdfRenderingModes renderingModes)
    {
        // The new path is added to the collection at the position given by this element's Next.
        PdfPathContent result = collection.AddPath(Next);
        result.transform = transform;
        // Format data is shared through the helper's cache rather than built anew for the new
        // element.
        result.formatData = PdfFormatHelper.GetCachedFormatData(this, ref formatData);
        result.renderingModes = renderingModes;
        result.fillRule = fillRule;
        result.clipRule = clipRule;
        return result;
    }

    /// <summary>
    /// Each call makes a new context bound to this path; nothing is kept between calls.
    /// </summary>
    private Drawing.Path.Context Open() => new BuilderContext(this);

    /// <summary>
    /// Receives drawing-library path calls and records them as subpaths and segments of the owning
    /// PdfPathContent, keeping currentPoint in step so arcs and curves start from the right place.
    /// </summary>
    private sealed class BuilderContext : Drawing.Path.BezierFlattenContext
    {
        private readonly PdfPathContent path;

        public BuilderContext(PdfPathContent path)
        {
            this.path = path;
            // With no subpaths the current point stays at its default, so an arc drawn first
            // starts there.
            if (this.path.Subpaths.Count > 0)
                currentPoint = this.path.LastSubpath.EndPoint.ToDrawing();
        }

        /// <summary>
        /// One drawing rule can set both rules, but each is written only while its mode is on.
        /// </summary>
        public override Drawing.Path.Context SetFillRule(FillRule value)
        {
            var pdfFillRule = FromDrawingFillRule(value);
            if (path.FillIsApplied) path.FillRule = pdfFillRule;
            if (path.ClipIsApplied) path.ClipRule = pdfFillRule;
            return this;
        }

        /// <summary>
        /// Any value other than EvenOdd maps to nonzero winding.
        /// </summary>
        private static PdfFillRule FromDrawingFillRule(FillRule value) => value switch
        {
            Drawing.FillRule.EvenOdd => PdfFillRule.EvenOdd,
            _ => PdfFillRule.NonzeroWindingNumber,
        };

        /// <summary>
        /// isFilled is not used; only the start point and isClosed reach the new subpath.
        /// </summary>
        public override Drawing.Path.Context BeginFigure(Drawing.Point startPoint, bool isFilled = true,
            bool isClosed = false)
        {
            currentPoint = startPoint;
            _ = path.BeginSubpath(PdfPoint.FromDrawing(currentPoint), isClosed);
            return this;
        }

        public override Drawing.Path.Context CloseFigure()
        {
            // The current point is reset to its default after closing, so the next figure must
            // start with BeginFigure.
            currentPoint = default;
            _ = path.CloseSubpath();
            return this;
        }

        /// <summary>
        /// isStroked and isSmoothJoin are not stored; only the end point is recorded as a straight
        /// segment.
        /// </summary>
        public override Drawing.Path.Context LineTo(Drawing.Point endPoint, bool isStroked = true, bool isSmoothJoin = false)
        {
            currentPoint = endPoint;
            _ = path.LineTo(PdfPoint.FromDrawing(currentPoint));
            return this;
        }

        public override Drawing.Path.Context BezierTo(Drawing.Point controlPoint1, Drawing.Point controlPoint2,
            Drawing.Point endPoint, bool isStroked = true, bool isSmoothJoin = false)
        {
            currentPoint = endPoint;
            _ = path.BezierTo(PdfPoint.FromDrawing(controlPoint1), PdfPoint.FromDrawing(controlPoint2),
                PdfPoint.FromDrawing(currentPoint));
            return this;
        }
    }
}
