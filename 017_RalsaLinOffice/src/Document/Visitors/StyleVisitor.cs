/*
 * Reports whether any element of a style's document refers to that style. UsedByElement starts at
 * the document and walks sections, headers, footers, blocks and inlines depth first. Each element
 * compares its own format's style with the target only when its kind fits the style's type:
 * paragraph and list styles on paragraphs, table styles on tables, character styles on runs,
 * fields and special characters. Once usedStyle is set no further elements are visited, and
 * several kinds, including pictures, shapes, notes, comments and bookmarks, are neither checked
 * nor entered.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Document.Tables;

namespace RalsaLin.Office.Document.Visitors
{
    internal class StyleVisitor : IElementVisitor
    {
        private readonly Style style;
        private Boolean usedStyle;

        [SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods", MessageId = "0", Justification = "13214802 Code Analysis wrong warning.")]
        public StyleVisitor(Style style)
        {
            this.style = style;
        }

        public Boolean UsedByElement()
        {
            // usedStyle is never cleared, so once a call on an instance has returned true, every
            // later call on it returns true.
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
            // A match on the paragraph itself ends the check without looking at its inlines; a
            // paragraph style is compared with the paragraph format and a list style with the list
            // format.
            if (style.StyleType == StyleType.Paragraph
                && paragraph.ParagraphFormat.Style == style)
            {
                usedStyle = true;
            }
            else
            {
                if (style.StyleType == StyleType.List
                    && paragraph.ListFormat.Style == style)
                {
                    usedStyle = true;
                }
                else
                {
                    // Only a paragraph that does not match descends into its inlines, where
                    // character styles and text boxes can appear.
                    VisitCollection(paragraph.Inlines);
                }
            }
        }
        public void Visit(Table table)
        {
            // Table styles match on the table itself; otherwise rows, cells and their blocks are
            // searched.
            if (style.StyleType == StyleType.Table
                && table.TableFormat.Style == style)
            {
                usedStyle = true;
            }
            else
            {
                VisitCollection(table.Rows);
            }
        }
        public void Visit(TableRow tableRow)
        {
            VisitCollection(tableRow.Cells);
        }
        public void Visit(TableCell tableCell)
        {
            VisitCollection(tableCell.Blocks);
        }
        public void Visit(BookmarkStart bookmarkStart)
        {
        }
        public void Visit(BookmarkEnd bookmarkEnd)
        {
        }

        public void Visit(Field field)
        {
            // A field's own character style counts; otherwise both its result and its instruction
            // inlines are searched.
            if (style.StyleType == StyleType.Character
                && field.CharacterFormat.Style == style)
            {
                usedStyle = true;
            }
            else
            {
                VisitCollection(field.ResultInlines);
                VisitCollection(field.InstructionInlines);
            }
        }
        public void Visit(Hyperlink hyperlink)
        {
            // Hyperlinks are not matched themselves; only their display inlines are searched.
            VisitCollection(hyperlink.DisplayInlines);
        }
        /// <summary>
        /// Drawing elements are not entered, so a style referenced only within them is not counted
        /// as used.
        /// </summary>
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
            // Runs and special characters are leaves: only a character style can match them.
            if (style.StyleType == StyleType.Character
                && run.CharacterFormat.Style == style)
            {
                usedStyle = true;
            }
        }
        public void Visit(SpecialCharacter breakElement)
        {
            if (style.StyleType == StyleType.Character
                && breakElement.CharacterFormat.Style == style)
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
            foreach (Element element in elements)
            {
                // Checked before each element so siblings are skipped once a match is found; as
                // each enclosing loop resumes it hits the same check, which ends the whole walk
                // early.
                if (usedStyle)
                {
                    return;
                }
                element.Accept(this);
            }
        }
    }
}
