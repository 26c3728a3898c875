/*
 * Implements IElementVisitor across document, section, paragraph, table, inline and style
 * elements, with fields for a font-name map, a color map and two list-style lists. As shown, the
 * constructor creates none of these collections. Every Visit overload and private helper returns
 * without reading its argument, and all four properties return null. A document walked with this
 * visitor therefore leaves nothing to read back.
 */
namespace RalsaLin.Office.Document.Rtf
{
    using RalsaLin.Office.Document.StyleImplementation;
    using RalsaLin.Office.Document.Visitors;
    using System.Collections.Generic;
    using System.Drawing;
    using Drawing = RalsaLin.Office.Document.Drawing;
    using Tables = RalsaLin.Office.Document.Tables;

    internal sealed class RtfTableLoaderVisitor : IElementVisitor
    {
        #region Fields

        /// <summary>
        /// Font names map to int values and colors map to int values. The constructor assigns none
        /// of these four fields, so each stays null.
        /// </summary>
        private readonly Dictionary<string, int> fontTable;
        private readonly Dictionary<Color, int> colorTable;
        private readonly List<ListStyle> listStyles;
        private readonly List<ListStyleInstance> listStyleInstances;

        #endregion

        #region Constructs

        public RtfTableLoaderVisitor()
        {
        }

        #endregion

        #region Properties

        /// <summary>
        /// Returns null regardless of the fontTable field, and the three properties below do the
        /// same for their fields.
        /// </summary>
        public Dictionary<string, int> FontTable { get { return null; } }

        public Dictionary<Color, int> ColorTable { get { return null; } }

        public List<ListStyle> ListStyles { get { return null; } }

        public List<ListStyleInstance> ListStyleInstances { get { return null; } }

        #endregion

        #region IElementVisitor Members

        /// <summary>
        /// Returns without descending into sections, so visiting the document triggers no other
        /// Visit overload.
        /// </summary>
        public void Visit(DocumentModel document)
        {
        }

        public void Visit(Section section)
        {
        }

        public void Visit(HeaderFooter headerFooter)
        {
        }

        public void Visit(Paragraph paragraph)
        {
        }

        public void Visit(Tables.Table table)
        {
        }

        public void Visit(Tables.TableRow tableRow)
        {
        }

        public void Visit(Tables.TableCell tableCell)
        {
        }

        public void Visit(BookmarkStart bookmarkStart)
        {
        }

        public void Visit(BookmarkEnd bookmarkEnd)
        {
        }

        public void Visit(Field field)
        {
        }

        public void Visit(Hyperlink hyperlink)
        {
        }

        public void Visit(TextBox textBox)
        {
        }

        public void Visit(Picture picture)
        {
        }

        public void Visit(Drawing.Shape shape)
        {
        }

        public void Visit(Run run)
        {
        }

        public void Visit(SpecialCharacter breakElement)
        {
        }

        public void Visit(PreservedInline preservedInline)
        {
        }

        public void Visit(TableOfEntries toc)
        {
        }

        #endregion

        #region Methods

        /// <summary>
        /// The private helpers from here on take borders, formats, styles, font names and colors,
        /// and each returns without reading its argument or adding to any table.
        /// </summary>
        private void VisitMultipleBorders(MultipleBorders borders)
        {
        }

        private void VisitParagraphFormat(ParagraphFormat paragraphFormat)
        {
        }

        private void VisitCharacterFormat(CharacterFormat characterFormat)
        {
        }

        private void VisitListFormat(ListFormat listFormat)
        {
        }

        private void VisitStyle(Style style)
        {
        }

        private void VisitParagraphStyle(ParagraphStyle style)
        {
        }

        private void VisitCharacterStyle(CharacterStyle style)
        {
        }

        private void VisitListStyle(ListStyle style)
        {
        }

        private void AddFontDefinition(string fontName)
        {
        }

        private void AddColorDefinition(Color color)
        {
        }

        #endregion
    }
}
