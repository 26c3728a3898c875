/*
 * Holds shared, mutable state as plain settable properties, covering where blocks and inlines are
 * placed, the current table, bookmarks, list numbering, table header and footer counts, gathered
 * text and a trimming flag.
 */
namespace RalsaLin.Office.Document.Html
{
    using System.Collections.Generic;
    using System.Text;

    using RalsaLin.Office.Document.Tables;

    /// <summary>
    /// No property has an initialiser, so each starts as null, zero or false until a caller assigns
    /// it.
    /// </summary>
    internal sealed class HtmlReaderContext
    {
        public IList<Block> Blocks { get; set; }

        public InlineCollection Inlines { get; set; }

        public Table Table { get; set; }

        public List<string> Bookmarks { get; set; }

        public ListFormat ListFormat { get; set; }

        public int ListStartAt { get; set; }

        public int TableHeaderCount { get; set; }

        public int TableFooterCount { get; set; }

        public StringBuilder InlineText { get; set; }

        public bool Trimmable { get; set; }
    }
}
