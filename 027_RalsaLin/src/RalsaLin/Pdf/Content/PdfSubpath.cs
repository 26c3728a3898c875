/*
 * Models one subpath of a PDF path: a start point, a collection of line segments and a closed
 * flag. Changes to the start point or closed flag are reported through the owning
 * PdfSubpathCollection to its path content. The parent link is set and cleared only by that
 * collection, which refuses a subpath that already has one, so Clone exists to make a detached
 * copy. Write emits the subpath either as a single rectangle or as a begin, its segments and an
 * optional close.
 */
using System.Diagnostics;

namespace RalsaLin.Pdf.Content
{
    internal sealed class PdfSubpath
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfPoint startPoint;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool isClosed;
        /// <summary>
        /// Set by PdfSubpathCollection when this subpath is added and cleared when it is removed;
        /// while it is null, OnChanged does nothing.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfSubpathCollection parent;

        internal PdfSubpath()
        {
            // The segment collection keeps a back-reference to this subpath.
            this.Segments = new PdfLineSegmentCollection(this);
        }

        internal PdfSubpath(PdfPoint startPoint, bool isClosed)
            : this()
        {
            this.startPoint = startPoint;
            this.isClosed = isClosed;
        }

        /// <summary>
        /// Builds a closed rectangle; for start (10,20) with offsets 5 and 3, AddRectangle receives
        /// the far coordinates 15 and 23.
        /// </summary>
        internal PdfSubpath(PdfPoint startPoint, double horizontalOffset, double verticalOffset)
            : this()
        {
            this.startPoint = startPoint;
            this.Segments.AddRectangle(startPoint, startPoint.X + horizontalOffset, startPoint.Y + verticalOffset);
            this.isClosed = true;
        }

        /// <summary>
        /// Builds an open subpath with one line segment from startPoint to endPoint.
        /// </summary>
        internal PdfSubpath(PdfPoint startPoint, PdfPoint endPoint)
            : this()
        {
            this.startPoint = startPoint;
            this.Segments.AddLine(endPoint);
        }

        /// <summary>
        /// Each point becomes a line segment from the previous end point; isClosed is set directly,
        /// so no change is raised while the subpath is still detached.
        /// </summary>
        internal PdfSubpath(PdfPoint startPoint, bool isClosed, params PdfPoint[] points)
            : this()
        {
            this.startPoint = startPoint;
            for (int i = 0; i < points.Length; i++)
            {
                this.Segments.AddLine(points[i]);
            }

            this.isClosed = isClosed;
        }

        /// <summary>
        /// Deep-copies the segments into a new collection owned by the copy; parent stays null, so
        /// the clone can be added to any collection.
        /// </summary>
        private PdfSubpath(PdfSubpath source)
        {
            this.startPoint = source.StartPoint;
            this.Segments = new PdfLineSegmentCollection(this, source.Segments);
            this.isClosed = source.IsClosed;
        }

        public PdfPoint StartPoint
        {
            get => this.startPoint;

            set
            {
                // A change is raised only when the value actually differs.
                if (this.startPoint != value)
                {
                    this.startPoint = value;
                    this.OnChanged();
                }
            }
        }

        public PdfLineSegmentCollection Segments { get; }

        public bool IsClosed
        {
            get => this.isClosed;

            set
            {
                if (this.isClosed != value)
                {
                    this.isClosed = value;
                    this.OnChanged();
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfPoint EndPoint
        {
            get
            {
                int count = this.Segments.Count;
                // With no segments, for example a bare move, the end point is the start point.
                return count > 0 ? this.Segments[count - 1].EndPoint : this.StartPoint;
            }
        }

        /// <summary>
        /// Since &amp;&amp; binds before ||, this is true for a closed subpath with no segments, or
        /// when the segment collection reports itself degenerate relative to the start point.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsDegenerate => this.Segments.Count == 0 && this.IsClosed || this.Segments.IsDegenerate(this.StartPoint);

        /// <summary>
        /// A degenerate subpath still produces output when it is stroked with round caps; this
        /// reads parent.parent without a null check, so the subpath must be attached.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasRenderingOutput => !this.IsDegenerate || PdfRenderingModeHelper.IsSet(this.parent.parent.renderingModes, PdfRenderingModes.Stroke) && this.parent.parent.formatData.Stroke.LineCap == PdfLineCap.Round;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasOutput => this.Segments.Count > 0 || this.IsClosed;

        public PdfSubpath Clone() => new PdfSubpath(this);

        /// <summary>
        /// Changes points in place without raising OnChanged; PdfSubpathCollection.Transform raises
        /// a single change after all subpaths are transformed.
        /// </summary>
        internal void Transform(ref PdfMatrix transform)
        {
            this.startPoint = transform.Transform(this.startPoint);
            this.Segments.Transform(ref transform);
        }

        /// <summary>
        /// The chain runs through the collection to its PdfPathContent.
        /// </summary>
        internal void OnChanged() => this.parent?.parent.OnChanged();

        /// <summary>
        /// Returns true only when the output is closed, either by the rectangle form or by an
        /// explicit close; when close is false, a closed subpath is written open and false is
        /// returned.
        /// </summary>
        internal bool Write(IPdfContentContext context, bool close)
        {
            if (this.isClosed && this.Segments.IsRectangle(this.startPoint, out double horizontalOffset, out double verticalOffset))
            {
                context.AppendRectangle(this.startPoint, horizontalOffset, verticalOffset);
                return true;
            }

            context.BeginSubpath(this.startPoint);
            this.Segments.Write(context, this.startPoint);

            if (this.isClosed && close)
            {
                context.CloseSubpath();
                return true;
            }

            return false;
        }
    }
}
