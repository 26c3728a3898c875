/*
 * Walks every element under one given element and keeps its document's Comments collection in step
 * with the CommentStart and CommentEnd markers found there. Unlike bookmarks, each marker already
 * refers to its Comment object, so no name lookup is done. Whether the given element has a Parent
 * decides between registering the comment and unlinking it. Container elements pass the visitor to
 * their children, and all other element types are ignored.
 */
using RalsaLin.Document.Drawing;
using RalsaLin.Document.CustomMarkups;

namespace RalsaLin.Document.Visitors
{
	using Tables = RalsaLin.Document.Tables;

	internal class CommentVisitor : IElementVisitor
	{
		/// <summary>
		/// The element whose subtree is walked. Its Parent picks add or remove mode, and its
		/// Document supplies the Comments collection.
		/// </summary>
		private readonly Element element;

		public CommentVisitor(Element element)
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
		/// Bookmark markers need no handling for comment tracking.
		/// </summary>
		public void Visit(BookmarkStart bookmarkStart)
		{
		}

		public void Visit(BookmarkEnd bookmarkEnd)
		{
		}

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

		public void Visit(PreservedDrawingElement preservedDrawingElement)
		{
		}

		public void Visit(Shape shape)
		{
		}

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

		/// <summary>
		/// When attached, the marker becomes the comment's Start only if the comment has none. The
		/// comment is added only when the collection does not already contain it, so a subtree
		/// holding both start and end does not add it twice. When detached, Start is cleared
		/// whenever the comment is in the collection. The comment is removed once End is also null.
		/// Example: a detached paragraph holds both markers, so this step clears Start while End is
		/// still set and the comment stays, and the end step then clears End and removes it.
		/// </summary>
		public void Visit(CommentStart commentStart)
		{
			if (element.Parent != null)
			{
				if (commentStart.Comment.Start == null)
					commentStart.Comment.Start = commentStart;
				if (!element.Document.Comments.Contains(commentStart.Comment))
				{
					element.Document.Comments.Add(commentStart.Comment);
				}
			}
			else
			{
				if (element.Document.Comments.Contains(commentStart.Comment))
				{
					commentStart.Comment.Start = null;
					if (commentStart.Comment.End == null)
						element.Document.Comments.Remove(commentStart.Comment);
				}
			}
		}

		/// <summary>
		/// Mirror of the CommentStart case with End and Start swapped.
		/// </summary>
		public void Visit(CommentEnd commentEnd)
		{
			if (element.Parent != null)
			{
				if (commentEnd.Comment.End == null)
					commentEnd.Comment.End = commentEnd;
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
						element.Document.Comments.Remove(commentEnd.Comment);
				}
			}
		}

		/// <summary>
		/// The Comment element itself is not walked here, so markers are tracked only where they
		/// sit in the body.
		/// </summary>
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
