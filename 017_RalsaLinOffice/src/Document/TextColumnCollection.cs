using System;
using System.Collections.ObjectModel;
using RalsaLin.Office.Document.Visitors;
using RalsaLin.Office.Document.StyleImplementation;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Describes text columns.
    /// </summary>
    public sealed class TextColumnCollection : ReadOnlyCollection<TextColumn>
    {
        /// <summary>
        /// A new collection starts evenly spaced, so its columns report -1 for width until this is
        /// switched off.
        /// </summary>
        private bool evenlySpaced = true;
        private double spaceAfter = 35.4;

        /// <summary>
        /// Creates instance of the TextColumnCollection.
        /// </summary>
        /// <param name="columnsCount">Columns count. This value can not be changed after creation.</param>
        public TextColumnCollection(int columnsCount)
            : base(new TextColumn[columnsCount])
        {
            // This check runs only after the base constructor has already built an array of
            // columnsCount; a negative count throws there before reaching this line.
            if (columnsCount < 1)
                throw new ArgumentException("TextColumnCollection needs to have at least one column.");

            this.InitializeList(null);
        }

        private TextColumnCollection(TextColumnCollection source)
            : this(source.Count)
        {
            // The fields are written directly because the SpaceAfter setter would throw when the
            // source is not evenly spaced.
            this.evenlySpaced = source.evenlySpaced;
            this.spaceAfter = source.spaceAfter;
            this.LineBetween = source.LineBetween;

            this.InitializeList(source);
        }

        private void InitializeList(TextColumnCollection source)
        {
            // Each slot gets a new column owned by this collection; the source columns are copied
            // and never shared.
            for (var i = 0; i < this.Count; i++)
                this.Items[i] = new TextColumn(this, source == null ? new TextColumn(this) : source[i]);
        }

        /// <summary>
        /// Gets or sets a value indicating whether each of the columns are of equal width. When this is set to <b>true</b>, then:
        /// property <see cref="TextColumn.Width"/> returns -1 for all columns, property <see cref="TextColumn.SpaceAfter"/> returns value of the property
        /// <see cref="SpaceAfter"/>, and it's not allowed to set <see cref="TextColumn.Width"/> and <see cref="TextColumn.SpaceAfter"/>.
        /// When this is set to <b>false</b>, then all properties of the <see cref="TextColumn"/> return actual value.
        /// </summary>
        public bool EvenlySpaced
        {
            get { return this.evenlySpaced; }
            set { this.evenlySpaced = value; }
        }

        /// <summary>
        /// Gets space after the column, for <b>all</b> columns (except the last one, if exists). This property is returning actual value only when <see cref="EvenlySpaced"/> is set to <b>true</b>;
        /// otherwise -1 is returned and no setter is allowed (throws <see cref="InvalidOperationException"/>).
        /// </summary>
        public double SpaceAfter
        {
            get
            {
                // When spacing is uneven, -1 is returned even though a value is still stored.
                if (!this.evenlySpaced)
                    return -1;

                return this.spaceAfter;
            }
            set
            {
                if (!this.EvenlySpaced)
                    throw new InvalidOperationException("Cannot set property because TextColumnCollection has property EvenlySpaced set to false (set first that property to true).");

                this.spaceAfter = value;
            }
        }

        internal TextColumnCollection Clone()
        {
            return new TextColumnCollection(this);
        }

        /// <summary>
        /// Gets or sets a value indicating whether a line is drawn between the columns.
        /// </summary>
        public bool LineBetween { get; set; }
    }
}
