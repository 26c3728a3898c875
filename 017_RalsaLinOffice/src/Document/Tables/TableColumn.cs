using System;

namespace RalsaLin.Office.Document.Tables
{
    /// <summary>
    /// Represents a single table column.
    /// </summary>
    public sealed class TableColumn
    {
        #region Fields

        private double preferredWidth;

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="TableColumn"/> class.
        /// </summary>
        public TableColumn()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="TableColumn"/> class.
        /// </summary>
        /// <param name="preferredWidth">The preferred width of the table column.</param>
        public TableColumn(double preferredWidth)
        {
            this.PreferredWidth = preferredWidth;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Gets and sets the preferred width of the table column in points.
        /// </summary>
        /// <exception cref="System.ArgumentOutOfRangeException">The value is less than 0.</exception>
        public double PreferredWidth
        {
            get { return this.preferredWidth; }
            set
            {
                // The check reads the incoming value.
                if (value < 0)
                {
                    throw new ArgumentOutOfRangeException("value", value, Messages.ValueNeedsToBeGreaterOrEqual(0));
                }

                this.preferredWidth = value;
            }
        }

        #endregion

        #region Methods

        internal TableColumn Clone()
        {
            return new TableColumn(this.PreferredWidth);
        }

        internal void Merge(TableColumn other)
        {
            if (other == null)
            {
                return;
            }

            // Zero counts as unset, so only an unset width takes the other column's value; a set
            // width is kept.
            if (this.PreferredWidth == 0)
            {
                this.PreferredWidth = other.PreferredWidth;
            }
        }

        #endregion
    }
}
