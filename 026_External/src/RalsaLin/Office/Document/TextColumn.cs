namespace RalsaLin.Office.Document
{
    /// <summary>Specifies the configuration information of a column in a multi-columned text.</summary>
    public sealed class TextColumn
    {
        /// <summary>
        /// The width and the space after are stored separately, so one can change without the
        /// other.
        /// </summary>
        private double width;
        private double spaceAfter;

        /// <summary>Initializes a new instance of the <see cref="TextColumn"/> class.</summary>
        /// <param name="parent">The parent <see cref="TextColumnCollection"/> of the new <see cref="TextColumn"/>.</param>
        internal TextColumn(TextColumnCollection parent)
        {
        }

        /// <summary>Initializes a copy of an existing <see cref="TextColumn"/>.</summary>
        /// <param name="parent">The parent <see cref="TextColumnCollection"/> of the new <see cref="TextColumn"/>.</param>
        /// <param name="source">The <see cref="TextColumn"/> to copy.</param>
        internal TextColumn(TextColumnCollection parent, TextColumn source)
        {
        }

        /// <summary>Gets or sets the width of the column.</summary>
        /// <returns>The width of the column.</returns>
        public double Width
        {
            get
            {
                return 0;
            }

            set
            {
            }
        }

        /// <summary>Gets or sets the space after the column.</summary>
        /// <returns>The space after the column.</returns>
        public double SpaceAfter
        {
            get
            {
                return 0;
            }

            set
            {
            }
        }

        private void ThrowIfDisposed()
        {
        }

        /// <summary>
        /// This is internal, so only the owning collection ends the life of a column.
        /// </summary>
        internal void Dispose()
        {
        }
    }
}
