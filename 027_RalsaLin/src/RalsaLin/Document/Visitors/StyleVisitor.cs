/*
 * Answers whether a style is applied anywhere in its document by walking sections, headers and
 * footers, blocks, tables and inline content, comparing each format's style to the given one by
 * reference. The walk stops early through the usedStyle flag once a match is found.
 */
namespace RalsaLin.Document.Visitors
{
  internal class StyleVisitor : IElementVisitor
  {
    private readonly Style style;
    /// <summary>
    /// Set on the first match and never cleared, so a later UsedByElement call returns true at
    /// once.
    /// </summary>
    private bool usedStyle;

    public StyleVisitor(Style style)
    {
      this.style = style;
    }

    public bool UsedByElement()
    {
      style.Document.Accept(this);
      return usedStyle;
    }

    public void Visit(DocumentModel document)
    {
      VisitCollection(document.Sections);
    }

    public void Visit(Section section)
    {
      VisitCollection(section.HeadersFooters);
      VisitCollection(section.Blocks);
    }

    public void Visit(HeaderFooter headerFooter)
    {
      VisitCollection(headerFooter.Blocks);
    }

    public void Visit(Paragraph paragraph)
    {
      // Reference comparison: a different Style object with the same name or settings does not
      // count.
      if (style.StyleType == StyleType.Paragraph && ReferenceEquals(paragraph.ParagraphFormat.Style, style))
      {
        usedStyle = true;
        return;
      }

      // List styles are matched through the paragraph's list format; character styles are looked
      // for in its inlines only when neither check hits.
      if (style.StyleType == StyleType.List && ReferenceEquals(paragraph.ListFormat.Style, style))
      {
        usedStyle = true;
        return;
      }

      VisitCollection(paragraph.Inlines);
    }

    public void Visit(Tables.Table table)
    {
      if (style.StyleType == StyleType.Table && ReferenceEquals(table.TableFormat.Style, style))
      {
        usedStyle = true;
        return;
      }

      // A table's rows are searched only when the table's own style did not match.
      VisitCollection(table.Rows);
    }

    public void Visit(Tables.TableRow tableRow)
    {
      VisitCollection(tableRow.Cells);
    }

    public void Visit(Tables.TableCell tableCell)
    {
      VisitCollection(tableCell.Blocks);
    }

    /// <summary>
    /// Elements with empty visits contribute nothing, and any content they hold, such as a note's,
    /// is not searched.
    /// </summary>
    public void Visit(BookmarkStart bookmarkStart)
    {
    }

    public void Visit(BookmarkEnd bookmarkEnd)
    {
    }

    public void Visit(Field field)
    {
      if (style.StyleType == StyleType.Character && ReferenceEquals(field.CharacterFormat.Style, style))
      {
        usedStyle = true;
        return;
      }

      // Both the displayed result and the instruction inlines are searched after the field's own
      // character style.
      VisitCollection(field.ResultInlines);
      VisitCollection(field.InstructionInlines);
    }

    public void Visit(Hyperlink hyperlink)
    {
      // Only the display inlines are searched; the hyperlink's own format is not checked.
      VisitCollection(hyperlink.DisplayInlines);
    }

    public void Visit(Drawing.PreservedDrawingElement preservedInline)
    {
    }

    public void Visit(Drawing.Group group)
    {
    }

    public void Visit(Drawing.Shape shape)
    {
    }

    public void Visit(TextBox textBox)
    {
      VisitCollection(textBox.Blocks);
    }

    public void Visit(Picture picture)
    {
    }

    public void Visit(Run run)
    {
      if (style.StyleType == StyleType.Character && ReferenceEquals(run.CharacterFormat.Style, style))
      {
        usedStyle = true;
        return;
      }
    }

    public void Visit(SpecialCharacter breakElement)
    {
      if (style.StyleType == StyleType.Character && ReferenceEquals(breakElement.CharacterFormat.Style, style))
      {
        usedStyle = true;
      }
    }

    public void Visit(PreservedInline preservedInline)
    {
    }

    public void Visit(TableOfEntries toc)
    {
      VisitCollection(toc.Entries);
    }

    public void Visit(Note note)
    {
    }

    public void Visit(CustomMarkups.BlockContentControl blockContentControl)
    {
      VisitCollection(blockContentControl.Blocks);
    }

    public void Visit(CustomMarkups.InlineContentControl inlineContentControl)
    {
      VisitCollection(inlineContentControl.Inlines);
    }

    public void Visit(Chart chart)
    {
    }

    public void Visit(CommentStart commentStart)
    {
    }

    public void Visit(CommentEnd commentEnd)
    {
    }

    public void Visit(Comment comment)
    {
    }

    public void Visit(Tracking.MoveRangeSeparator moveRangeSeparator)
    {
    }

    public void Visit(AlignmentTab alignmentTab)
    {
    }

    private void VisitCollection(ElementCollection elements)
    {
      foreach (var child in elements)
      {
        // Checked before each child, so the walk through every remaining collection ends right
        // after the first match.
        if (usedStyle)
        {
          return;
        }

        child.Accept(this);
      }
    }
  }
}
