using RalsaLin.Office.Document.CustomMarkups;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Fields;
using RalsaLin.Office.Document.PageManagement;
using RalsaLin.Office.Document.Rendering;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Visitors;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;

namespace RalsaLin.Office.Document.Txt
{
	/// <summary>
	/// Writes a content range as text by walking the whole tree from the common ancestor. A state
	/// machine decides which visited elements fall inside the range.
	/// </summary>
	internal class TxtWriter : IElementVisitor
	{
		protected readonly ContentRange contentRange;
		readonly string paragraphBreak;
		readonly TextWriter writer;
		readonly ListItemCollection listItems;
		readonly TxtWriterMode mode;
		readonly bool isInFieldInstructionMode;
		readonly SequentialFieldResolver sequentialFieldResolver;
		WritingState writingState;
		List<ContentRange> textBoxes;
		Element commonParent;
		NoteRenderingContext noteContext;

		public TxtWriter(ContentRange contentRange, string paragraphBreak, TextWriter writer, TxtWriterMode mode)
		{
			if (contentRange == null) { throw new ArgumentNullException(nameof(contentRange)); }
			if (paragraphBreak == null) { throw new ArgumentNullException(nameof(paragraphBreak)); }
			if (writer == null) { throw new ArgumentNullException(nameof(writer)); }

			this.contentRange = contentRange;
			this.paragraphBreak = paragraphBreak;
			this.writer = writer;
			this.sequentialFieldResolver = new SequentialFieldResolver(contentRange.Start.Parent.Document);
			if (mode == TxtWriterMode.ExtractText)
			{
				// List numbers are only computed when extracting text. In the other mode listItems
				// stays null, and list paragraphs fall back to a tab or to nothing.
				this.listItems = contentRange.Start.Parent.Document.CalculateListItems(false);
			}
			// If either end of the range lies inside a field's instruction, the instruction
			// inlines are written instead of the results.
			this.isInFieldInstructionMode = IsInFieldInstructionMode(contentRange.Start.Parent) || IsInFieldInstructionMode(contentRange.End.Parent);
			this.mode = mode;
		}

		public IEnumerable<ContentRange> TextBoxParts
		{
			// An empty array is returned rather than null when no text box was deferred.
			get { return this.textBoxes ?? (IEnumerable<ContentRange>)new ContentRange[0]; }
		}

		public void Write()
		{
			// The commonParent is the parent of all elements that are to be written.
			this.commonParent = contentRange.GetCommonAncestor();

			// Visit it recursively
			this.commonParent.Accept(this);

			// Check if the whole content range was written
			if (this.writingState != WritingState.End)
			{
				throw new InvalidOperationException("The end of current content range couldn't be found!");
			}

			// Make sure the file is flushed when finished
			writer.Flush();
		}

		/// <summary>
		/// Updates the writing state depending on the current element.
		/// </summary>
		/// <param name="currentElement">
		/// The current element
		/// </param>
		/// <returns>
		/// True if the current content range includes the given element
		/// </returns>
		protected bool IsWritingEnabled(Element currentElement)
		{
			// The state only ever moves forward: Before, then optionally BeforeWaitForEndElement,
			// then Writing, then End. Each element must be checked here on entry and passed to
			// StopWriting on exit.
			switch (this.writingState)
			{
				case WritingState.Before:
					ContentPosition startPosition = contentRange.Start;
					if (startPosition.Parent == currentElement)
					{
						// Look if the start position is directly at the beginning of the given currentElement.
						// This element should not be included in the content range.
						if (startPosition.IsEnd)
						{
							// A start position at the end of an element excludes that element.
							// Writing only begins once StopWriting sees the element being left.
							writingState = WritingState.BeforeWaitForEndElement;
							return false;
						}
						writingState = WritingState.Writing;
					}
					else
					{
						return false;
					}
					// The element that holds the start can also hold the end, so the end check
					// runs right away.
					goto case WritingState.Writing;

				case WritingState.Writing:
					ContentPosition endPosition = contentRange.End;
					if (endPosition.Parent == currentElement)
					{
						// End position is just in front of the current element, so there is no need to visit it
						if (endPosition.IsEnd || endPosition.CharOffset > 0)
						{
							return true;
						}
						else
						{
							writingState = WritingState.End;
							return false;
						}
					}
					return true;
				default:
					return false;
			}
		}

