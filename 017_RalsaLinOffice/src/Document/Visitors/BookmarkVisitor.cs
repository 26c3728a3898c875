/*
 * Keeps the document's bookmark collection in step with the bookmark markers found in a subtree.
 * Whichever element accepts this visitor is walked depth-first through sections, headers and
 * footers, blocks, table rows and cells, inlines, fields, hyperlinks, groups, text boxes, tables
 * of entries and content controls. The element passed to the constructor decides the direction.
 * When it has a parent, each BookmarkStart and BookmarkEnd found is registered by name; when it
 * has none, the markers are unregistered.
 */
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.CustomMarkups;

namespace RalsaLin.Office.Document.Visitors
{
    using Drawing;

    internal sealed class BookmarkVisitor : IElementVisitor
    {
        /// <summary>
        /// It is never walked itself. Only its Parent and Document are read: the Parent chooses
        /// between registering and unregistering, and the Document supplies the Bookmarks
        /// collection to change.
        /// </summary>
        private readonly Element element;

        public BookmarkVisitor(Element element)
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
        /// Headers and footers are visited before body blocks. So if a header and the body both
        /// hold a start with the same name, the header's start is the one kept, because the first
        /// start found for a name wins.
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

        public void Visit(BookmarkStart bookmarkStart)
        {
            if (element.Parent != null)
            {
                // A lookup that finds no bookmark gives null. A new Bookmark is then created
                // holding only this start, and its End is filled in later if a matching
                // BookmarkEnd is met. Example: a paragraph holding start "A" then end "A", with no
                // "A" registered, creates A with its Start set; the end then finds A with a null
                // End and sets it.
                Bookmark bookmark = element.Document.Bookmarks[bookmarkStart.Name];
                if (bookmark == null)
                {
                    element.Document.Bookmarks.Add(new Bookmark(bookmarkStart.Name) { Start = bookmarkStart });
                }
                else if (bookmark.Start == null)
                {
                    bookmark.Start = bookmarkStart;
                }
            }
            else
            {
                // The start is cleared only when the bookmark's Start is this marker, so
                // unregistering a duplicate start leaves the registered one in place. The bookmark
                // leaves the collection only once both Start and End are null.
                Bookmark bookmark = element.Document.Bookmarks[bookmarkStart.Name];
                if (bookmark != null && bookmark.Start == bookmarkStart)
                {
                    bookmark.Start = null;
                    if (bookmark.End == null)
                    {
                        element.Document.Bookmarks.Remove(bookmark);
                    }
                }
            }
        }

        /// <summary>
        /// Mirrors the BookmarkStart handling with Start and End swapped. A half-built bookmark
        /// created here waits for its Start, and removal drops the entry only when the Start is
        /// already null.
        /// </summary>
        public void Visit(BookmarkEnd bookmarkEnd)
        {
            if (element.Parent != null)
            {
                Bookmark bookmark = element.Document.Bookmarks[bookmarkEnd.Name];
                if (bookmark == null)
                {
                    element.Document.Bookmarks.Add(new Bookmark(bookmarkEnd.Name) { End = bookmarkEnd });
                }
                else if (bookmark.End == null)
                {
                    bookmark.End = bookmarkEnd;
                }
            }
            else
            {
                Bookmark bookmark = element.Document.Bookmarks[bookmarkEnd.Name];
                if (bookmark != null && bookmark.End == bookmarkEnd)
                {
                    bookmark.End = null;
                    if (bookmark.Start == null)
                    {
                        element.Document.Bookmarks.Remove(bookmark);
                    }
                }
            }
        }

        /// <summary>
        /// Both the instruction and the result inlines are walked, so markers inside either part of
        /// a field are handled.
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

        /// <summary>
        /// Drawing leaves like this one, and runs, special characters, preserved inlines, charts,
        /// comment markers and the other empty overloads below, have no bookmark work and no
        /// children walked here.
        /// </summary>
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

        /// <summary>
        /// Note content is not walked, so bookmark markers inside a note are neither added nor
        /// removed by this visitor.
        /// </summary>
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
        }

        public void Visit(CommentEnd commentEnd)
        {
        }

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
