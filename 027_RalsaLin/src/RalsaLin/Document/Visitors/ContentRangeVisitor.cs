/*
 * Base for visitors that act only on the elements covered by a ContentRange. Visit starts at the
 * common ancestor of the range's two positions and walks depth-first through each
 * IContentElement's Content collections. A small state machine records when the walk enters the
 * range at Start and leaves it at End. The walk stops early once End is reached and throws if it
 * never gets there. Subclasses override VisitElementStart and VisitElementEnd and call
 * IsIterationEnabled to learn whether the current element lies in the range. iterationState is
 * never reset, so a second Visit on the same instance starts in End and processes nothing.
 */
using System;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.CustomMarkups;

namespace RalsaLin.Document.Visitors
{
	using Tables = RalsaLin.Document.Tables;

	internal abstract class ContentRangeVisitor : IElementVisitor
	{
		/// <summary>
		/// Before means Start's parent has not been reached yet. BeforeWaitForEndElement means
		/// Start sits at the end of its parent, so the range opens only after that parent is
		/// exited. Iterating means elements are inside the range, and End means the range is
		/// finished.
		/// </summary>
		private enum IterationState
		{
			Before,
			BeforeWaitForEndElement,
			Iterating,
			End
		}

		protected readonly ContentRange contentRange;
		/// <summary>
		/// Set by Visit to the range's common ancestor. It is null until Visit runs.
		/// </summary>
		protected Element commonParent;
		private IterationState iterationState;

		protected ContentRangeVisitor(ContentRange contentRange)
		{
			if (contentRange == null)
				throw new ArgumentNullException("contentRange");
			this.contentRange = contentRange;
		}

		public void Visit()
		{
			commonParent = contentRange.GetCommonAncestor();
			commonParent.Accept(this);

			if (iterationState != IterationState.End)
				throw new InvalidOperationException("The end of current content range couldn't be iterated!");
		}

		/// <summary>
		/// In Before, returns false until the element is Start.Parent. At that point it either
		/// waits (start at the end) or switches to Iterating and re-checks the same element, since
		/// the range may begin and end in one parent. In Iterating, reaching End.Parent with
		/// CharOffset 0 and not at the end means none of it is covered, so the state becomes End
		/// and false is returned. Example: an end at offset 0 of paragraph P excludes P, while an
		/// end at offset 3 includes P and closes on exit.
		/// </summary>
		protected bool IsIterationEnabled(Element currentElement)
		{
			switch (iterationState)
			{
				case IterationState.Before:
					ContentPosition start = contentRange.Start;
					if (ReferenceEquals(start.Parent, currentElement))
					{
						if (start.IsEnd)
						{
							this.iterationState = IterationState.BeforeWaitForEndElement;
							return false;
						}
						this.iterationState = IterationState.Iterating;
						goto case IterationState.Iterating;
					}
					return false;

				case IterationState.Iterating:
					ContentPosition end = contentRange.End;
					if (ReferenceEquals(end.Parent, currentElement))
					{
						if (end.IsEnd || end.CharOffset > 0)
							return true;
						this.iterationState = IterationState.End;
						return false;
					}
					return true;

				default:
					return false;
			}
		}

		/// <summary>
		/// Called when an element is left. In BeforeWaitForEndElement, leaving Start.Parent opens
		/// the range and falls through to check whether the same element also holds End, which
		/// gives an empty range. In Iterating, leaving End.Parent closes the range. In End it
		/// returns true.
		/// </summary>
		protected bool StopIteration(Element currentElement)
		{
			switch (iterationState)
			{
				case IterationState.Before:
					return false;

				case IterationState.BeforeWaitForEndElement:
					if (ReferenceEquals(contentRange.Start.Parent, currentElement))
					{
						iterationState = IterationState.Iterating;
						goto case IterationState.Iterating;
					}
					if (ReferenceEquals(contentRange.End.Parent, currentElement))
					{
						iterationState = IterationState.End;
						return true;
					}
					return false;

				case IterationState.Iterating:
					if (ReferenceEquals(contentRange.End.Parent, currentElement))
					{
						iterationState = IterationState.End;
						return true;
					}
					return false;

				default:
					return true;
			}
		}

		#region Element visiting