		/// <summary>
		/// Checks if the traversal can be stopped depending on the visited element.
		/// </summary>
		/// <param name="currentElement">
		/// The current element
		/// </param>
		/// <returns>
		/// True if the traversal is to be stopped, false if not
		/// </returns>
		private bool StopWriting(Element currentElement)
		{
			switch (this.writingState)
			{
				case WritingState.BeforeWaitForEndElement:
					// Leaving the start element turns writing on for what follows. If the end
					// element is left first, the range was empty.
					if (contentRange.Start.Parent == currentElement)
					{
						// The writing begins with the next element
						writingState = WritingState.Writing;
						goto case WritingState.Writing;
					}
					else if (contentRange.End.Parent == currentElement)
					{
						// The content range is empty
						writingState = WritingState.End;
						return true;
					}
					else
					{
						return false;
					}
				case WritingState.Writing:
					if (contentRange.End.Parent == currentElement)
					{
						writingState = WritingState.End;
						return true;
					}
					return false;
				case WritingState.End:
					return true;
				default:
					return false;
			}
		}

		private void VisitElement(Element element)
		{
			// The return value is ignored because containers write nothing of their own. The call
			// is only needed to advance the state.
			IsWritingEnabled(element);

			if (element is IContentElement contentElement)
			{
				foreach (ElementCollection elementCollection in contentElement.Content)
				{
					VisitElementCollection(elementCollection);
				}
			}

			StopWriting(element);
		}

		/// <summary>
		/// Vistits all elements of the given collection as long as the traversals doesn't finish.
		/// </summary>
		/// <param name="collection">
		/// The ElementCollection that should be visited
		/// </param>
		/// <returns>
		/// False if the traversal is to be continued, true if it shouldn't
		/// </returns>
		private bool VisitElementCollection(ElementCollection collection)
		{
			foreach (Element el in collection)
			{
				el.Accept(this);
				// Stops the walk as soon as the end is reached, so no later siblings are written.
				if (this.writingState == WritingState.End)
				{
					return true;  // The traversal can be stopped
				}
			}
			return false;  // The traversal should be continued
		}

		private void VisitLayoutElement<T>(T element, Layout layout, Action<T> visitContent)
			where T : Element
		{
			// When a text box is itself the common ancestor, its content is still visited even
			// though the state check fails.
			if (IsWritingEnabled(element) || this.commonParent == element)
			{
				// Inline shapes, pictures and charts take up one character position: a marker
				// character in find mode, otherwise a space. Floating ones take none.
				if (layout.IsFloating == false && this.commonParent.ElementType != ElementType.TextBox)  // floating layout elements have no inline position
				{
					writer.Write(this.mode == TxtWriterMode.InsertSpecialFindCharacters ? GetShapeSpecialCharacter(element.ElementType) : ' '); // the position of shapes is directly before the shape
				}

				if (visitContent != null)
				{
					visitContent(element);
				}
			}

			StopWriting(element);
		}

		private static char GetShapeSpecialCharacter(ElementType elementType)
		{
			switch (elementType)
			{
				case ElementType.Shape:
					return (char)0x08;

				case ElementType.Picture:
					return (char)0x01;

				default:
					return ' ';
			}
		}

		public virtual void Visit(DocumentModel document)
		{
			IsWritingEnabled(document);

			// All sections must be visited
			if (VisitElementCollection(document.Sections))
			{
				return;  // early exit, because all elements were visited
			}

			// Write all notes after the document body
			if (this.noteContext != null)
			{
				WriteAllNotes();
			}

			if (contentRange.IsCompleteDocument())
			{
				WriteAllHeadersFooters(document.Sections);
			}

			if (!StopWriting(document))
			{
				throw new InvalidOperationException("Writing current content range is not supported.");
			}
		}

		private void WriteAllNotes()
		{
			if (this.noteContext.HasFootnotes)
			{
				// A separator is written before all footnotes, then another before all endnotes. Each
				// note's mark is set first so that note marks inside its text print that mark.
				WriteNoteSeparator();
				foreach (var note in this.noteContext.Footnotes)
				{
					this.noteContext.CurrentNoteMark = note.Value;
					WriteNoteContent(note.Key);
				}
			}

			if (this.noteContext.HasEndnotes)
			{
				WriteNoteSeparator();
				foreach (var note in this.noteContext.Endnotes)
				{
					this.noteContext.CurrentNoteMark = note.Value;
					WriteNoteContent(note.Key);
				}
			}

			// Clearing the context lets numbering start fresh if notes turn up later, such as in
			// headers and footers.
			this.noteContext = null;
		}

