/*
 * Bundles settable properties with no logic of their own, so each collection and builder stays
 * null, and each number or flag zero or false, until a caller assigns it.
 */
namespace RalsaLin.Document.Html
{
    using System.Text;
    using RalsaLin.Document;
    using RalsaLin.Document.Tables;
    using System.Collections.Generic;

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
