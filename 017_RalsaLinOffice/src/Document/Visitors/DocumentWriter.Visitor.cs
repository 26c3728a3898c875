/*
 * Declares the visitor over document elements: one Visit overload for each element kind, from the
 * whole document and its sections down to runs, breaks, comments, content controls and drawings.
 */
namespace RalsaLin.Office.Document.Visitors
{
    /// <summary>
    /// No member has a body, so every implementing class must supply each overload. Which overload
    /// runs is fixed at compile time by the argument's declared type.
    /// </summary>
    internal interface IElementVisitor
    {
        void Visit(DocumentModel document);
        void Visit(Section section);
        void Visit(HeaderFooter headerFooter);
        void Visit(Paragraph paragraph);

        void Visit(Tables.Table table);

        void Visit(Tables.TableRow tableRow);

        void Visit(Tables.TableCell tableCell);
        void Visit(BookmarkStart bookmarkStart);

        void Visit(BookmarkEnd bookmarkEnd);

        void Visit(Field field);

        void Visit(Hyperlink hyperlink);
        /// <summary>
        /// Two parameters are named preservedInline, here and at PreservedInline below. Their
        /// different types keep the two overloads apart.
        /// </summary>
        void Visit(Drawing.PreservedDrawingElement preservedInline);

        void Visit(Drawing.Group group);

        void Visit(Drawing.Shape shape);

        void Visit(TextBox textBox);

        void Visit(Picture picture);

        void Visit(Run run);

        void Visit(SpecialCharacter breakElement);

        void Visit(PreservedInline preservedInline);

        void Visit(TableOfEntries toc);

        void Visit(Note note);

        void Visit(CustomMarkups.BlockContentControl blockContentControl);
        void Visit(CustomMarkups.InlineContentControl inlineContentControl);
        void Visit(Chart chart);
        void Visit(Document.CommentStart commentStart);
        void Visit(Document.CommentEnd commentEnd);
        void Visit(Comment comment);

        void Visit(Tracking.MoveRangeSeparator moveRangeSeparator);
        void Visit(AlignmentTab alignmentTab);
    }
}