		private void WriteNoteContent(Note note)
		{
			IsWritingEnabled(note);

			if (VisitElementCollection(note.Blocks))
			{
				return;  // early exit, because all elements were visited
			}

			StopWriting(note);
		}

		private void WriteNoteSeparator()
		{
			writer.WriteLine("---------------");
			writer.WriteLine();
			writer.WriteLine("------------------------------------------------------------");
			writer.WriteLine();
		}

		/// <summary>Visits all headers and footers of all sections</summary>
		/// <param name="sections">The section collection that contains the headers and footers to be written.</param>
		private void WriteAllHeadersFooters(SectionCollection sections)
		{
			if (this.mode == TxtWriterMode.InsertSpecialFindCharacters)
			{
				return; // headers and footers are never included in this writer mode.
			}

			var hfEnum = (HeaderFooterType[])Enum.GetValues(typeof(HeaderFooterType));
			// For all sections
			foreach (Section section in sections)
			{
				// For all header/footer types
				foreach (HeaderFooterType headerFooterType in hfEnum)
				{
					// For existing headers or footers
					HeaderFooter hf = section.HeadersFooters[headerFooterType];
					if (hf != null)
					{
						// Visit the header or footer
						hf.Accept(this);

						// Check if we can stop this procedure because the content range is written.
						if (StopWriting(hf))
						{
							return; // all headers and footers were visited (No need to continue!)
						}
					}
				}
			}
		}

		public virtual void Visit(Section section)
		{
			IsWritingEnabled(section);

			if (this.noteContext != null)
			{
				// Footnote and endnote numbering settings follow the current section. Counters
				// restart here only when the section asks for per-section numbering.
				this.noteContext.CurrentFootnoteSettings = section.FootnoteSettings;
				if (this.noteContext.CurrentFootnoteSettings.Numbering == NoteNumbering.RestartEachSection)
				{
					this.noteContext.FootnoteCounter = this.noteContext.CurrentFootnoteSettings.StartAt;
				}

				this.noteContext.CurrentEndnoteSettings = section.EndnoteSettings;
				if (this.noteContext.CurrentEndnoteSettings.Numbering == NoteNumbering.RestartEachSection)
				{
					this.noteContext.EndnoteCounter = this.noteContext.CurrentEndnoteSettings.StartAt;
				}
			}

			if (VisitElementCollection(section.Blocks))
			{
				return;  // early exit, because all elements were visited
			}

			// The end of a section should be marked with a page break later!
			if (this.mode == TxtWriterMode.InsertSpecialFindCharacters && IsWritingEnabled(section))
			{
				writer.Write((char)0x0c);
			}

			StopWriting(section);
		}

		public virtual void Visit(HeaderFooter headerFooter)
		{
			VisitElement(headerFooter);
		}

		public virtual void Visit(Paragraph paragraph)
		{
			IsWritingEnabled(paragraph);

			// Update sequential numbers
			sequentialFieldResolver.ParagraphStarted(paragraph);

			// Insert the list item char/number if required
			ListFormat listFormat = paragraph.ListFormat;
			if (listFormat.IsList)
			{
				bool insertTabAfterItem = listFormat.ListLevelFormat.TrailingCharacter == ListTrailingCharacter.Tab;
				if (this.listItems != null)
				{
					string listItemText = this.listItems.GetListItem(paragraph).ToString();
					// In find mode the trailing tab of the list text is cut, on the basis that
					// this tab is the last character of the item text.
					if (this.mode == TxtWriterMode.InsertSpecialFindCharacters & insertTabAfterItem)
					{
						listItemText = listItemText.Substring(0, listItemText.Length - 1);
					}
					writer.Write(listItemText);
				}
				else if (this.mode != TxtWriterMode.InsertSpecialFindCharacters & insertTabAfterItem)
				{
					writer.Write('\t');
				}
			}

			if (VisitElementCollection(paragraph.Inlines))
			{
				return;  // early exit, because all elements were visited
			}

			if (IsWritingEnabled(paragraph))
			{
				// Only write the paragraph break if all inlines are written.
				// And if the end position is not the beginning of the paragraph.
				if (this.contentRange.End.Parent != paragraph || this.contentRange.End.IsChildPosition == false)
				{
					writer.Write(paragraphBreak);
				}
			}

			StopWriting(paragraph);
		}

