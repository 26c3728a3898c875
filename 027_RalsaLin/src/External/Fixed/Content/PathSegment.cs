using System.Diagnostics;

namespace External.Fixed.Content
{
    /// <summary>
    /// Class for representing a path segment.
    /// </summary>
    [DebuggerDisplay("{ToString(),nq}")]
    internal abstract class PathSegment
    {
        /// <summary>
        /// Gets the end point of the segment.
        /// </summary>
        public Point EndPoint { get; set; }

        /// <summary>
        /// Constructs a new instance of the <see cref="PathSegment"/> class.
        /// </summary>
        internal PathSegment(Point endPoint)
        {
            // EndPoint stays settable after construction, so a segment's end can be moved after it
            // is added.
            this.EndPoint = endPoint;
        }

        /// <summary>
        /// Gets whether the segment is a line segment.
        /// </summary>
        public abstract bool IsLine { get; }

        /// <summary>
        /// Converts the object to its string representation
        /// </summary>
        /// <returns>String representation of the object</returns>
        public abstract override string ToString();
    }

    /// <summary>
    /// Represents a collection of <see cref="PathSegment"/>.
    /// </summary>
    internal sealed class PathSegmentCollection : Collection<PathSegment>
    {
        /// <summary>
        /// Constructs a new instance of the <see cref="PathSegmentCollection"/> class.
        /// </summary>
        internal PathSegmentCollection()
        {
        }
    }
}
