/*
 * Declares a visitor with one Visit overload per document element type, so a walker can dispatch
 * on an element's static type without casting. The file also declares a merge-state enum in the
 * WordML namespace.
 */
using RalsaLin.Document.Packaging;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Utilities;
using RalsaLin.Document.WordML;
using WordML = RalsaLin.Document.WordML;

namespace RalsaLin.Document.Visitors
{
    /// <summary>
    /// A class implementing this interface must supply every overload, so adding an element type
    /// here forces each implementer to handle it.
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
        /// PreservedDrawingElement and PreservedInline are distinct types and each gets its own
        /// overload, even though both parameters share a name.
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
        void Visit(CommentStart commentStart);
        void Visit(CommentEnd commentEnd);
        void Visit(Comment comment);
        void Visit(Tracking.MoveRangeSeparator moveRangeSeparator);
        void Visit(AlignmentTab alignmentTab);
    }
}

namespace RalsaLin.Document.WordML
{
    /// <summary>
    /// The values are explicit and not flags, and None is zero, so an unset Merge reads as None.
    /// </summary>
    internal enum Merge
    {
        None = 0x0,
        Continue = 0x1,
        Restart = 0x2,
    }
}
