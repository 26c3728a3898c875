using System;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Document.Visitors;
using RalsaLin.Office.Document.StyleImplementation;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Text column for multi-column layouts.
    /// </summary>
    public sealed class TextColumn
    {
        private TextColumnCollection parent;
        private double width;
        /// <summary>
        /// Columns default to this gap, the same value the collection uses.
        /// </summary>
        private double spaceAfter = 35.4;

        internal TextColumn(TextColumnCollection parent)
            : this(parent, null) { }

        /// <summary>
        /// With a source, the width and gap are copied; without one, width starts at 0 and the gap
        /// at its default.
        /// </summary>
        internal TextColumn(TextColumnCollection parent, TextColumn source)
        {
            if (parent == null)
                throw new ArgumentNullException("parent");

            this.parent = parent;

            if (source != null)
            {
                this.width = source.width;
                this.spaceAfter = source.spaceAfter;
            }
        }

        /// <summary>
        /// Gets or sets column width. When parent's <see cref="TextColumnCollection.EvenlySpaced"/> is set to <b>true</b>, -1 is returned and the value can't be set.
        /// </summary>
        public double Width
        {
            get
            {
                this.ThrowIfDisposed();

                // With even spacing the stored width is hidden and -1 is reported in its place.
                if (!this.parent.EvenlySpaced)
                    return this.width;

                return -1;
            }
            set
            {
                this.ThrowIfDisposed();

                if (this.parent.EvenlySpaced)
                    throw new InvalidOperationException("Cannot set property because parent TextColumnCollection has property EvenlySpaced set to true (set first that property to false).");

                // Width must be positive; zero is rejected.
                if (value <= 0)
                    throw new ArgumentOutOfRangeException(Messages.ValueNeedsToBeGreater(0));

                this.width = value;
            }
        }

        /// <summary>
        /// Gets or sets space after this column. When parent's <see cref="TextColumnCollection.EvenlySpaced"/> is set to <b>true</b>, it's taken from parent's collection <see cref="TextColumnCollection.SpaceAfter"/> property and the value can't be set.
        /// </summary>
        public double SpaceAfter
        {
            get
            {
                this.ThrowIfDisposed();

                if (!this.parent.EvenlySpaced)
                    return this.spaceAfter;

                // With even spacing the collection's shared gap is reported and the column's own
                // value is ignored.
                return this.parent.SpaceAfter;
            }
            set
            {
                this.ThrowIfDisposed();

                if (this.parent.EvenlySpaced)
                    throw new InvalidOperationException("Cannot set property because parent TextColumnCollection has property EvenlySpaced set to true (set first that property to false).");

                // A gap of zero is allowed; only negative values are rejected.
                if (value < 0)
                    throw new ArgumentOutOfRangeException(Messages.ValueNeedsToBeGreaterOrEqual(0));

                this.spaceAfter = value;
            }
        }

        private void ThrowIfDisposed()
        {
            // A column with no parent has been removed from its collection, and every property
            // then throws.
            if (this.parent == null)
                throw new ArgumentException("Cannot get/set property on disposed TextColumn (TextColumn was removed from the parent TextCollection).");
        }

        /// <summary>
        /// Detaches this object from its parent <see cref="TextColumnCollection"/>. After this operation, its properties can no longer be used.
        /// </summary>
        internal void Dispose()
        {
            this.parent = null;
        }
    }
}
