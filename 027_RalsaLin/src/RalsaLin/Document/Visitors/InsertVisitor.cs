/*
 * Base for visitors that insert content at a ContentPosition. The static entry points build a
 * concrete visitor and have the position's parent element accept it; the matching Visit overload
 * stores the position returned by the type-specific InsertTo hook, which the entry point then
 * hands back. Subclasses supply the hooks, and the base holds the offset and child flag they
 * consult and rewrite while descending.
 */
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Document.CustomMarkups;
using RalsaLin.Document.Internal;
using RalsaLin.Document.Tables;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Drawing;

namespace RalsaLin.Document.Visitors
{
  internal abstract class InsertVisitor : IElementVisitor
  {
    /// <summary>
    /// Set by whichever Visit overload runs; null until a first insertion completes, which Reset
    /// relies on.
    /// </summary>
    private ContentPosition resultPosition;

    /// <summary>
    /// Character offset within the target run; once AtEnd is assigned only 0 or int.MaxValue is
    /// stored.
    /// </summary>
    protected int CharOffset { get; private set; }

    /// <summary>
    /// Copied from the position's IsChildPosition and rewritable by subclasses as they descend.
    /// </summary>
    protected bool AtChildren { get; set; }

    protected InsertVisitor(ContentPosition position)
    {
      CharOffset = position.CharOffset;
      AtChildren = position.IsChildPosition;
    }

    /// <summary>
    /// Any nonzero offset counts as the end, so offset 3 reads as true. Assigning stores 0 or
    /// int.MaxValue, and the exact offset is lost from then on.
    /// </summary>
    protected bool AtEnd
    {
      get
      {
        return CharOffset != 0;
      }

      set
      {
        CharOffset = value ? int.MaxValue : 0;
      }
    }

    public static ContentPosition InsertElement(ContentPosition position, Element element)
    {
      var result = Insert(position.Parent, new InsertElementVisitor(position, element));
      // ImportMap is cleared after the single insertion.
      position.Parent.Document.ImportMap = null;
      return result;
    }

    public static ContentPosition InsertText(ContentPosition position, string text)
    {
      // Text insertion builds a fresh InsertTextVisitor and touches neither ImportMap nor Tag.
      return Insert(position.Parent, new InsertTextVisitor(position, text));
    }

    /// <summary>
    /// Each element is inserted at the position returned for the previous one, so the elements end
    /// up in their given order; with no elements the starting position comes back unchanged.
    /// </summary>
    public static ContentPosition InsertElements(ContentPosition position, IEnumerable<Element> elements)
    {
      InsertElementVisitor insertElementVisitor = null;
      foreach (var element in elements)
      {
        var toVisit = position.Parent;
        // One InsertElementVisitor is created for the first element and reused; Reset on it is
        // given the next element and position before each visit.
        var ieVisitor = insertElementVisitor ?? (insertElementVisitor = new InsertElementVisitor(position, element));
        position = Insert(toVisit, ieVisitor.Reset(element, position));
      }
      // ImportMap is cleared once after the whole batch rather than per element.
      position.Parent.Document.ImportMap = null;

      // If the target document has no Tag, it takes the Tag of the first element that belongs to a
      // document; this enumerates the elements a second time.
      if (position.Parent.Document.Tag == null)
      {
        position.Parent.Document.Tag = elements.FirstOrDefault(e => e.Document != null)?.Document.Tag;
      }
      return position;
    }

    private static ContentPosition Insert(Element positionParent, InsertVisitor insertVisitor)
    {
      // Accept dispatches to the Visit overload for the element's runtime type, which fills
      // resultPosition.
      positionParent.Accept(insertVisitor);
      return insertVisitor.resultPosition;
    }

    /// <summary>
    /// Only a visitor that has already produced a result re-reads the offset and child flag and
    /// clears the old result, so on first use the constructor's values stand.
    /// </summary>
    protected void Reset(ContentPosition position)
    {
      if (resultPosition != null)
      {
        CharOffset = position.CharOffset;
        AtChildren = position.IsChildPosition;
        resultPosition = null;
      }
    }

    /// <summary>
    /// Each Visit overload forwards to the matching hook and records its position as the result.
    /// </summary>
    public void Visit(DocumentModel document)
    {
      resultPosition = InsertToDocument(document);
    }

    public void Visit(Section section)
    {
      resultPosition = InsertToSection(section);
    }

    public void Visit(HeaderFooter headerFooter)
    {
      resultPosition = InsertToHeaderFooter(headerFooter);
    }

    public void Visit(TableOfEntries tableOfEntries)
    {
      resultPosition = InsertToTableOfEntries(tableOfEntries);
    }

    public void Visit(Tables.Table table)
    {
      resultPosition = InsertToTable(table);
    }

    public void Visit(TableRow tableRow)
    {
      resultPosition = InsertToTableRow(tableRow);
    }

    public void Visit(Tables.TableCell tableCell)
    {
      resultPosition = InsertToTableCell(tableCell);
    }

    public void Visit(Paragraph paragraph)
    {
      resultPosition = InsertToParagraph(paragraph);
    }