		public virtual void Visit(Table table)
		{
			VisitElement(table);
		}

		public virtual void Visit(TableRow tableRow)
		{
			VisitElement(tableRow);
		}

		public virtual void Visit(TableCell tableCell)
		{
			VisitElement(tableCell);
		}

		public virtual void Visit(PreservedDrawingElement preservedDrawingElement)
		{
			VisitElement(preservedDrawingElement);
		}

		public virtual void Visit(Shape shape)
		{
			VisitLayoutElement(shape, shape.Layout, null);
		}

		public void Visit(Group group)
		{
			VisitElement(group);
		}

		public virtual void Visit(TextBox textBox)
		{
			VisitLayoutElement(textBox, textBox.Layout, tb =>
			{
				// When the range lies inside this text box, its blocks are written inline.
				// Otherwise its content is only gathered into TextBoxParts for the caller.
				if (this.commonParent == textBox)
				{
					VisitElementCollection(textBox.Blocks);
				}
				else
				{
					if (tb.Blocks.Count > 0)
					{
						if (this.textBoxes == null)
						{
							this.textBoxes = new List<ContentRange>();
						}
						this.textBoxes.Add(tb.Content);
					}
				}
			});
		}

		public virtual void Visit(Picture picture)
		{
			VisitLayoutElement(picture, picture.Layout, null);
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
			IsWritingEnabled(field);

			// SEQ fields are resolved to their running numbers only when the range starts in a
			// paragraph. Otherwise they fall through to the other branches.
			if (field.FieldType == FieldType.Seq && contentRange.Start.Parent.ElementType == ElementType.Paragraph)
			{
				sequentialFieldResolver.Resolve(field).Accept(this);
			}
			else if (field.FieldType == FieldType.ListNum)
			{
				foreach (Inline inline in this.listItems != null ? field.GetResultInlines(this.listItems) : field.ResultInlines)
				{
					inline.Accept(this);
				}
			}
			else if (this.mode == TxtWriterMode.ExtractText && !FieldResolver.IsExternalPageRelated(field.FieldType))
			{
				foreach (Inline inline in FieldResolver.Resolve(field))
				{
					inline.Accept(this);
				}
			}
			else if (VisitElementCollection(this.isInFieldInstructionMode ? field.InstructionInlines : field.ResultInlines))
			{
				return;  // early exit, because all elements were visited
			}

			StopWriting(field);
		}

		public virtual void Visit(Hyperlink hyperlink)
		{
			VisitElement(hyperlink);
		}

		public virtual void Visit(Run run)
		{
			if (IsWritingEnabled(run))
			{
				string value;
				int startOffset = 0;

				ContentPosition startPos = contentRange.Start;
				if (startPos.Parent == run)
				{
					// The start is at the end of this run, so nothing is written. startOffset is
					// set to the full length so the end substring below stays in bounds.
					if (startPos.IsEnd)
					{
						value = String.Empty;
						startOffset = run.Text.Length;
					}
					else
					{
						value = run.Text.Substring(startPos.CharOffset, run.Text.Length - startPos.CharOffset);
						startOffset = startPos.CharOffset;
					}
				}
				else
				{
					value = run.Text;
				}

				// Calculate the length of the substring. The parent must  handled separately, because the offset of 
				// the start position must be taken into account.
				ContentPosition endPos = contentRange.End;
				if (endPos.Parent == run && endPos.IsEnd == false)
				{
					// The end offset counts from the start of the run, and value may already begin
					// at the start offset. Example: start 3, end 7 gives Substring(0, 4).
					value = value.Substring(0, (endPos.CharOffset - startOffset));
				}

				writer.Write(value);
			}

			StopWriting(run);
		}

