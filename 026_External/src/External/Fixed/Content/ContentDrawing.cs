namespace External.Fixed.Content
{
    using System.Runtime.CompilerServices;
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
    internal abstract class ContentDrawing : Drawing
    {
        /// <summary>
        /// Each content drawing keeps the drawing state it was created with. The state is set from
        /// the constructor and can't be replaced from outside, because the setter is private.
        /// </summary>
        private DrawingState state;

        /// <summary>
        /// Initializes a new instance of the <see cref="ContentDrawing" /> class.
        /// </summary>
        /// <param name="state">The drawing state.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal ContentDrawing(DrawingState state)
        {
        }

        /// <summary>
        /// Gets the drawing state.
        /// </summary>
        public DrawingState State
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(DrawingState);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            private set
            {
            }
        }
    }
}
