namespace RalsaLin.Document.Tables
{
    /// <summary>
    /// Defines a collection of <see cref="TableCell"/> objects.
    /// </summary>
    /// <remarks>
    /// A <see cref="TableCellCollection"/> is a specialized <see cref="ElementCollection"/> which ensures that
    /// only <see cref="Tables.TableCell"/> objects can be added to the collection.
    /// </remarks>
    public sealed class TableCellCollection : ElementCollection<TableCell>
    {
        internal TableCellCollection(TableRow parent) : base(parent)
        { }

        /// <summary>
        /// Any add, remove or reorder shifts column positions, so the table is marked for lazy
        /// recalculation; the cast assumes the parent is always a TableRow.
        /// </summary>
        protected override void OnChange()
        {
            Table table = ((TableRow)Parent).Parent;

            // A row not yet in a table has nothing to recalculate.
            if (table != null)
                table.NeedsRecalculating = true;
        }
    }
}
