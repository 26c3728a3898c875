using System;

namespace RalsaLin.Document
{
    /// <summary>
    /// Represents the first-level text columns which will be in the document (inside of the section).
    /// </summary>
    public sealed class TextColumn
    {
        private TextColumnCollection parent;
        private double width;
        /// <summary>
        /// 35.4 points equals 708 twips, since one point is 20 twips.
        /// </summary>
        private double spaceAfter = 35.4; // 708 twips = 1.25cm which is word's default

        internal TextColumn(TextColumnCollection parent)
            : this(parent, null)
        {
        }

        internal TextColumn(TextColumnCollection parent, TextColumn source)
        {
            if (parent == null)
                throw new ArgumentNullException("parent");

            this.parent = parent;
            // Without a source the width stays 0 and the space keeps the 35.4 point default.
            if (source != null)
            {
                this.width = source.width;
                this.spaceAfter = source.spaceAfter;
            }
        }

        private void ThrowIfDisposed()
        {
            // A null parent marks a column that was disposed; every property access checks this
            // first.
            if (this.parent == null)
                throw new ArgumentException("Cannot get/set property on disposed TextColumn (TextColumn was removed from the parent TextCollection).");
        }

        /// <summary>
        /// Gets or sets width of the text column (width is representing length of the column from distance of its both text borders).
        /// If TextColumnCollection.EvenlySpaced is true, then width is ignored.
        /// </summary>
        public double Width
        {
            get
            {
                this.ThrowIfDisposed();

                // Returns -1 while the collection is evenly spaced, because the stored width is
                // then ignored.
                if (!this.parent.EvenlySpaced)
                    return this.width;
                else
                    return -1;
            }
            set
            {
                this.ThrowIfDisposed();

                if (this.parent.EvenlySpaced)
                    throw new InvalidOperationException("Cannot set property because parent TextColumnCollection has property EvenlySpaced set to true (set first that property to false).");

                // Width must be strictly positive; zero or less throws.
                if (value <= 0)
                    throw new ArgumentOutOfRangeException(Messages.ValueNeedsToBeGreater(0));

                this.width = value;
            }
        }

        /// <summary>
        /// Gets or sets space (in points) after this text column. SpaceAfter number, in points, to be displayed between those columns (this distance is not in the text column, but between that column and the next (if there is any)).
        /// If TextColumnCollection.EvenlySpaced is true, then SpaceAfter is ignored.
        /// </summary>
        public double SpaceAfter
        {
            get
            {
                this.ThrowIfDisposed();

                // When evenly spaced, the collection's shared spacing is reported instead of this
                // column's own.
                if (!this.parent.EvenlySpaced)
                    return this.spaceAfter;
                else
                    return this.parent.SpaceAfter;
            }
            set
            {
                this.ThrowIfDisposed();

                if (this.parent.EvenlySpaced)
                    throw new InvalidOperationException("Cannot set property because parent TextColumnCollection has property EvenlySpaced set to true (set first that property to false).");

                // Zero spacing is allowed; only negative values throw.
                if (value < 0)
                    throw new ArgumentOutOfRangeException(Messages.ValueNeedsToBeGreaterOrEqual(0));

                this.spaceAfter = value;
            }
        }

        /// <summary>
        /// Detaches the column; any later property access throws.
        /// </summary>
        internal void Dispose()
        {
            this.parent = null;
        }
    }
}
