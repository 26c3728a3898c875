/*
 * Walks every element under one given element and keeps its document's bookmark collection in step
 * with the BookmarkStart and BookmarkEnd markers found there. Whether the given element has a
 * Parent decides the direction. With a parent, each marker is registered, creating a Bookmark by
 * name when none exists. Without one, only markers the collection still points at are unlinked,
 * and a bookmark is dropped once both its ends are gone. Container elements pass the visitor to
 * their children, and leaf elements do nothing.
 */
using RalsaLin.Document.Drawing;
using RalsaLin.Document.CustomMarkups;

namespace RalsaLin.Document.Visitors
{
	using Tables = RalsaLin.Document.Tables;

	internal sealed class BookmarkVisitor : IElementVisitor
	{
		/// <summary>
		/// The element whose subtree is walked. Its Parent picks add or remove mode at every
		/// marker, and its Document supplies the Bookmarks collection in both modes.
		/// </summary>
		private readonly Element element;

		public BookmarkVisitor(Element element)
		{
			this.element = element;
		}

		public void Visit(DocumentModel document)
		{
			foreach (Section section in document.Sections)
				section.Accept(this);
		}

		public void Visit(Section section)
		{
			foreach (HeaderFooter headerFooter in section.HeadersFooters)
				headerFooter.Accept(this);
			foreach (Block block in section.Blocks)
				block.Accept(this);
		}

		public void Visit(HeaderFooter headerFooter)
		{
			foreach (Block block in headerFooter.Blocks)
				block.Accept(this);
		}

		public void Visit(Paragraph paragraph)
		{
			foreach (Inline inline in paragraph.Inlines)
				inline.Accept(this);
		}

		public void Visit(Tables.Table table)
		{
			foreach (Tables.TableRow row in table.Rows)
				row.Accept(this);
		}

		public void Visit(Tables.TableRow tableRow)
		{
			foreach (Tables.TableCell cell in tableRow.Cells)
				cell.Accept(this);
		}

		public void Visit(Tables.TableCell tableCell)
		{
			foreach (Block block in tableCell.Blocks)
				block.Accept(this);
		}

		/// <summary>
		/// When attached, an unknown name creates a Bookmark holding only this Start, and a known
		/// bookmark without a Start adopts this one. A known bookmark that already has a Start is
		/// left untouched. When detached, Start is cleared only if it is this very instance, so a
		/// same-named marker elsewhere stays linked. Example: "A" has Start = s and End = null, and
		/// detaching the element that holds s clears Start and removes "A" from the collection.
		/// </summary>
		public void Visit(BookmarkStart bookmarkStart)
		{
			if (element.Parent != null)
			{
				var bookmark = element.Document.Bookmarks[bookmarkStart.Name];
				if (bookmark == null)
				{
					// adding new bookmark to document
					element.Document.Bookmarks.Add(new Bookmark(bookmarkStart.Name) { Start = bookmarkStart });
					return;
				}
				if (bookmark.Start == null)
				{
					// bookmark's start is missing
					bookmark.Start = bookmarkStart;
					return;
				}
			}
			else
			{
				var bookmark = element.Document.Bookmarks[bookmarkStart.Name];
				if (bookmark != null && ReferenceEquals(bookmark.Start, bookmarkStart))
				{
					// removing bookmark from document
					bookmark.Start = null;
					if (bookmark.End == null)
						element.Document.Bookmarks.Remove(bookmark);
				}
			}
		}

		/// <summary>
		/// Mirror of the BookmarkStart case with End and Start swapped. A bookmark created here
		/// holds only End until a matching start is visited.
		/// </summary>
		public void Visit(BookmarkEnd bookmarkEnd)
		{
			if (element.Parent != null)
			{
				var bookmark = element.Document.Bookmarks[bookmarkEnd.Name];
				if (bookmark == null)
				{
					// adding new bookmark to document
					element.Document.Bookmarks.Add(new Bookmark(bookmarkEnd.Name) { End = bookmarkEnd });
					return;
				}
				if (bookmark.End == null)
				{
					// bookmark's end is missing
					bookmark.End = bookmarkEnd;
					return;
				}
			}
			else
			{
				var bookmark = element.Document.Bookmarks[bookmarkEnd.Name];
				if (bookmark != null && ReferenceEquals(bookmark.End, bookmarkEnd))
				{
					// removing bookmark from document
					bookmark.End = null;
					if (bookmark.Start == null)
						element.Document.Bookmarks.Remove(bookmark);
				}
			}
		}

		/// <summary>
		/// Both instruction and result inlines are walked, so markers in either part of the field
		/// are found.
		/// </summary>
		public void Visit(Field field)
		{
			foreach (Inline inline in field.InstructionInlines)
				inline.Accept(this);
			foreach (Inline inline in field.ResultInlines)
				inline.Accept(this);
		}

		public void Visit(Hyperlink hyperlink)
		{
			foreach (Inline inline in hyperlink.DisplayInlines)
				inline.Accept(this);
		}

		/// <summary>
		/// These visits do nothing, so markers are searched for only inside the containers that are
		/// walked.
		/// </summary>
		public void Visit(PreservedDrawingElement preservedDrawingElement)
		{
		}

		public void Visit(Shape shape)
		{
		}

		/// <summary>
		/// Group members are reached through DrawingsInternal, so markers inside a grouped text box
		/// are still found via Visit(TextBox).
		/// </summary>
		public void Visit(Drawing.Group group)
		{
			foreach (DrawingElement drawingElement in group.DrawingsInternal)
				drawingElement.Accept(this);
		}

		public void Visit(TextBox textBox)
		{
			foreach (Block block in textBox.Blocks)
				block.Accept(this);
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

		/// <summary>
		/// Entries are passed the visitor the same way as section blocks, so markers inside a table
		/// of entries are tracked.
		/// </summary>
		public void Visit(TableOfEntries toc)
		{
			foreach(var entry in toc.Entries)
				entry.Accept(this);
		}

		public void Visit(Note note)
		{
		}

		public void Visit(BlockContentControl blockContentControl)
		{
			foreach(var block in blockContentControl.Blocks)
				block.Accept(this);
		}

		public void Visit(InlineContentControl inlineContentControl)
		{
			foreach(var inline in inlineContentControl.Inlines)
				inline.Accept(this);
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
	}
}
