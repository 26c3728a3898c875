using System;
using System.Collections.ObjectModel;

namespace RalsaLin.Document
{
    /// <summary>
    /// Read-only to callers: the column count is fixed at construction and only column properties
    /// can change.
    /// </summary>
    public sealed class TextColumnCollection : ReadOnlyCollection<TextColumn>
    {
        private bool evenlySpaced = true;
        private double spaceAfter = 35.4; // 708 twips = 1.25cm which is word's default

        /// <summary>
        /// Initializes a new instance of the TextColumnCollection class.
        /// </summary>
        /// <param name="columnsCount">Columns count must be at least one.</param>
        public TextColumnCollection(int columnsCount)
            :base(new TextColumn[columnsCount])
        {
            // Checked after the base constructor, so a negative count fails while allocating the
            // array before this check is reached.
            if (columnsCount < 1)
                throw new ArgumentException("TextColumnCollection needs to have at least one column.");

            this.InitializeList(null);
        }

        /// <summary>
        /// Settings are copied before the columns are created from the source's columns at the same
        /// indexes; both collections have the same count.
        /// </summary>
        private TextColumnCollection(TextColumnCollection source)
            :this(source.Count)
        {
            this.evenlySpaced = source.evenlySpaced;
            this.spaceAfter = source.spaceAfter;
            this.LineBetween = source.LineBetween;
            this.InitializeList(source);
        }

        private void InitializeList(TextColumnCollection source)
        {
            for (int i = 0; i < this.Count; i++)
                this.Items[i] = new TextColumn(this, source == null ? null : source[i]);
        }


        /// <summary>
        /// Lines should be drawn between text columns.
        /// </summary>
        public bool LineBetween { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether text columns are evenly spaced with same width.
        /// </summary>
        /// <remarks>If is true, then all text columns have the same width, otherwise they can have different width specified in <see cref="TextColumn.Width"/> property of each <see cref="TextColumn"/>.</remarks>
        public bool EvenlySpaced
        {
            get { return this.evenlySpaced; }
            set { this.evenlySpaced = value; }
        }

        /// <summary>
        /// Gets or sets space after text column. SpaceAfter number, in points, to be displayed between those columns (this distance is not in the text column, but between that column and the next (if there is any last one is ignored)).
        /// </summary>
        /// <remarks>This property is relevant only in a case that TextColumnCollection.EvenlySpaced is true, otherwise TextColumn.SpaceAfter is used.</remarks>
        public double SpaceAfter
        {
            get
            {
                // Returns -1 when not evenly spaced, since each column's own spacing is used then.
                if (!this.evenlySpaced)
                    return -1;
                return this.spaceAfter;
            }
            set
            {
                if (!this.EvenlySpaced)
                    throw new InvalidOperationException("Cannot set property because TextColumnCollection has property EvenlySpaced set to false (set first that property to true).");

                // Unlike TextColumn.SpaceAfter, no range check is done, so a negative value is
                // stored as given.
                this.spaceAfter = value;
            }
        }

        internal TextColumnCollection Clone()
        {
            return new TextColumnCollection(this);
        }
    }
}