		/// <summary>
		/// The order is entry check, start hook, children, end hook, exit check. The entry call's
		/// result is discarded because it is made only for its state change, so a subclass calling
		/// IsIterationEnabled in VisitElementStart sees the updated state. Both hooks run for every
		/// visited element, so overrides must check the range themselves.
		/// </summary>
		private void VisitElement(Element element)
		{
			this.IsIterationEnabled(element);

			VisitElementStart(element);

			IContentElement content = element as IContentElement;
			if (content != null)
			{
				foreach (ElementCollection collection in content.Content)
					this.VisitElementCollection(collection);
			}

			VisitElementEnd(element);

			this.StopIteration(element);
		}

		protected virtual void VisitElementStart(Element element)
		{
			
		}

		protected virtual void VisitElementEnd(Element element)
		{
			
		}

		/// <summary>
		/// Breaks out of the sibling loop as soon as a child's visit moves the state to End, which
		/// stops the walk inside that collection.
		/// </summary>
		private bool VisitElementCollection(ElementCollection collection)
		{
			foreach (Element element in collection)
			{
				element.Accept(this);
				if (iterationState == IterationState.End)
					return true;
			}
			return false;
		}

		#endregion

		#region IElementVisitor implementation

		/// <summary>
		/// Each element type routes to the same VisitElement, so the range logic does not depend on
		/// element type.
		/// </summary>
		public virtual void Visit(DocumentModel document)
		{
			VisitElement(document);
		}

		public virtual void Visit(Section section)
		{
			VisitElement(section);
		}

		public virtual void Visit(HeaderFooter headerFooter)
		{
			VisitElement(headerFooter);
		}

		public virtual void Visit(Paragraph paragraph)
		{
			VisitElement(paragraph);
		}

		public virtual void Visit(Tables.Table table)
		{
			VisitElement(table);
		}

		public virtual void Visit(Tables.TableRow tableRow)
		{
			VisitElement(tableRow);
		}

		public virtual void Visit(Tables.TableCell tableCell)
		{
			VisitElement(tableCell);
		}

		public virtual void Visit(BookmarkStart bookmarkStart)
		{
			VisitElement(bookmarkStart);
		}

		public virtual void Visit(BookmarkEnd bookmarkEnd)
		{
			VisitElement(bookmarkEnd);
		}

		public virtual void Visit(Field field)
		{
			VisitElement(field);
		}

		public virtual void Visit(Hyperlink hyperlink)
		{
			VisitElement(hyperlink);
		}

		public virtual void Visit(PreservedDrawingElement preservedInline)
		{
			VisitElement(preservedInline);
		}

		public virtual void Visit(Drawing.Group group)
		{
			VisitElement(group);
		}

		public virtual void Visit(Shape shape)
		{
			VisitElement(shape);
		}

		public virtual void Visit(TextBox textBox)
		{
			VisitElement(textBox);
		}

		public virtual void Visit(Picture picture)
		{
			VisitElement(picture);
		}

		public virtual void Visit(Run run)
		{
			VisitElement(run);
		}

		public virtual void Visit (SpecialCharacter specialCharacter)
		{
			VisitElement (specialCharacter);
		}

		public virtual void Visit(PreservedInline preservedInline)
		{
			VisitElement(preservedInline);
		}

		public virtual void Visit(TableOfEntries toc)
		{
			VisitElement(toc);
		}

		public virtual void Visit(Note note)
		{
			VisitElement(note);
		}

		public virtual void Visit(BlockContentControl blockContentControl)
		{
			VisitElement(blockContentControl);
		}

		public virtual void Visit(InlineContentControl inlineContentControl)
		{
			VisitElement(inlineContentControl);
		}

		public virtual void Visit(Chart chart)
		{
			VisitElement(chart);
		}

		public virtual void Visit(CommentStart commentStart)
		{
			VisitElement(commentStart);
		}

		public virtual void Visit(CommentEnd commentEnd)
		{
			VisitElement(commentEnd);
		}

		public virtual void Visit(Comment comment)
		{
			VisitElement(comment);
		}

		/// <summary>
		/// Unlike the overloads above, this one and the AlignmentTab overload are not virtual, so
		/// subclasses cannot override them.
		/// </summary>
		public void Visit(Tracking.MoveRangeSeparator moveRangeSeparator)
		{
			VisitElement(moveRangeSeparator);
		}

		public void Visit(AlignmentTab alignmentTab)
		{
			VisitElement(alignmentTab);
		}

		#endregion
	}
}
