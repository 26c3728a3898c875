using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Content
{
    /// <summary>
    /// A path element whose geometry is a list of subpaths, each a start point followed by straight
    /// or cubic Bezier segments. Fill, stroke and clip are independent flags in renderingModes;
    /// fillRule and clipRule only matter when their flag is set.
    /// </summary>
    internal sealed class PdfPathContent : PdfVisualContentElement
    {
        /// <summary>State</summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfRenderingModes renderingModes;
        /// <summary>State</summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFillRule fillRule;
        /// <summary>State</summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFillRule clipRule;



        /// <summary>
        /// Gets a list of the subpath composing this path.
        /// </summary>
        public PdfSubpathCollection Subpaths { get; }



        internal PdfPathContent(PdfContentElementCollection collection, PdfContentFormatData formatData, List<PdfSubpath> subpaths) : base(collection, formatData)
        {
            // The collection is bound to this element, so subpath edits go through it rather than
            // through the list passed in.
            Subpaths = new PdfSubpathCollection(this, subpaths);
        }



        /// <summary>Gets the content element type, which is <see cref="PdfContentElementType.Path"/>.</summary>
        public override PdfContentElementType ElementType => PdfContentElementType.Path;
        /// <summary>Gets the path's bounds, or the zeroed value when <see cref="Subpaths"/> is empty.</summary>
        public override PdfQuad Bounds
        {
            get
            {
                // An empty path has no geometry to measure, so the all-default quad stands in for
                // its bounds.
                if (Subpaths.Count == 0)
                    return default;

                // find the path's bounds
                var boundsContext = new Drawing.Path.BoundsContext(0.25);
                // The bounds are taken after the element transform, and the identity case skips
                // the transform wrapper. Results are always read from boundsContext itself,
                // whichever context receives the figures.
                var boundsPathContext = transform.IsIdentity ? (Drawing.Path.Context)boundsContext : boundsContext.BeginTransform().SetTransform(transform.ToDrawing());
                for (var subpathIndex = 0; subpathIndex < Subpaths.Count; subpathIndex++)
                {
                    var subpath = Subpaths[subpathIndex];
                    // Every figure is begun as filled, because only the covered area matters for
                    // bounds and the subpath's closed flag is not needed.
                    boundsPathContext.BeginFigure(subpath.StartPoint.ToDrawing(), isFilled: true);
                    for (var segmentIndex = 0; segmentIndex < subpath.Segments.Count; segmentIndex++)
                    {
                        var segment = subpath.Segments[segmentIndex];
                        if (segment.IsStraight)
                            boundsPathContext.LineTo(segment.EndPoint.ToDrawing());
                        else
                            boundsPathContext.BezierTo(segment.ControlPoint1.ToDrawing(), segment.ControlPoint2.ToDrawing(), segment.EndPoint.ToDrawing());
                    }
                }
                var bounds = boundsContext.Bounds;
                // The quad runs top-left, top-right, bottom-right, bottom-left, so Point0..Point3
                // go round the box in order.
                return new PdfQuad(PdfPoint.FromDrawing(bounds.TopLeft), PdfPoint.FromDrawing(bounds.TopRight), PdfPoint.FromDrawing(bounds.BottomRight), PdfPoint.FromDrawing(bounds.BottomLeft));
            }
        }

        public PdfPathContent BeginSubpath(PdfPoint startPoint) => BeginSubpath(startPoint, false);
        public PdfPathContent BeginSubpath(double startPointX, double startPointY) => BeginSubpath(new PdfPoint(startPointX, startPointY), false);
        /// <summary>
        /// Subpaths are only ever appended, so the new one becomes LastSubpath for the LineTo,
        /// BezierTo and CloseSubpath calls that follow.
        /// </summary>
        public PdfPathContent BeginSubpath(PdfPoint startPoint, bool isClosed)
        {
            Subpaths.Add(new PdfSubpath(startPoint, isClosed));
            return this;
        }
        public PdfPathContent BeginSubpath(double startPointX, double startPointY, bool isClosed) => BeginSubpath(new PdfPoint(startPointX, startPointY), isClosed);
        public PdfPathContent LineTo(PdfPoint endPoint)
        {
            // Throws InvalidOperationException through LastSubpath when no subpath has been begun
            // yet.
            LastSubpath.Segments.Add(new PdfLineSegment(endPoint));
            return this;
        }
        public PdfPathContent LineTo(double endPointX, double endPointY) => LineTo(new PdfPoint(endPointX, endPointY));
        public PdfPathContent BezierTo(PdfPoint controlPoint1, PdfPoint controlPoint2, PdfPoint endPoint)
        {
            // A curve is a PdfLineSegment with two control points; IsStraight tells it apart from
            // a line.
            LastSubpath.Segments.Add(new PdfLineSegment(controlPoint1, controlPoint2, endPoint));
            return this;
        }
        public PdfPathContent BezierTo(double controlPoint1X, double controlPoint1Y, double controlPoint2X, double controlPoint2Y, double endPointX, double endPointY) => BezierTo(new PdfPoint(controlPoint1X, controlPoint1Y), new PdfPoint(controlPoint2X, controlPoint2Y), new PdfPoint(endPointX, endPointY));
        /// <summary>
        /// Arcs have no direct segment form here. The builder context turns the arc into Bezier
        /// segments on the last subpath, starting at its current end point. The sweep flag is
        /// inverted before it is passed on, so the default of false here maps to true in the
        /// drawing call.
        /// </summary>
        public PdfPathContent ArcTo(PdfSize radius, PdfPoint endPoint, bool isSweepDirectionClockwise = false, bool isLargeArc = false, double rotationAngle = 0)
        {
            Open().ArcTo(new Drawing.Size(radius.Width, radius.Height), endPoint.ToDrawing(), !isSweepDirectionClockwise, isLargeArc, rotationAngle);
            return this;
        }
        public PdfPathContent ArcTo(double radiusX, double radiusY, double endPointX, double endPointY, bool isSweepDirectionClockwise = false, bool isLargeArc = false, double rotationAngle = 0) => ArcTo(new PdfSize(radiusX, radiusY), new PdfPoint(endPointX, endPointY), isSweepDirectionClockwise, isLargeArc, rotationAngle);
        public PdfPathContent CloseSubpath()
        {
            LastSubpath.IsClosed = true;
            return this;
        }
        public PdfPathContent AddRectangle(PdfPoint startPoint, PdfSize size)
        {
            // A rectangle is its own new subpath, built from the start point and size, so it never
            // joins an open subpath.
            Subpaths.Add(new PdfSubpath(startPoint, size.Width, size.Height));
            return this;
        }
        public PdfPathContent AddRectangle(double startPointX, double startPointY, double width, double height) => AddRectangle(new PdfPoint(startPointX, startPointY), new PdfSize(width, height));
        public PdfPathContent AddEllipse(PdfPoint center, PdfSize radius)
        {
            // The ellipse is emitted through the builder, so it becomes one or more new subpaths
            // made of Bezier segments.
            Open().AddEllipse(center.ToDrawing(), new Drawing.Size(radius.Width, radius.Height));
            return this;
        }
        public PdfPathContent AddEllipse(double centerX, double centerY, double radiusX, double radiusY) => AddEllipse(new PdfPoint(centerX, centerY), new PdfSize(radiusX, radiusY));



        internal override PdfContentFormatTypes FormatTypes
        {
            get
            {
                // get the formats, taking this element's rendering mode and fill into account
                var formatTypes = PdfContentFormatTypes.None;
                // The Device format is added only when fill or stroke is set, so a clip-only path
                // asks for no formats at all.
                if (PdfRenderingModeHelper.IsSet(renderingModes, PdfRenderingModes.Fill)) formatTypes |= PdfContentFormatTypes.Fill;
                if (PdfRenderingModeHelper.IsSet(renderingModes, PdfRenderingModes.Stroke)) formatTypes |= PdfContentFormatTypes.Stroke;

                // apply the device format when filled or stroked
                if (formatTypes != PdfContentFormatTypes.None) formatTypes |= PdfContentFormatTypes.Device;
                return formatTypes;
            }
        }
        /// <summary>
        /// Gets or sets a value indicating whether this path is filled (e.g. its interior is drawn).
        /// </summary>
        /// <exception cref="PdfReadOnlyException">This element is read-only or is external to an editable content collection.</exception>
        internal override bool FillIsApplied
        {
            get => PdfRenderingModeHelper.IsSet(renderingModes, PdfRenderingModes.Fill);
            set => SetRenderingModes(PdfRenderingModes.Fill, value);
        }
        /// <summary>
        /// Gets or sets the rule of how this path is filled; this is ignored when <see cref="FillIsApplied"/> is false.
        /// </summary>
        /// <exception cref="PdfReadOnlyException">This element is read-only or is external to an editable content collection.</exception>
        internal override PdfFillRule FillRule { get => fillRule; set => Set(ref fillRule, value); }
        /// <summary>
        /// Gets or sets a value indicating whether this path is stroked (e.g. its outline is drawn).
        /// </summary>
        /// <exception cref="PdfReadOnlyException">This element is read-only or is external to an editable content collection.</exception>
        internal override bool StrokeIsApplied
        {
            get => PdfRenderingModeHelper.IsSet(renderingModes, PdfRenderingModes.Stroke);
            set => SetRenderingModes(PdfRenderingModes.Stroke, value);
        }
        /// <summary>
        /// Gets or sets a value indicating whether this path is used to clip the content of subsequent siblings to this path's shape.
        /// </summary>
        /// <exception cref="PdfReadOnlyException">This element is read-only or is external to an editable content collection.</exception>
        internal override bool ClipIsApplied
        {
            get => PdfRenderingModeHelper.IsSet(renderingModes, PdfRenderingModes.Clip);
            set => SetRenderingModes(PdfRenderingModes.Clip, value);
        }
        /// <summary>
        /// Gets or sets the rule of how this path is used to clip this path's shape; this is ignored when <see cref="ClipIsApplied"/> is false.
        /// </summary>
        /// <exception cref="PdfReadOnlyException">This element is read-only or is external to an editable content collection.</exception>
        internal override PdfFillRule ClipRule { get => clipRule; set => Set(ref clipRule, value); }



        private protected override PdfContentElement CloneCore(PdfContentElementCollection collection, PdfCloneContext context) => Clone(collection, context);
        internal PdfPathContent Clone(PdfContentElementCollection collection, PdfCloneContext context)
        {
            // The subpaths are cloned, not shared, so edits to the clone's geometry leave this
            // path unchanged. The format data starts at Initial and CloneMembers then copies the
            // base members across.
            var newPath = new PdfPathContent(collection, PdfContentFormatData.Initial, Subpaths.Clone());
            newPath.renderingModes = renderingModes;
            newPath.fillRule = fillRule;
            newPath.clipRule = clipRule;

            newPath.CloneMembers(this, context);
            return newPath;
        }



        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfSubpath LastSubpath
        {
            get
            {
                var count = Subpaths.Count;
                // Builder calls made before any BeginSubpath fail here with a message naming the
                // call to make first.
                if (count == 0)
                    throw new InvalidOperationException($"The {nameof(PdfPathContent)} doesn't contain any {nameof(PdfSubpath)}. Use {nameof(BeginSubpath)} method before using the current method.");
                return Subpaths[count - 1];
            }
        }

        private void SetRenderingModes(PdfRenderingModes flags, bool value)
        {
            // Set runs the usual change and read-only handling, so each rendering flag raises the
            // same exception as the other setters.
            Set(ref renderingModes, PdfRenderingModeHelper.Set(renderingModes, flags, value));
        }

        /// <summary>
        /// Returns whether this path has the same rendering mode as and is rendered via the same transform as the other.
        /// In other words, whether <em>FillIsApplied</em>, <em>FillRule</em>, <em>StrokeIsApplied</em>, <em>ClipIsApplied</em>,
        /// <em>ClipRule</em> and <em>Transform</em> are all the same. Filled and clipping paths are never considered equal.
        /// </summary>
        internal bool EqualsRendering(PdfContentFormatData otherFormatData, ref PdfMatrix otherTransform, PdfRenderingModes otherRenderingModes, PdfFillRule otherFillRule, PdfFillRule otherClipRule) => (renderingModes & (PdfRenderingModes.Fill | PdfRenderingModes.Clip)) == 0 && renderingModes == otherRenderingModes && fillRule == otherFillRule && clipRule == otherClipRule && EqualsRendering(otherFormatData, ref otherTransform);
        /// <summary>
        /// Returns whether this path has the same rendering mode as another.
        /// In other words, whether <em>FillIsApplied</em>, <em>FillRule</em>, <em>StrokeIsApplied</em>, <em>ClipIsApplied</em>,
        /// <em>ClipRule</em> and <em>Transform</em> are all the same. Filled and clipping paths are never considered equal.
        /// </summary>
        internal bool EqualsRendering(PdfPathContent other) => EqualsRendering(other.formatData, ref other.transform, other.renderingModes, other.fillRule, other.clipRule);
        
        private static Drawing.FillRule ToDrawingFillRule(PdfFillRule value)
        {
            switch (value)
            {
                case PdfFillRule.NonzeroWindingNumber: return Drawing.FillRule.Nonzero;
                case PdfFillRule.EvenOdd: return Drawing.FillRule.EvenOdd;
                // Any rule not listed falls back to nonzero, the PDF default.
                default: return Drawing.FillRule.Nonzero;
            }
        }
        internal Drawing.Path ToDrawingPath() => ToDrawingPath(ToDrawingFillRule(FillRule), FillIsApplied, StrokeIsApplied, Drawing.Matrix.Identity);
        internal Drawing.Path ToDrawingPath(Drawing.FillRule fillRule, bool isFilled, bool isStroked, Drawing.Matrix transform)
        {
            // generate path data
            var context = new Drawing.Path().Open().SetFillRule(fillRule).BeginTransform(transform);
            for (var subpathIndex = 0; subpathIndex < Subpaths.Count; subpathIndex++)
            {
                var subpath = Subpaths[subpathIndex];
                // A subpath counts as closed only when it is stroked, since closing matters only
                // for the outline.
                context.BeginFigure(subpath.StartPoint.ToDrawing(), isFilled, subpath.IsClosed && isStroked);
                var segments = subpath.Segments;
                for (var segmentIndex = 0; segmentIndex < segments.Count; segmentIndex++)
                {
                    var segment = segments[segmentIndex];
                    if (segment.IsStraight)
                        context.LineTo(segment.EndPoint.ToDrawing(), isStroked);
                    else
                        context.BezierTo(segment.ControlPoint1.ToDrawing(), segment.ControlPoint2.ToDrawing(), segment.EndPoint.ToDrawing(), isStroked);
                }
            }
            // Close finishes the context and returns the built path.
            return context.Close();
        }

        /// <summary>
        /// Replaces this path's geometry and flags from a generic drawing path. Where fill and
        /// stroke cover different segments, siblings are inserted after this element: a stroke-only
        /// path, and then a clip-only path when this path was clipping. The clip moves to that last
        /// sibling, so the fill and stroke are drawn before clipping starts.
        /// </summary>
        internal void FromDrawingPath(Drawing.Path path)
        {
            // discard all subpaths
            Subpaths.Clear();

            // update the path and the references to it, depending on the filling and stroke types to add
            path.IsFilledOrStroked(out var isFilled, out var isStroked);
            if (isFilled == true)
            {
                // add fill path
                FillIsApplied = true;

                // add optional stroke path
                if (isStroked == true)
                {
                    // add both fill and stroke to this path
                    StrokeIsApplied = true;
                    // Open resumes from the last subpath's end point; after Clear there is none,
                    // so the path starts fresh.
                    Open().SetFillRule(path.FillRule).BeginTransform(path.Transform).AddFigures(path);
                }
                else if (isStroked == false)
                {
                    // add fill to this path
                    StrokeIsApplied = false;
                    Open().SetFillRule(path.FillRule).BeginTransform(path.Transform).AddFigures(path);
                }
                else // mixed stroked and not-stroked segments
                {
                    // this path is filled, but not stroked
                    StrokeIsApplied = false;
                    var isClipPath = ClipIsApplied;
                    ClipIsApplied = false;
                    Open().SetFillRule(path.FillRule).BeginTransform(path.Transform).AddFigures(path);

                    // add a clone that is stroked with all subpaths and nested contents, and add clip region if any
                    var strokePath = AddEmptyCloneAfter(PdfRenderingModes.Stroke);
                    strokePath.Open().BeginTransform(path.Transform).AddStrokedSegments(path);

                    // this path is used as clip, add a new non-filled/non-stroked path with clip after the stroke path
                    if (isClipPath)
                    {
                        // Inserted right after the stroke sibling, so the clip applies after both
                        // drawn layers. It takes this path's fill rule as its clip rule, since the
                        // fill rule set above is the source's rule.
                        var clipPath = collection.AddClone<PdfPathContent>(this, strokePath.Next);
                        clipPath.FillIsApplied = false;
                        clipPath.ClipIsApplied = true;
                        clipPath.ClipRule = FillRule;
                    }
                }
            }
            else if (isFilled == false) // don't add fill path
            {
                FillIsApplied = false;
                ClipIsApplied = false;

                // add stroke path
                if (isStroked == true)
                {
                    StrokeIsApplied = true;
                    Open().BeginTransform(path.Transform).AddFigures(path);
                }
                else if (isStroked == false)
                {
                    // This could happen because of a clotting operation that cancelled out fill and all stroked segments
                    // This is almost completely pointless (since there will be no subpaths), but let's handle it.
                    StrokeIsApplied = false;
                    // Neither filled nor stroked leaves nothing to draw, so this element is
                    // removed from its collection.
                    collection.Remove(this);
                }
                else // mixed stroked and non-stroked segments
                {
                    // update this path to only be stroked
                    // This could happen because of a clotting operation that cancelled out fill and all non-stroked segments
                    // This is almost completely pointless (since there would be an empty stroked layer), but let's handle it
                    StrokeIsApplied = true;
                    Open().BeginTransform(path.Transform).AddStrokedSegments(path);
                }
            }
            else // mixed filled and not-filled segments
            {
                FillIsApplied = true;
                StrokeIsApplied = false;
                if (isStroked == true)
                {
                    // this path is only filled
                    var isClipPath = ClipIsApplied;
                    ClipIsApplied = false;
                    Open().SetFillRule(path.FillRule).BeginTransform(path.Transform).AddFilledFigures(path);

                    // add a clone that is stroked with all subpaths and nested contents, and add clip region if any
                    var strokePath = AddEmptyCloneAfter(PdfRenderingModes.Stroke);
                    strokePath.Open().BeginTransform(path.Transform).AddStrokedSegments(path);

                    // this path is used as clip, add a new non-filled/non-stroked path with clip after the stroke path
                    if (isClipPath)
                    {
                        var clipPath = collection.AddClone<PdfPathContent>(this, strokePath.Next);
                        clipPath.FillIsApplied = false;
                        clipPath.ClipIsApplied = true;
                        clipPath.ClipRule = FillRule;
                    }
                }
                else if (isStroked == false)
                {
                    // update this path to only be filled
                    Open().SetFillRule(path.FillRule).BeginTransform(path.Transform).AddFilledFigures(path);
                }
                else // mixed stroked and non-stroked segments
                {
                    var isClipPath = ClipIsApplied;
                    ClipIsApplied = false;
                    Open().SetFillRule(path.FillRule).BeginTransform(path.Transform).AddFilledFigures(path);

                    // add a clone that is stroked with all subpaths and nested contents, and add clip region if any
                    var strokePath = AddEmptyCloneAfter(PdfRenderingModes.Stroke);
                    strokePath.Open().BeginTransform(path.Transform).AddStrokedSegments(path);

                    // this path is used as clip, add a new non-filled/non-stroked path with clip after the stroke path
                    if (isClipPath)
                    {
                        var clipPath = collection.AddClone<PdfPathContent>(this, strokePath.Next);
                        clipPath.FillIsApplied = false;
                        clipPath.ClipIsApplied = true;
                        clipPath.ClipRule = FillRule;
                    }
                }
            }
        }
        private PdfPathContent AddEmptyCloneAfter(PdfRenderingModes renderingModes)
        {
            var path = collection.AddPath(Next);
            path.transform = transform;
            // The new sibling gets its format data through the cache helper and shares this
            // element's transform.
            path.formatData = PdfFormatHelper.GetCachedFormatData(this, ref formatData);
            path.renderingModes = renderingModes;
            path.fillRule = fillRule;
            path.clipRule = clipRule;
            return path;
        }

        private Drawing.Path.Context Open() => new BuilderContext(this);



        private sealed class BuilderContext : Drawing.Path.BezierFlattenContext
        {
            readonly PdfPathContent path;

            public BuilderContext(PdfPathContent path)
            {
                this.path = path;
                // Resuming from the last subpath's end point lets an arc or a segment carry on
                // where the path currently stands.
                if (this.path.Subpaths.Count > 0) currentPoint = this.path.LastSubpath.EndPoint.ToDrawing();
            }

            public override Drawing.Path.Context SetFillRule(Drawing.FillRule value)
            {
                var pdfValue = FromDrawingFillRule(value);
                // The incoming rule is written only to whichever of fill and clip is active, so an
                // inactive rule keeps its value.
                if (path.FillIsApplied) path.FillRule = pdfValue;
                if (path.ClipIsApplied) path.ClipRule = pdfValue;
                return this;
            }

            static PdfFillRule FromDrawingFillRule(Drawing.FillRule value) => value switch
            {
                Drawing.FillRule.EvenOdd => PdfFillRule.EvenOdd,
                _ => PdfFillRule.NonzeroWindingNumber
            };
            public override Drawing.Path.Context BeginFigure(Drawing.Point startPoint, bool isFilled = true, bool isClosed = false)
            {
                currentPoint = startPoint;
                path.BeginSubpath(PdfPoint.FromDrawing(currentPoint), isClosed);
                return this;
            }
            public override Drawing.Path.Context CloseFigure()
            {
                // After a close there is no current point until the next figure begins.
                currentPoint = default;
                path.CloseSubpath();
                return this;
            }
            public override Drawing.Path.Context LineTo(Drawing.Point endPoint, bool isStroked = true, bool isSmoothJoin = false)
            {
                currentPoint = endPoint;
                path.LineTo(PdfPoint.FromDrawing(currentPoint));
                return this;
            }
            public override Drawing.Path.Context BezierTo(Drawing.Point controlPoint1, Drawing.Point controlPoint2, Drawing.Point endPoint, bool isStroked = true, bool isSmoothJoin = false)
            {
                currentPoint = endPoint;
                path.BezierTo(PdfPoint.FromDrawing(controlPoint1), PdfPoint.FromDrawing(controlPoint2), PdfPoint.FromDrawing(currentPoint));
                return this;
            }
        }
    }
}
