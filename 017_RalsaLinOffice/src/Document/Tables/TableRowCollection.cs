/*
 * Holds a table's rows and flags the parent table whenever the rows change, so indices are
 * recomputed on the next read.
 */
using RalsaLin.Office.Document.StyleImplementation;

namespace RalsaLin.Office.Document.Tables
{
    public sealed class TableRowCollection : ElementCollection<TableRow>
    {
        #region constructor

        internal TableRowCollection(Table parent) : base(parent)
        {
        }

        #endregion

        #region protected methods

        protected override void OnChange()
        {
            var table = (Table)base.Parent;
            if (table != null)
            {
                // Only sets a flag; TableRow.Index performs the recalculation later. A collection
                // with no parent table skips this.
                table.NeedsRecalculating = true;
            }
        }

        #endregion
    }
}
