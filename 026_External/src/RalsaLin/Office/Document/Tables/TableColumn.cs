/*
 * Stores the preferred width of a single table column. Setting the same value again returns early
 * without touching the field. Clone creates a new column carrying the same width.
 */
#region Using

#endregion

namespace RalsaLin.Office.Document.Tables
{
    public sealed class TableColumn
    {
        double preferredWidth;
        public double PreferredWidth 
        { 
            get
            {
                return preferredWidth;
            }
            set
            {
                if (preferredWidth == value)
                    return;

                preferredWidth = value;
            }
        }

        public TableColumn()
        {
        }
        public TableColumn(double preferredWidth)
        {
            this.preferredWidth = preferredWidth;
        }
        
        /// <summary>
        /// The copy is a separate object, so later width changes to the clone do not reach the
        /// original column.
        /// </summary>
        internal TableColumn Clone()
        {
            TableColumn column = new TableColumn();
            column.preferredWidth = this.preferredWidth;
            return column;
        }
    }
}