		public virtual void Visit(SpecialCharacter breakElement)
		{
			if (IsWritingEnabled(breakElement))
			{
				switch (breakElement.CharacterType)
				{
					case SpecialCharacterType.Tab:
						writer.Write('\t');
						break;

					case SpecialCharacterType.ColumnBreak:
						writer.Write((char)0x0e);
						break;

					case SpecialCharacterType.LineBreak:
						writer.Write((char)0x0b);
						break;

					case SpecialCharacterType.PageBreak:
						writer.Write((char)0x0c);
						break;

					case SpecialCharacterType.NoteMark:
						// A note mark outside a note being written has no current mark, so "?" is
						// written.
						writer.Write(this.noteContext?.CurrentNoteMark ?? "?");
						break;

					default:
						writer.Write(paragraphBreak);
						break;
				}
			}

			StopWriting(breakElement);
		}

		public virtual void Visit(PreservedInline preservedInline)
		{
			IsWritingEnabled(preservedInline);

			if (this.mode != TxtWriterMode.InsertSpecialFindCharacters)
			{
				writer.Write(" ");
			}

			StopWriting(preservedInline);
		}

		public virtual void Visit(TableOfEntries toc)
		{
			VisitElement(toc);
		}

		public virtual void Visit(Note note)
		{
			// The context is created lazily at the first note, using the settings of that note's
			// section.
			if (this.noteContext == null)
			{
				Section section = (Section)note.GetParentOfType(ElementType.Section);
				this.noteContext = new NoteRenderingContext();
				this.noteContext.CurrentFootnoteSettings = section.FootnoteSettings;
				this.noteContext.FootnoteCounter = this.noteContext.CurrentFootnoteSettings.StartAt;
				this.noteContext.CurrentEndnoteSettings = section.EndnoteSettings;
				this.noteContext.EndnoteCounter = this.noteContext.CurrentEndnoteSettings.StartAt;
			}

			bool isWritingEnabled = IsWritingEnabled(note);

			string noteMark = this.noteContext.GenerateNoteMark(note, resetStyle: true);
			if (isWritingEnabled)
			{
				writer.Write(noteMark);
			}

			StopWriting(note);
		}

		public void Visit(BlockContentControl blockContentControl)
		{
			IsWritingEnabled(blockContentControl);

			if (VisitElementCollection(blockContentControl.Blocks))
			{
				return;  // early exit, because all elements were visited
			}

			StopWriting(blockContentControl);
		}

		public void Visit(InlineContentControl inlineContentControl)
		{
			IsWritingEnabled(inlineContentControl);

			if (VisitElementCollection(inlineContentControl.Inlines))
			{
				return;  // early exit, because all elements were visited
			}

			StopWriting(inlineContentControl);
		}

		public virtual void Visit(Chart chart)
		{
			VisitLayoutElement(chart, chart.Layout, null);
		}

		public void Visit(CommentStart commentStart)
		{
			VisitElement(commentStart);
		}

		public void Visit(CommentEnd commentEnd)
		{
			VisitElement(commentEnd);
		}

		public void Visit(Comment comment)
		{
			VisitElement(comment);
		}

		public void Visit(Tracking.MoveRangeSeparator moveRangeSeparator)
		{
			VisitElement(moveRangeSeparator);
		}

		public void Visit(AlignmentTab alignmentTab)
		{
			VisitElement(alignmentTab);
		}

		public static string ToText(ContentRange range)
		{
			// The invariant culture keeps the output the same whatever the thread's culture is.
			using (StringWriter writer = new StringWriter(CultureInfo.InvariantCulture))
			{
				new TxtWriter(range,
							  "\r\n",
							  writer,
							  range.IsCompleteDocument() ? TxtWriterMode.ExtractText : TxtWriterMode.InsertSpecialFindCharacters)
					.Write();

				return writer.ToString();
			}
		}

		private static bool IsInFieldInstructionMode(Element element)
		{
			Element parent;
			// Walks up to the root. The element is in instruction mode if any field above it holds
			// the branch in its instructions rather than its results.
			while ((parent = element.Parent) != null)
			{
				if (parent.ElementType == ElementType.Field && ((Field)parent).InstructionInlines.Contains(element))
				{
					return true;
				}

				element = element.Parent;
			}

			return false;
		}

		private enum WritingState
		{
			Before,
			BeforeWaitForEndElement,
			Writing,
			End,
		}
	}
}
