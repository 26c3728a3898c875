/*
 * Holds one figure of a path: a start point, a closed flag and an ordered list of segments that
 * starts empty, with the end point derived from the last segment. A debugger view shows the
 * segments as an array. The figure collection's GetOrAdd supplies the current figure, creating one
 * at (0, 0) when there is none.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;

namespace External.Fixed.Content
{
    [DebuggerDisplay("{ToString(),nq}")]
    [DebuggerTypeProxy(typeof(PathFigureDebugView))]
    internal sealed class PathFigure
    {
        public PathFigure(Point startPoint)
        {
            Segments = new PathSegmentCollection();
            StartPoint = startPoint;
        }

        public PathSegmentCollection Segments { get; private set; }

        public Point StartPoint { get; set; }

        public bool IsClosed { get; set; }

        /// <summary>
        /// Walks every segment on each read and keeps the last one's end point. For example, start
        /// (1,1) with segments ending at (5,1) and then (5,4) gives (5,4); with no segments the
        /// result is StartPoint.
        /// </summary>
        public Point EndPoint
        {
            get
            {
                var endPoint = StartPoint;
                foreach (PathSegment segment in Segments)
                {
                    endPoint = segment.EndPoint;
                }

                return endPoint;
            }
        }

        public override string ToString()
        {
            return "The path contains " + Segments.Count + " segments.";
        }
    }

    internal sealed class PathFigureDebugView
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PathFigure figure;

        public PathFigureDebugView(PathFigure figure)
        {
            this.figure = figure;
        }

        public int Count => figure.Segments.Count;

        [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
        public PathSegment[] Items
        {
            get
            {
                // Copies the segments into a fresh array sized to the current count, so the
                // debugger shows a snapshot.
                var items = new PathSegment[figure.Segments.Count];
                ((ICollection<PathSegment>)figure.Segments).CopyTo(items, 0);
                return items;
            }
        }
    }

    internal sealed class PathFigureCollection : System.Collections.ObjectModel.Collection<PathFigure>
    {
        internal PathFigureCollection()
        {
        }

        /// <summary>
        /// Returns the last figure, not the first; an empty collection first receives a new figure
        /// starting at (0, 0).
        /// </summary>
        public PathFigure GetOrAdd()
        {
            if (Count == 0)
            {
                Add(new PathFigure(new Point(0, 0)));
            }

            return this[Count - 1];
        }
    }

    internal sealed class PathSegmentCollection : System.Collections.ObjectModel.Collection<PathSegment>
    {
        internal PathSegmentCollection()
        {
        }
    }
}
