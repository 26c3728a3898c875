/*
 * Walks a document tree depth-first, each element before its children. Each public Visit rejects
 * null, lets the subclass handle the element through the matching VisitCore, and, when that
 * returns true and the element is a container, hands this visitor to each eligible child in the
 * container's order. Returning false from VisitCore skips that element's whole subtree but not its
 * siblings. Subclasses only implement the VisitCore hooks; the order of the walk is fixed here.
 */
using System;
using System.Linq;
using External;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Tables;

namespace RalsaLin.Office.Document.Visitors
{
	internal abstract class ClimbVisitor : IElementVisitor
	{
		#region ClimbVisitor protected methods

		/// <summary>
		/// Each hook returns whether the walk should enter the element's children; the result has
		/// no effect for elements that are not containers.
		/// </summary>
		protected abstract bool VisitCore(DocumentModel document);
		protected abstract bool VisitCore(Section section);
		protected abstract bool VisitCore(HeaderFooter headerFooter);

		protected abstract bool VisitCore(Paragraph paragraph);
		protected abstract bool VisitCore(Table table);
		protected abstract bool VisitCore(TableRow tableRow);
		protected abstract bool VisitCore(TableCell tableCell);

		protected abstract bool VisitCore(Field field);
		protected abstract bool VisitCore(Hyperlink hyperlink);
		protected abstract bool VisitCore(Shape shape);
		protected abstract bool VisitCore(TextBox textBox);
		protected abstract bool VisitCore(Picture picture);
		protected abstract bool VisitCore(Run run);

		protected abstract bool VisitCore(BookmarkStart bookmarkStart);
		protected abstract bool VisitCore(BookmarkEnd bookmarkEnd);
		protected abstract bool VisitCore(SpecialCharacter breakElement);
		protected abstract bool VisitCore(PreservedInline preservedInline);

		protected abstract bool VisitCore(TableOfEntries toc);

		#endregion

		#region IElementVisitor private methods

		/// <summary>
		/// Nothing happens when continueVisit is false or the element is not a ContainerElement, so
		/// the recursion ends at leaves and at pruned elements.
		/// </summary>
		private void VisitNext(Element currentElement, bool continueVisit)
		{
			if (continueVisit == true)
			{
				var container = currentElement as ContainerElement;

				if (container != null)
				{
					// Only the listed element kinds are visited as children. A child of any other
					// kind is skipped together with its whole subtree. A new child type must be
					// added here or it will never be reached.
					var childVisitable =
						from IVisitable e in container.Elements
						where (e is Section) ||
									(e is HeaderFooter) ||
									(e is TableOfEntries) ||
									(e is Paragraph) ||
									(e is Table) ||
									(e is TableRow) ||
									(e is TableCell) ||
									(e is Field) ||
									(e is Hyperlink) ||
									(e is Shape) ||
									(e is TextBox) ||
									(e is Picture) ||
									(e is Run) ||
									(e is BookmarkStart) ||
									(e is BookmarkEnd) ||
									(e is SpecialCharacter) ||
									(e is PreservedInline)
						select e;

					// The query runs lazily as this loop enumerates it; because its range variable
					// is typed IVisitable, every element is cast before filtering, so an element
					// that is not IVisitable throws InvalidCastException here. DocumentModel is
					// not in the list, so it is only visited as the root.
					foreach (var e in childVisitable)
					{
						// Accept receives this visitor, so each child and its subtree are handled
						// before the next sibling.
						e.Accept(this);
					}
				}
			}
		}

		#endregion

		#region IElementVisitor public methods

		/// <summary>
		/// Starting here with a whole document hands the root to VisitCore first and then walks its
		/// listed children.
		/// </summary>
		public void Visit(DocumentModel document)
		{
			// A null argument throws ArgumentNullException before any VisitCore runs; every Visit
			// overload below follows the same check, hook, descend order.
			if (document == null) throw new ArgumentNullException("document");

			bool continueVisit = VisitCore(document);

			VisitNext(document, continueVisit);
		}

		public void Visit(Section section)
		{
			if (section == null) throw new ArgumentNullException("section");

			bool continueVisit = VisitCore(section);

			VisitNext(section, continueVisit);
		}

