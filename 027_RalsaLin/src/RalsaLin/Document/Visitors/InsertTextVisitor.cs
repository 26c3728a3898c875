/*
 * Inserts a string at a content position by walking from the position's element down to a run:
 * containers get or add a child section, paragraph, cell or run at their start or end, while
 * inline markers and objects get or add a neighbouring run. The text is then spliced into that
 * run, and the position just after the inserted text is the result. AtEnd and AtChildren,
 * inherited from InsertVisitor, decide at each step which end to use and whether to go inside or
 * beside.
 */
using RalsaLin.Document.Internal;

namespace RalsaLin.Document.Visitors
{
  internal sealed class InsertTextVisitor : InsertVisitor
  {
    private readonly string insertingText;

    internal InsertTextVisitor(ContentPosition position, string insertingText)
      : base(position)
    {
      this.insertingText = insertingText;
    }

    protected override ContentPosition InsertToDocument(ElementNode document)
    {
      // GetOrAdd takes true here and in the other container steps, where a child is wanted, and
      // false where a neighbour of the element is wanted.
      return InsertToSection(document.GetOrAdd(true, AtEnd, ElementType.Section));
    }

    protected override ContentPosition InsertToSection(ElementNode section)
    {
      return InsertToParagraphParent(section);
    }

    protected override ContentPosition InsertToHeaderFooter(ElementNode headerFooter)
    {
      return InsertToParagraphParent(headerFooter);
    }

    protected override ContentPosition InsertToTableOfEntries(ElementNode tableOfEntries)
    {
      return InsertToParagraph(tableOfEntries.GetOrAdd(AtChildren, AtEnd, ElementType.Paragraph));
    }

    protected override ContentPosition InsertToTable(ElementNode table)
    {
      // A table takes no text directly, so a paragraph beside it is used; AtEnd is flipped so the
      // text goes at the paragraph's edge facing the table, for example its start when the
      // paragraph comes after the table.
      var paragraph = table.GetOrAdd(false, AtEnd, ElementType.Paragraph);
      AtEnd = !AtEnd;
      return InsertToParagraph(paragraph);
    }

    protected override ContentPosition InsertToTableRow(ElementNode tableRow)
    {
      return InsertToTableCell(tableRow.GetOrAdd(true, AtEnd, ElementType.TableCell));
    }

    protected override ContentPosition InsertToTableCell(ElementNode tableCell)
    {
      return InsertToParagraphParent(tableCell);
    }

    protected override ContentPosition InsertToParagraph(ElementNode paragraph)
    {
      return InsertToRunParent(paragraph);
    }

    protected override ContentPosition InsertToRun(ElementNode run)
    {
      // A direct hit on a run keeps the exact character offset from the starting position.
      return InsertToRun((Run)run, CharOffset, insertingText);
    }

    protected override ContentPosition InsertToSpecialCharacter(ElementNode specialCharacter)
    {
      return InsertToRunSibling(specialCharacter);
    }

    protected override ContentPosition InsertToField(ElementNode field)
    {
      return InsertToRunParentOrSibling(field);
    }

    protected override ContentPosition InsertToHyperlink(ElementNode hyperlink)
    {
      return InsertToRunParentOrSibling(hyperlink);
    }

    protected override ContentPosition InsertToBookmarkStart(ElementNode bookmarkStart)
    {
      return InsertToRunSibling(bookmarkStart);
    }

    protected override ContentPosition InsertToBookmarkEnd(ElementNode bookmarkEnd)
    {
      return InsertToRunSibling(bookmarkEnd);
    }

    protected override ContentPosition InsertToTextBox(ElementNode textBox)
    {
      // A child position goes into the text box's own paragraphs; otherwise the text goes in a run
      // beside the box.
      return AtChildren ? InsertToParagraphParent(textBox) : InsertToRunSibling(textBox);
    }

    protected override ContentPosition InsertToPicture(ElementNode picture)
    {
      return InsertToRunSibling(picture);
    }

