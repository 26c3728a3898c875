using RalsaLin.Office.OpenXml.Xml;

namespace RalsaLin.Office.Document.WordML
{
    /// <summary>
    /// Describes how reading WordML blocks should proceed by determining which element to read from
    /// and which element to read to.
    /// </summary>
    internal sealed class WordMLBlockReaderStrategy : WordMLBlockReaderStrategyBase
    {
        private readonly BlockCollection items;

        /// <summary>
        /// Initializes a new instance of the <see cref="WordMLBlockReaderStrategy"/> class.
        /// </summary>
        /// <param name="readContext">The context.</param>
        /// <param name="items">The items to be read.</param>
        public WordMLBlockReaderStrategy(WordMLReadContext readContext, BlockCollection items) : base(readContext, int.MaxValue)
        {
            this.items = items;
        }

        /// <summary>
        /// Reads from start to end element. Does not advance the stream.
        /// </summary>
        /// <param name="rootElement">The root element.</param>
        public override void Read(XElement rootElement)
        {
            // Begin and End bracket the base read, so the blocks being read go into items. If
            // base.Read throws, End is skipped and the context stays pointed at items.
            BlockContext.BeginBlockContent(items);
            base.Read(rootElement);
            BlockContext.EndBlockContent();
        }
    }
}
