/*
 * Holds six independent switches, all false by default, that choose which table, field and
 * text-box values get updated.
 */
namespace RalsaLin.Document
{
    public sealed class PaginatorOptions
    {
        public bool UpdateTableColumnWidths { get; set; }

        public bool UpdateTableCellWidths { get; set; }

        public bool UpdateTableWidth { get; set; }

        public bool UpdateFields { get; set; }

        public bool TrimExcessTableCellSpans { get; set; }

        public bool UpdateTextBoxHeights { get; set; }
    }
}