    protected override ContentPosition InsertToPreservedDrawingElement(Drawing.PreservedDrawingElement preservedDrawingElement)
    {
      return InsertToRunSibling(preservedDrawingElement);
    }

    protected override ContentPosition InsertToShape(ElementNode shape)
    {
      return InsertToRunSibling(shape);
    }

    protected override ContentPosition InsertToGroupShape(ElementNode shape)
    {
      // A group holds no text itself, so the text goes through a text box inside it.
      return InsertToTextBox(shape.GetOrAdd(true, AtEnd, ElementType.TextBox));
    }

    protected override ContentPosition InsertToPreservedInline(ElementNode preservedInline)
    {
      return InsertToRunSibling(preservedInline);
    }

    protected override ContentPosition InsertToBlockContentControl(ElementNode blockContentControl)
    {
      return InsertToParagraphParent(blockContentControl);
    }

    protected override ContentPosition InsertToInlineContentControl(ElementNode inlineContentControl)
    {
      return InsertToRunParent(inlineContentControl);
    }

    protected override ContentPosition InsertToChart(ElementNode chart)
    {
      return InsertToRunSibling(chart);
    }

    protected override ContentPosition InsertToCommentStart(ElementNode commentStart)
    {
      return InsertToRunSibling(commentStart);
    }

    protected override ContentPosition InsertToCommentEnd(ElementNode commentEnd)
    {
      return InsertToRunSibling(commentEnd);
    }

    protected override ContentPosition InsertToComment(ElementNode comment)
    {
      return InsertToRunSibling(comment);
    }

    protected override ContentPosition InsertToMoveRangeSeparator(ElementNode moveRangeSeparator)
    {
      return InsertToRunSibling(moveRangeSeparator);
    }

    protected override ContentPosition InsertToAlignmentTab(ElementNode alignmentTab)
    {
      return InsertToRunSibling(alignmentTab);
    }

    private ContentPosition InsertToParagraphParent(ElementNode paragraphParent)
    {
      return InsertToParagraph(paragraphParent.GetOrAdd(true, AtEnd, ElementType.Paragraph));
    }

    private ContentPosition InsertToRunParent(ElementNode runParent)
    {
      return InsertToRun(runParent.GetOrAdd(true, AtEnd, ElementType.Run));
    }

    private ContentPosition InsertToRunSibling(ElementNode runSibling)
    {
      // The neighbouring run takes the text at its edge next to the element: at its start when
      // AtEnd, at its end otherwise.
      return InsertToRun((Run)runSibling.GetOrAdd(false, AtEnd, ElementType.Run), !AtEnd, insertingText);
    }

    private ContentPosition InsertToRunParentOrSibling(ElementNode runParentOrSibling)
    {
      // Fields and hyperlinks hold runs of their own, so a child position edits inside them and
      // any other position edits beside them.
      return AtChildren ? InsertToRunParent(runParentOrSibling) : InsertToRunSibling(runParentOrSibling);
    }

    private static ContentPosition InsertToRun(Run run, bool atEnd, string text)
    {
      // int.MaxValue marks the end of the run and is clamped in the overload below.
      return InsertToRun(run, atEnd ? int.MaxValue : 0, text);
    }

    private static ContentPosition InsertToRun(Run run, int index, string text)
    {
      // Empty or null text changes nothing and returns the requested index unclamped, which may be
      // int.MaxValue.
      if (string.IsNullOrEmpty(text))
      {
        return new ContentPosition(run, index);
      }
      if (index < 0)
      {
        index = 0;
      }
      else if (index > run.Text.Length)
      {
        index = run.Text.Length;
      }
      // For example, run text "abc" with index int.MaxValue and text "de" clamps to 3, becomes
      // "abcde" and returns offset 5.
      run.Text = run.Text.Insert(index, text);
      return new ContentPosition(run, index + text.Length);
    }

    protected override ContentPosition InsertToNote(ElementNode note)
    {
      return InsertToRunSibling(note);
    }
  }
}
