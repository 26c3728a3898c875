namespace External.Fixed.Content
{
    using System.Diagnostics;
    using System.Runtime.CompilerServices;
    using System.Text;
    using System.Windows;
    using System.Windows.Media;
    using External.Fixed;
    using External.Fixed.Content;
    using External.Imaging;
    using External.Pdf;
    using External.Pdf.Content;
    using External.Pdf.Fixed;
    using Typeface = System.Windows.Media.Typeface;

    /// <summary>
    /// Represents a content drawing.
    /// </summary>
    [DebuggerDisplay("{ToString(),nq}")]
    internal abstract class Drawing
    {
        /// <summary>
        /// The parent link is held in this field and changed only through SetParent, so a drawing
        /// cannot be re-parented by a plain property write.
        /// </summary>
        private Drawing parent;

        /// <summary>
        /// Initializes a new instance of the <see cref="Drawing" /> class.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal Drawing()
        {
        }

        /// <summary>
        /// Gets the drawing type.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public abstract DrawingType DrawingType { get; }

        /// <summary>
        /// Gets the parent drawing.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public Drawing Parent
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(Drawing);
            }

            // The setter is private, so the parent link can only change through SetParent.
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set
            {
            }
        }

        /// <summary>
        /// Sets the parent drawing.
        /// </summary>
        /// <param name="parent">The parent drawing.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal void SetParent(Drawing parent)
        {
        }

        /// <summary>
        /// Converts this instance to a string representation for debugging purpose.
        /// </summary>
        /// <param name="sb">The string builder.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected virtual void ToString(StringBuilder sb)
        {
        }

        /// <summary>
        /// Converts this instance to textual content.
        /// </summary>
        /// <returns>
        /// The textual content.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public virtual string ToText()
        {
            // This is virtual, so each drawing type decides what textual content it gives.
            return default(string);
        }

        /// <summary>
        /// Returns a string that represents the current object.
        /// </summary>
        /// <returns>
        /// A string that represents the current object.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public sealed override string ToString()
        {
            // This override is sealed, so subclasses change their debug text through the protected
            // ToString(StringBuilder) overload.
            return default(string);
        }
    }
}
