/*
 * Holds a table's rows and, on every change, flags the owning table so row and column indices are
 * recomputed on next read.
 */
namespace RalsaLin.Document.Tables
{
    public sealed class TableRowCollection : ElementCollection<TableRow>
    {
        internal TableRowCollection(Table parent) :
            base(parent)
        {
        }

        protected override void OnChange()
        {
            Table parent = (Table)this.Parent;
            if (parent != null)
            {
                parent.NeedsRecalculating = true;
            }
        }
    }
}