    public void Visit(Run run)
    {
      resultPosition = InsertToRun(run);
    }

    public void Visit(SpecialCharacter specialCharacter)
    {
      resultPosition = InsertToSpecialCharacter(specialCharacter);
    }

    public void Visit(Field field)
    {
      resultPosition = InsertToField(field);
    }

    public void Visit(Hyperlink hyperlink)
    {
      resultPosition = InsertToHyperlink(hyperlink);
    }

    public void Visit(BookmarkStart bookmarkStart)
    {
      resultPosition = InsertToBookmarkStart(bookmarkStart);
    }

    public void Visit(BookmarkEnd bookmarkEnd)
    {
      resultPosition = InsertToBookmarkEnd(bookmarkEnd);
    }

    public void Visit(PreservedDrawingElement preservedDrawingElement)
    {
      resultPosition = InsertToPreservedDrawingElement(preservedDrawingElement);
    }

    public void Visit(Shape shape)
    {
      resultPosition = InsertToShape(shape);
    }

    public void Visit(Group shape)
    {
      resultPosition = InsertToGroupShape(shape);
    }

    public void Visit(TextBox textBox)
    {
      resultPosition = InsertToTextBox(textBox);
    }

    public void Visit(Picture picture)
    {
      resultPosition = InsertToPicture(picture);
    }

    public void Visit(PreservedInline preservedInline)
    {
      resultPosition = InsertToPreservedInline(preservedInline);
    }

    public void Visit(Note note)
    {
      resultPosition = InsertToNote(note);
    }

    public void Visit(BlockContentControl blockContentControl)
    {
      resultPosition = InsertToBlockContentControl(blockContentControl);
    }

    public void Visit(InlineContentControl inlineContentControl)
    {
      resultPosition = InsertToInlineContentControl(inlineContentControl);
    }

    public void Visit(Chart chart)
    {
      resultPosition = InsertToChart(chart);
    }

    public void Visit(CommentStart commentStart)
    {
      resultPosition = InsertToCommentStart(commentStart);
    }

    public void Visit(CommentEnd commentEnd)
    {
      resultPosition = InsertToCommentEnd(commentEnd);
    }

    public void Visit(Comment comment)
    {
      resultPosition = InsertToComment(comment);
    }

    public void Visit(MoveRangeSeparator moveRangeSeparator)
    {
      resultPosition = InsertToMoveRangeSeparator(moveRangeSeparator);
    }

    public void Visit(AlignmentTab alignmentTab)
    {
      resultPosition = InsertToAlignmentTab(alignmentTab);
    }

    /// <summary>
    /// Hooks receive the node as ElementNode, which is what subclasses call GetOrAdd on; only the
    /// preserved drawing element hook keeps its own type.
    /// </summary>
    protected abstract ContentPosition InsertToDocument(ElementNode document);

    protected abstract ContentPosition InsertToSection(ElementNode section);

    protected abstract ContentPosition InsertToHeaderFooter(ElementNode headerFooter);

    protected abstract ContentPosition InsertToTableOfEntries(ElementNode tableOfEntries);

    protected abstract ContentPosition InsertToTable(ElementNode table);

    protected abstract ContentPosition InsertToTableRow(ElementNode tableRow);

    protected abstract ContentPosition InsertToTableCell(ElementNode tableCell);

    protected abstract ContentPosition InsertToParagraph(ElementNode paragraph);

    protected abstract ContentPosition InsertToRun(ElementNode run);

    protected abstract ContentPosition InsertToSpecialCharacter(ElementNode specialCharacter);

    protected abstract ContentPosition InsertToField(ElementNode field);

    protected abstract ContentPosition InsertToHyperlink(ElementNode hyperlink);

    protected abstract ContentPosition InsertToBookmarkStart(ElementNode bookmarkStart);

    protected abstract ContentPosition InsertToBookmarkEnd(ElementNode bookmarkEnd);

    protected abstract ContentPosition InsertToPreservedInline(ElementNode preservedInline);

    protected abstract ContentPosition InsertToTextBox(ElementNode textBox);

    protected abstract ContentPosition InsertToPicture(ElementNode picture);

    protected abstract ContentPosition InsertToShape(ElementNode shape);

    protected abstract ContentPosition InsertToPreservedDrawingElement(PreservedDrawingElement preservedDrawingElement);

    protected abstract ContentPosition InsertToGroupShape(ElementNode groupShape);

    protected abstract ContentPosition InsertToNote(ElementNode note);

    protected abstract ContentPosition InsertToBlockContentControl(ElementNode blockContentControl);

    protected abstract ContentPosition InsertToInlineContentControl(ElementNode inlineContentControl);

    protected abstract ContentPosition InsertToChart(ElementNode chart);

    protected abstract ContentPosition InsertToCommentStart(ElementNode commentStart);

    protected abstract ContentPosition InsertToCommentEnd(ElementNode commentEnd);

    protected abstract ContentPosition InsertToComment(ElementNode comment);

    protected abstract ContentPosition InsertToMoveRangeSeparator(ElementNode moveRangeSeparator);

    protected abstract ContentPosition InsertToAlignmentTab(ElementNode alignmentTab);
  }
}
