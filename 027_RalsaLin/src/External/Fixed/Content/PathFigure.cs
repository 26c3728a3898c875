using System;
using System.Diagnostics;
using System.Globalization;
using System.Reflection;

namespace External.Fixed.Content
{
    /// <summary>
    /// Specifies a sub-section of <see cref="Path"/>.
    /// </summary>
    [DebuggerDisplay("{ToString(),nq}")]
    [DebuggerTypeProxy(typeof(PathFigureDebugView))]
    internal sealed class PathFigure
    {
        /// <summary>
        /// Gets the collection of path segments.
        /// </summary>
        public PathSegmentCollection Segments { get; private set; }

        /// <summary>
        /// Gets or sets the start point.
        /// </summary>
        public Point StartPoint { get; set; }

        /// <summary>
        /// Gets or sets whether the path figure is closed.
        /// </summary>
        public bool IsClosed { get; set; }

        /// <summary>
        /// Constructs a new instance of the <see cref="PathFigure"/> class.
        /// </summary>
        public PathFigure(Point startPoint)
        {
            this.Segments = new PathSegmentCollection();
            this.StartPoint = startPoint;
        }

        public Point EndPoint
        {
            get
            {
                // A closed figure ends where it started, whatever its last segment is.
                if (this.IsClosed)
                    return this.StartPoint;
                PathSegment lastSegment = this.Segments.Last;
                if (lastSegment != null)
                    return lastSegment.EndPoint;
                // A figure without segments ends at its start point.
                return this.StartPoint;
            }
        }

        /// <summary>
        /// Converts the object to its string representation
        /// </summary>
        /// <returns>String representation of the object</returns>
        public override string ToString()
        {
            return string.Format(CultureInfo.InvariantCulture, "StartPoint = {0}, IsClosed = {1}", this.StartPoint, this.IsClosed);
        }
    }

    /// <summary>
    /// Represents a debug view of the <see cref="PathFigure"/> class.
    /// </summary>
    [Obfuscation(Exclude = true)]
    internal sealed class PathFigureDebugView
    {
        /// <summary>
        /// Hidden so that the debugger shows only Count and the segments.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PathFigure figure;

        /// <summary>
        /// Constructs a new instance of the <see cref="PathFigureDebugView"/> class.
        /// </summary>
        public PathFigureDebugView(PathFigure figure)
        {
            this.figure = figure;
        }

        /// <summary>
        /// Gets the number of path segments.
        /// </summary>
        public Int32 Count
        {
            get { return this.figure.Segments.Count; }
        }

        /// <summary>
        /// Gets the collection of path segments.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
        public PathSegment[] Items
        {
            // This copies the segments, so changes made in the debugger do not affect the figure.
            get { return this.figure.Segments.ToArray(); }
        }
    }

    /// <summary>
    /// Represents a collection of <see cref="PathFigure"/>.
    /// </summary>
    internal sealed class PathFigureCollection : Collection<PathFigure>
    {
        internal PathFigureCollection()
        {
        }

        /// <summary>
        /// Returns the figure that new segments should go to. A new figure is started when none
        /// exists or the last one is closed, so segments never reach a closed figure.
        /// </summary>
        public PathFigure GetOrAdd()
        {
            PathFigure figure = this.Last;
            if ((figure == null) || figure.IsClosed)
                this.Add(figure = new PathFigure(default(Point)));
            return figure;
        }
    }
}
