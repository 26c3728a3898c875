/*
 * Keeps the document's Comments collection in step with the comment markers in a subtree.
 * Whichever element accepts the visitor is walked depth-first through sections, headers and
 * footers, blocks, tables, inlines, fields, hyperlinks, groups, text boxes, tables of entries and
 * content controls. The constructor's element chooses the direction. With a parent, each
 * CommentStart and CommentEnd links itself to its Comment and makes sure that Comment is listed;
 * without one, markers are unlinked and the Comment is dropped once neither end is left. Markers
 * carry their Comment object directly, so no name lookup is involved.
 */
using System;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.CustomMarkups;

namespace RalsaLin.Office.Document.Visitors
{
    internal class CommentVisitor : IElementVisitor
    {
        /// <summary>
        /// It is never walked itself. Its Parent chooses between registering and unregistering, and
        /// its Document supplies the Comments collection.
        /// </summary>
        private readonly Element element;

        public CommentVisitor(Element element)
        {
            this.element = element;
        }

        public void Visit(DocumentModel document)
        {
            foreach (Section section in document.Sections)
            {
                section.Accept(this);
            }
        }

        /// <summary>
        /// Headers and footers are visited before the body blocks. This order decides which marker
        /// fills an empty Start or End first.
        /// </summary>
        public void Visit(Section section)
        {
            foreach (HeaderFooter headerFooter in section.HeadersFooters)
            {
                headerFooter.Accept(this);
            }
            foreach (Block block in section.Blocks)
            {
                block.Accept(this);
            }
        }

        public void Visit(HeaderFooter headerFooter)
        {
            foreach (Block block in headerFooter.Blocks)
            {
                block.Accept(this);
            }
        }

        public void Visit(Paragraph paragraph)
        {
            foreach (Inline inline in paragraph.Inlines)
            {
                inline.Accept(this);
            }
        }

        public void Visit(Table table)
        {
            foreach (TableRow tableRow in table.Rows)
            {
                tableRow.Accept(this);
            }
        }

        public void Visit(TableRow tableRow)
        {
            foreach (TableCell tableCell in tableRow.Cells)
            {
                tableCell.Accept(this);
            }
        }

        public void Visit(TableCell tableCell)
        {
            foreach (Block block in tableCell.Blocks)
            {
                block.Accept(this);
            }
        }

        /// <summary>
        /// Bookmark markers, like runs, drawings, notes and charts below, have no comment work and
        /// no children walked here.
        /// </summary>
        public void Visit(BookmarkStart bookmarkStart)
        {
        }

        public void Visit(BookmarkEnd bookmarkEnd)
        {
        }

        /// <summary>
        /// Both the instruction and result inlines are walked, so comment markers inside either
        /// part of a field are handled.
        /// </summary>
        public void Visit(Field field)
        {
            foreach (Inline inline in field.InstructionInlines)
            {
                inline.Accept(this);
            }
            foreach (Inline inline in field.ResultInlines)
            {
                inline.Accept(this);
            }
        }

        public void Visit(Hyperlink hyperlink)
        {
            foreach (Inline inline in hyperlink.DisplayInlines)
            {
                inline.Accept(this);
            }
        }

        public void Visit(PreservedDrawingElement preservedDrawingElement)
        {
        }

        public void Visit(Shape shape)
        {
        }

        public void Visit(Group group)
        {
            foreach (DrawingElement drawingElement in group.DrawingsInternal)
            {
                drawingElement.Accept(this);
            }
        }

        public void Visit(TextBox textBox)
        {
            foreach (Block block in textBox.Blocks)
            {
                block.Accept(this);
            }
        }

        public void Visit(Picture picture)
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
            foreach (Block block in toc.Entries)
            {
                block.Accept(this);
            }
        }

        public void Visit(Note note)
        {
        }

        public void Visit(BlockContentControl blockContentControl)
        {
            foreach (Block block in blockContentControl.Blocks)
            {
                block.Accept(this);
            }
        }

        public void Visit(InlineContentControl inlineContentControl)
        {
            foreach (Inline inline in inlineContentControl.Inlines)
            {
                inline.Accept(this);
            }
        }

        public void Visit(Chart chart)
        {
        }

        public void Visit(CommentStart commentStart)
        {
            // The marker fills the Comment's Start only when it is empty, so an existing start is
            // kept. The Comment is then added only if it isn't listed yet, which stops it being
            // listed twice when both its start and end are met. Example: a paragraph with the
            // CommentStart and CommentEnd of a new comment C: the start sets C.Start and adds C,
            // then the end sets C.End and finds C already listed.
            if (element.Parent != null)
            {
                if (commentStart.Comment.Start == null)
                {
                    commentStart.Comment.Start = commentStart;
                }
                if (!element.Document.Comments.Contains(commentStart.Comment))
                {
                    element.Document.Comments.Add(commentStart.Comment);
                }
            }
            else
            {
                // Start is cleared whenever the Comment is listed, without checking that this
                // marker is the recorded start. The Comment is removed only once its End is also
                // null.
                if (element.Document.Comments.Contains(commentStart.Comment))
                {
                    commentStart.Comment.Start = null;
                    if (commentStart.Comment.End == null)
                    {
                        element.Document.Comments.Remove(commentStart.Comment);
                    }
                }
            }
        }

        public void Visit(CommentEnd commentEnd)
        {
            // Mirrors the CommentStart handling with Start and End swapped.
            if (element.Parent != null)
            {
                if (commentEnd.Comment.End == null)
                {
                    commentEnd.Comment.End = commentEnd;
                }
                if (!element.Document.Comments.Contains(commentEnd.Comment))
                {
                    element.Document.Comments.Add(commentEnd.Comment);
                }
            }
            else
            {
                if (element.Document.Comments.Contains(commentEnd.Comment))
                {
                    commentEnd.Comment.End = null;
                    if (commentEnd.Comment.Start == null)
                    {
                        element.Document.Comments.Remove(commentEnd.Comment);
                    }
                }
            }
        }

        /// <summary>
        /// A Comment element met in the walk gets no work; the collection changes only through the
        /// start and end markers.
        /// </summary>
        public void Visit(Comment comment)
        {
        }

        public void Visit(RalsaLin.Office.Document.Tracking.MoveRangeSeparator moveRangeSeparator)
        {
        }

        public void Visit(AlignmentTab alignmentTab)
        {
        }
    }
}
