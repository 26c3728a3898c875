namespace External.Fixed.Content
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Diagnostics;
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
    /// Represents a drawing collection.
    /// </summary>
    internal sealed class DrawingCollection : Collection<Drawing>
    {
        /// <summary>
        /// The group that owns this collection. It is hidden from the debugger to avoid recursive
        /// display between a group and its children.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly GroupDrawing parent;

        /// <summary>
        /// Initializes a new instance of the <see cref="DrawingCollection" /> class.
        /// </summary>
        /// <param name="parent">The parent group drawing.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal DrawingCollection(GroupDrawing parent)
        {
        }

        /// <summary>
        /// Gets an enumerable collection of descendants that match the specified predicate.
        /// </summary>
        /// <typeparam name="T">The type of drawings.</typeparam>
        /// <param name="predicate">The predicate.</param>
        /// <returns>
        /// The enumerable collection of drawings.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public IEnumerable<T> GetDescendants<T>(Predicate<T> predicate)
            where T : Drawing
        {
            // The predicate is typed on T, so the caller filters by drawing type and by condition
            // in a single pass.
            return default(IEnumerable<T>);
        }

        /// <summary>
        /// Returns the immediate drawing collection for the specified parent if
        /// the parent supports a collection; otherwise returns
        /// <b>null</b>.
        /// </summary>
        /// <param name="parent">The parent.</param>
        /// <returns>
        /// The drawing collection or <b>null</b>.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static DrawingCollection GetDrawings(Drawing parent)
        {
            // The result is null when the parent has no child collection. Callers must check for
            // null before walking further down.
            return default(DrawingCollection);
        }

        /// <summary>
        /// Verifies the item at the specified index.
        /// </summary>
        /// <param name="index">The index.</param>
        /// <param name="item">The item.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void VerifyItem(int index, Drawing item)
        {
        }

        /// <summary>
        /// Attaches the item at the specified index.
        /// </summary>
        /// <param name="index">The index.</param>
        /// <param name="item">The item.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void AttachItem(int index, Drawing item)
        {
        }

        /// <summary>
        /// Detaches the item at the specified index.
        /// </summary>
        /// <param name="index">The index.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void DetachItem(int index)
        {
        }

        /// <summary>
        /// Adds the specified text and returns the updated text transformation matrix.
        /// </summary>
        /// <param name="text">The text.</param>
        /// <param name="textTransform">The text transformation.</param>
        /// <param name="state">The drawing state.</param>
        /// <param name="adjustments">The adjustments.</param>
        /// <returns>
        /// The new text transformation.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Matrix AddText(string text, Matrix textTransform, DrawingState state, IList<KeyValuePair<int, double>> adjustments)
        {
            // The returned matrix is the text transformation after the text has been placed.
            // Callers must carry it forward so the next text starts where this text ended.
            return default(Matrix);
        }
    }
}
