/*
 * Inserts a string at a content position by descending from the visited node to a run. Container
 * overrides fetch or add the next level of child (section, paragraph, cell, text box, run), while
 * inline markers such as bookmarks, pictures and comments hand off to a run beside them. The walk
 * ends in InsertToRun, which splices the text into the run and returns the position just after it.
 * AtEnd and CharOffset from InsertVisitor pick the end of each node used, and AtChildren picks
 * inside versus beside where both are possible.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Document.Internal;

namespace RalsaLin.Office.Document.Visitors
{
    internal sealed class InsertTextVisitor : InsertVisitor
    {
        private readonly String insertingText;

        [SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods", MessageId = "1", Justification = "13214802 Code Analysis wrong warning.")]
        internal InsertTextVisitor(ContentPosition position, String insertingText)
            : base(position)
        {
            this.insertingText = insertingText;
        }
        /// <summary>
        /// A document only leads downward: a section is fetched or added at the AtEnd side, so an
        /// empty document gains a section, a paragraph and a run in turn.
        /// </summary>
        protected override ContentPosition InsertToDocument(ElementNode document)
        {
            return
                InsertToSection(document.GetOrAdd(true, AtEnd, ElementType.Section));
        }
        protected override ContentPosition InsertToSection(ElementNode section)
        {
            return
                InsertToParagraphParent(section);
        }
        protected override ContentPosition InsertToHeaderFooter(ElementNode headerFooter)
        {
            return
                InsertToParagraphParent(headerFooter);
        }
        protected override ContentPosition InsertToTableOfEntries(ElementNode tableOfEntries)
        {
            // Unlike other paragraph containers, the child-or-sibling choice follows AtChildren
            // here, so a position beside the table of entries uses a neighboring paragraph.
            return
                InsertToParagraph(tableOfEntries.GetOrAdd(AtChildren, AtEnd, ElementType.Paragraph));
        }
        protected override ContentPosition InsertToTable(ElementNode table)
        {
            ElementNode paragraph = table.GetOrAdd(false, AtEnd, ElementType.Paragraph);
            // Flipping AtEnd after choosing the paragraph next to the table sends the text to that
            // paragraph's opposite end: a position at the table's end (CharOffset Int32.MaxValue)
            // becomes CharOffset 0, so the run is taken at the paragraph's start.
            AtEnd = !AtEnd;
            return
                InsertToParagraph(paragraph);
        }
        protected override ContentPosition InsertToTableRow(ElementNode tableRow)
        {
            return
                InsertToTableCell(tableRow.GetOrAdd(true, AtEnd, ElementType.TableCell));
        }
        protected override ContentPosition InsertToTableCell(ElementNode tableCell)
        {
            return
                InsertToParagraphParent(tableCell);
        }
        protected override ContentPosition InsertToParagraph(ElementNode paragraph)
        {
            return
                InsertToRunParent(paragraph);
        }
        protected override ContentPosition InsertToRun(ElementNode run)
        {
            // CharOffset is applied directly to this run's text; values out of range, such as
            // Int32.MaxValue set through AtEnd, are clamped by the helper below.
            return
                InsertToRun((Run)(Element)run, CharOffset, insertingText);
        }
        protected override ContentPosition InsertToSpecialCharacter(ElementNode specialCharacter)
        {
            return
                InsertToRunSibling(specialCharacter);
        }
        protected override ContentPosition InsertToField(ElementNode field)
        {
            return
                InsertToRunParentOrSibling(field);
        }
        protected override ContentPosition InsertToHyperlink(ElementNode hyperlink)
        {
            return
                InsertToRunParentOrSibling(hyperlink);
        }
        protected override ContentPosition InsertToBookmarkStart(ElementNode bookmarkStart)
        {
            return
                InsertToRunSibling(bookmarkStart);
        }
        protected override ContentPosition InsertToBookmarkEnd(ElementNode bookmarkEnd)
        {
            return
                InsertToRunSibling(bookmarkEnd);
        }
        protected override ContentPosition InsertToTextBox(ElementNode textBox)
        {
            // A text box can hold paragraphs or sit among inlines, so AtChildren chooses between a
            // paragraph inside it and a run next to it.
            return
                AtChildren
                    ? InsertToParagraphParent(textBox)
                    : InsertToRunSibling(textBox);
        }
        protected override ContentPosition InsertToPicture(ElementNode picture)
        {
            return
                InsertToRunSibling(picture);
        }
        protected override ContentPosition InsertToPreservedDrawingElement(Drawing.PreservedDrawingElement preservedDrawingElement)
        {
            return
                InsertToRunSibling((ElementNode)(Element)preservedDrawingElement);
        }
        protected override ContentPosition InsertToShape(ElementNode shape)
        {
            return
                InsertToRunSibling(shape);
        }
        /// <summary>
        /// A group is entered through a text box fetched or added among its children, which then
        /// follows the text box rules with the current AtChildren.
        /// </summary>
        protected override ContentPosition InsertToGroupShape(ElementNode shape)
        {
            return
                InsertToTextBox(
                    shape.GetOrAdd(true, AtEnd, ElementType.TextBox));
        }
        protected override ContentPosition InsertToPreservedInline(ElementNode preservedInline)
        {
            return
                InsertToRunSibling(preservedInline);
        }
        protected override ContentPosition InsertToBlockContentControl(ElementNode blockContentControl)
        {
            return
                InsertToParagraphParent(blockContentControl);
        }
        protected override ContentPosition InsertToInlineContentControl(ElementNode inlineContentControl)
        {
            return
                InsertToRunParent(inlineContentControl);
        }
        protected override ContentPosition InsertToChart(ElementNode chart)
        {
            return
                InsertToRunSibling(chart);
        }
        protected override ContentPosition InsertToCommentStart(ElementNode commentStart)
        {
            return
                InsertToRunSibling(commentStart);
        }
        protected override ContentPosition InsertToCommentEnd(ElementNode commentEnd)
        {
            return
                InsertToRunSibling(commentEnd);
        }
        protected override ContentPosition InsertToComment(ElementNode comment)
        {
            return
                InsertToRunSibling(comment);
        }
        protected override ContentPosition InsertToMoveRangeSeparator(ElementNode moveRangeSeparator)
        {
            return
                InsertToRunSibling(moveRangeSeparator);
        }
        protected override ContentPosition InsertToAlignmentTab(ElementNode alignmentTab)
        {
            return
                InsertToRunSibling(alignmentTab);
        }

        private ContentPosition InsertToParagraphParent(ElementNode paragraphParent)
        {
            return
                InsertToParagraph(paragraphParent.GetOrAdd(true, AtEnd, ElementType.Paragraph));
        }
        private ContentPosition InsertToRunParent(ElementNode runParent)
        {
            return
                InsertToRun(runParent.GetOrAdd(true, AtEnd, ElementType.Run));
        }
        private ContentPosition InsertToRunSibling(ElementNode runSibling)
        {
            // The run beside the marker is taken on the AtEnd side, and !AtEnd places the text
            // against the marker: after it (AtEnd true) the text goes at offset 0, before it at
            // the run's end.
            return
                InsertToRun((Run)(Element)runSibling.GetOrAdd(false, AtEnd, ElementType.Run), !AtEnd, insertingText);
        }
        private ContentPosition InsertToRunParentOrSibling(ElementNode runParentOrSibling)
        {
            // Fields and hyperlinks can both contain runs and sit among them: AtChildren true
            // writes into a run inside the node, false into a run beside it.
            return
                AtChildren
                    ? InsertToRunParent(runParentOrSibling)
                    : InsertToRunSibling(runParentOrSibling);
        }
        private static ContentPosition InsertToRun(Run run, Boolean atEnd, String text)
        {
            // false maps to offset 0 and true to Int32.MaxValue, which the overload below clamps
            // to the run's length.
            return
                InsertToRun(run, !atEnd ? 0 : Int32.MaxValue, text);
        }
        private static ContentPosition InsertToRun(Run run, Int32 index, String text)
        {
            // Null or empty text leaves the run unchanged and returns a position at the requested
            // index.
            if (String.IsNullOrEmpty(text))
            {
                return
                    new ContentPosition(run, index);
            }
            // Clamping keeps Insert in range: for a run holding "abc", Int32.MaxValue becomes 3
            // and -2 becomes 0.
            if (index < 0)
            {
                index = 0;
            }
            else
            {
                if (index > run.Text.Length)
                {
                    index = run.Text.Length;
                }
            }
            run.Text = run.Text.Insert(index, text);
            // The result sits just after the new text: inserting "de" into "abc" at index 3 gives
            // "abcde" and offset 5.
            return
                new ContentPosition(run, index + text.Length);
        }

        /// <summary>
        /// A note is handled as an inline marker: the text goes into a run next to it, not into the
        /// note's own content.
        /// </summary>
        protected override ContentPosition InsertToNote(ElementNode note)
        {
            return InsertToRunSibling(note);
        }
    }
}