		public void Visit(HeaderFooter headerFooter)
		{
			if(headerFooter == null) throw new ArgumentNullException("headerFooter");

			bool continueVisit = VisitCore(headerFooter);

			VisitNext(headerFooter, continueVisit);
		}

		public void Visit(Paragraph paragraph)
		{
			if (paragraph == null) throw new ArgumentNullException("paragraph");

			bool continueVisit = VisitCore(paragraph);

			VisitNext(paragraph, continueVisit);
		}

		public void Visit(Table table)
		{
			if (table == null) throw new ArgumentNullException("table");

			bool continueVisit = VisitCore(table);

			VisitNext(table, continueVisit);
		}

		public void Visit(TableRow tableRow)
		{
			if (tableRow == null) throw new ArgumentNullException("tableRow");

			bool continueVisit = VisitCore(tableRow);

			VisitNext(tableRow, continueVisit);
		}

		/// <summary>
		/// A cell is handed to VisitCore before any of its children, so a hook can see the cell
		/// before the elements inside it.
		/// </summary>
		public void Visit(TableCell tableCell)
		{
			if (tableCell == null) throw new ArgumentNullException("tableCell");

			bool continueVisit = VisitCore(tableCell);

			VisitNext(tableCell, continueVisit);
		}

		public void Visit(Field field)
		{
			if (field == null) throw new ArgumentNullException("field");

			bool continueVisit = VisitCore(field);

			VisitNext(field, continueVisit);
		}

		public void Visit(Hyperlink hyperlink)
		{
			if (hyperlink == null) throw new ArgumentNullException("hyperlink"); ;

			bool continueVisit = VisitCore(hyperlink);

			VisitNext(hyperlink, continueVisit);
		}

		public void Visit(Shape shape)
		{
			if (shape == null) throw new ArgumentNullException("shape"); ;

			bool continueVisit = VisitCore(shape);

			VisitNext(shape, continueVisit);
		}

		public void Visit(TextBox textBox)
		{
			if (textBox == null) throw new ArgumentNullException("textBox"); ;

			bool continueVisit = VisitCore(textBox);

			VisitNext(textBox, continueVisit);
		}

		public void Visit(Picture picture)
		{
			if (picture == null) throw new ArgumentNullException("picture"); ;

			bool continueVisit = VisitCore(picture);

			VisitNext(picture, continueVisit);
		}

		/// <summary>
		/// A run descends further only if it is a ContainerElement; otherwise VisitNext returns at
		/// once.
		/// </summary>
		public void Visit(Run run)
		{
			if (run == null) throw new ArgumentNullException("run");

			bool continueVisit = VisitCore(run);

			VisitNext(run, continueVisit);
		}

		public void Visit(BookmarkStart bookmarkStart)
		{
			if (bookmarkStart == null) throw new ArgumentNullException("bookmarkStart");

			bool continueVisit = VisitCore(bookmarkStart);

			VisitNext(bookmarkStart, continueVisit);
		}

		public void Visit(BookmarkEnd bookmarkEnd)
		{
			if (bookmarkEnd == null) throw new ArgumentNullException("bookmarkEnd");

			bool continueVisit = VisitCore(bookmarkEnd);

			VisitNext(bookmarkEnd, continueVisit);
		}

		public void Visit(SpecialCharacter breakElement)
		{
			if (breakElement == null) throw new ArgumentNullException("breakElement");

			bool continueVisit = VisitCore(breakElement);

			VisitNext(breakElement, continueVisit);
		}

		public void Visit(PreservedInline preservedInline)
		{
			if (preservedInline == null) throw new ArgumentNullException("preservedInline");

			bool continueVisit = VisitCore(preservedInline);

			VisitNext(preservedInline, continueVisit);
		}

		/// <summary>
		/// A TableOfEntries can also be reached as a child, since it is in the filter list, and its
		/// VisitCore result decides whether its children are walked.
		/// </summary>
		public void Visit(TableOfEntries toc)
		{
			if (toc == null) throw new ArgumentNullException("toc");

			bool continueVisit = VisitCore(toc);

			VisitNext(toc, continueVisit);
		}

		#endregion
	}
}
