using RalsaLin.Office.Document.Utilities;

namespace RalsaLin.Office.Document.Tables
{
    /// <summary>
    /// Represents a collection of table cells.
    /// </summary>
    public sealed class TableCellCollection : ElementCollection<TableCell>
    {
        #region Constructors

        internal TableCellCollection(TableRow parent)
            : base(parent)
        {
        }

        #endregion

        #region Overrides

        /// <summary>
        /// Called when the collection of abstractions has changed.
        /// </summary>
        protected override void OnChange()
        {
            // The parent is always a TableRow; a row not yet placed in a table has no table to
            // mark, so nothing is flagged.
            var table = ((TableRow)Parent).Parent;

            if (table != null)
            {
                // Any add, remove or replace of cells changes the grid, so the table must
                // recompute its layout before next use.
                table.NeedsRecalculating = true;
            }
        }

        #endregion
    }
}
