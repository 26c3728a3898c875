using System.Diagnostics;
using System.Windows;

namespace External.Fixed.Content
{
    /// <summary>
    /// The display string comes from the abstract ToString, so each subclass decides what the
    /// debugger shows.
    /// </summary>
    [DebuggerDisplay("{ToString(),nq}")]
    abstract class PathSegment
    {
        /// <summary>
        /// The end point.
        /// </summary>
        Point endPoint;

        /// <summary>
        /// Indicates whether the end point belongs to the path.
        /// </summary>
        public abstract bool IsLine { get; }

        /// <summary>
        /// Gets or sets the end point of the segment.
        /// </summary>
        public Point EndPoint
        {
            get { return this.endPoint; }
            set { this.endPoint = value; }
        }

        /// <summary>
        /// Initializes a new instance of the PathSegment class.
        /// </summary>
        internal PathSegment(Point endPoint)
        {
            // The constructor is internal, so only this assembly can derive segments.
            this.endPoint = endPoint;
        }

        /// <summary>
        /// Converts this instance to a user-friendly string.
        /// </summary>
        public abstract override string ToString();
    }
}
