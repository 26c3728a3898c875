/*
 * Converts a content range of the document tree into plain text on a TextWriter by visiting
 * elements from the range's common ancestor. Visit methods call IsWritingEnabled on entry and
 * StopWriting on exit. These move a small state machine from before the range start, through
 * writing, to the end, and most output is gated on that state. Notes met during the walk are
 * written after the body, and headers and footers only for a whole-document range. Text boxes
 * outside the common ancestor are gathered into TextBoxParts. The mode chooses resolved fields and
 * list labels for export, or control characters that mark shapes, sections and breaks.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using RalsaLin.Document.CustomMarkups;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.Fields;
using RalsaLin.Document.NumberingImplementation;
using RalsaLin.Document.Rendering;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tables;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Visitors;


namespace RalsaLin.Document.Txt
{
internal class TxtWriter : IElementVisitor
{
	/// <summary>
	/// Before: the range start is not yet reached. BeforeWaitForEndElement: the start lies at an
	/// element's end, so writing begins when that element closes. Writing: inside the range. End:
	/// the range end has been passed and traversal unwinds.
	/// </summary>
	private enum WritingState
	{
		Before,
		BeforeWaitForEndElement,
		Writing,
		End
	}


	protected readonly ContentRange contentRange;
	private readonly string paragraphBreak;
	private readonly TextWriter writer;
	private readonly ListItemCollection listItems;
	private readonly TxtWriterMode mode;
	/// <summary>
	/// Computed once from both endpoints; if either lies inside a field instruction, fields are
	/// written from instruction inlines instead of results.
	/// </summary>
	private readonly bool isInFieldInstructionMode;
	private readonly SequentialFieldResolver sequentialFieldResolver;

	private WritingState writingState;
	private List<ContentRange> textBoxes;
	private Element commonParent;
	/// <summary>
	/// Created by the first visited note and cleared once the notes have been written.
	/// </summary>
	private NoteRenderingContext noteContext;


	/// <summary>
	/// Text boxes whose content is deferred are gathered lazily; an empty array stands in while
	/// none were found.
	/// </summary>
	public IEnumerable<ContentRange> TextBoxParts => (IEnumerable<ContentRange>)textBoxes ?? new ContentRange[0];


	public TxtWriter(ContentRange contentRange, string paragraphBreak, TextWriter writer, TxtWriterMode mode)
	{
		if (contentRange == null)
			throw new ArgumentNullException(nameof(contentRange));
		if (paragraphBreak == null)
			throw new ArgumentNullException(nameof(paragraphBreak));
		if (writer == null)
			throw new ArgumentNullException(nameof(writer));

		this.contentRange = contentRange;
		this.paragraphBreak = paragraphBreak;
		this.writer = writer;

		this.sequentialFieldResolver = new SequentialFieldResolver(contentRange.Start.Parent.Document);

		// List labels are computed only for ExportOnlyText; in other modes listItems stays null,
		// and paragraphs and LISTNUM fields fall back to tabs or stored results.
		if (mode == TxtWriterMode.ExportOnlyText)
			this.listItems = contentRange.Start.Parent.Document.CalculateListItems(false);

		this.isInFieldInstructionMode = IsInFieldInstructionMode(this.contentRange.Start.Parent) || IsInFieldInstructionMode(this.contentRange.End.Parent);

		this.mode = mode;
	}


	public void Write()
	{
		// Starting at the common ancestor lets both endpoints be seen in one walk; the state must
		// be End afterwards, or the range counts as not found.
		this.commonParent = this.contentRange.GetCommonAncestor();

		this.commonParent.Accept(this);

		if (this.writingState != WritingState.End)
			throw new InvalidOperationException("The end of current content range couldn't be found!");

		this.writer.Flush();
	}

	/// <summary>
	/// Entry check. In Before it starts writing when this element holds the start position, unless
	/// the start lies at its end; writing then waits for the element to close. In Writing, an end
	/// position in this element at offset 0 that is not at its end means the range ends before the
	/// element, so the state becomes End. Any other case inside the range keeps writing.
	/// </summary>
	protected bool IsWritingEnabled(Element currentElement)
	{
		switch (this.writingState)
		{
			case WritingState.Before:

				var startPosition = this.contentRange.Start;

				if (startPosition.Parent == currentElement)
				{
					if (startPosition.IsEnd)
					{
						this.writingState = WritingState.BeforeWaitForEndElement;
						return false;
					}
					this.writingState = WritingState.Writing;
					goto case WritingState.Writing;
				}
				return false;

			case WritingState.Writing:

				var endPosition = this.contentRange.End;
				if (endPosition.Parent == currentElement)
				{
					if (endPosition.IsEnd || endPosition.CharOffset > 0)
						return true;

					this.writingState = WritingState.End;
					return false;
				}
				return true;

			default:
				return false;

		}
	}

	/// <summary>
	/// Exit check that returns true once the range is finished. An element that holds the end
	/// position moves Writing to End. In the waiting state, closing the start element begins
	/// writing, and ends it at once if that element also holds the end.
	/// </summary>
	private bool StopWriting(Element currentElement)
	{
		switch (this.writingState)
		{
			case WritingState.Before:
				return false;

			case WritingState.BeforeWaitForEndElement:

				if (this.contentRange.Start.Parent == currentElement)
				{
					this.writingState = WritingState.Writing;
					goto case WritingState.Writing;
				}
				else if (this.contentRange.End.Parent == currentElement)
				{
					this.writingState = WritingState.End;
					return true;
				}
				return false;

			case WritingState.Writing:
				if (this.contentRange.End.Parent == currentElement)
				{
					this.writingState = WritingState.End;
					return true;
				}
				return false;

			default:
				return true;

		}
	}

	/// <summary>
	/// Containers write nothing of their own, so the entry and exit checks are used only for their
	/// state changes and their results are ignored.
	/// </summary>
	private void VisitElement(Element element)
	{
		this.IsWritingEnabled(element);
		if (element is IContentElement containerElement)
		{
			foreach (var collection in containerElement.Content)
				this.VisitElementCollection(collection);
		}
		this.StopWriting(element);
	}

	/// <summary>
	/// Returns true at the first item after which the state is End, so callers skip their trailing
	/// output and their exit check.
	/// </summary>
	private bool VisitElementCollection(ElementCollection collection)
	{
		foreach (var item in collection)
		{
			item.Accept(this);
			if (this.writingState == WritingState.End)
				return true;
		}

		return false;
	}

	/// <summary>
	/// Writes one placeholder for an inline, non-floating object that is in range or is itself the
	/// common ancestor, except when the common ancestor is a text box; visitContent runs under the
	/// same condition.
	/// </summary>
	private void VisitLayoutElement<T>(T element, Layout layout, Action<T> visitContent) where T : Element
	{
		if (this.IsWritingEnabled(element) || this.commonParent == element)
		{
			if (!layout.IsFloating && commonParent.ElementType != ElementType.TextBox )
				writer.Write(mode == TxtWriterMode.InsertSpecialFindCharacters ? GetShapeSpecialCharacter(element.ElementType) : ' ');

			if (visitContent != null)
				visitContent(element);
		}
		this.StopWriting(element);
	}

	/// <summary>
	/// Shapes and pictures get distinct control characters; any other type gets a space.
	/// </summary>
	private static char GetShapeSpecialCharacter(ElementType elementType)
	{
		switch (elementType)
		{
			case ElementType.Shape:
				return '\u0008';
			case ElementType.Picture:
				return '\u0001';
			default:
				return ' ';
		}
	}

	/// <summary>
	/// Notes follow the body, and headers and footers only for a whole-document range; the final
	/// exit check must report the end, or the range is rejected.
	/// </summary>
	public virtual void Visit(DocumentModel document)
	{
		this.IsWritingEnabled(document);

		if (this.VisitElementCollection(document.Sections))
			return;

		if (this.noteContext != null)
			WriteAllNotes();

		if (this.contentRange.IsCompleteDocument())
			WriteAllHeadersFooters(document.Sections);

		if (!this.StopWriting(document))
			throw new InvalidOperationException("Writing current content range is not supported.");
	}

	/// <summary>
	/// Writes a separator block and the footnotes, then one and the endnotes. Clearing the
	/// context afterwards keeps notes from being written twice.
	/// </summary>
	private void WriteAllNotes()
	{
		if (this.noteContext.HasFootnotes)
		{
			WriteNoteSeparator();
			foreach (var footnote in this.noteContext.Footnotes)
			{
				this.noteContext.CurrentNoteMark = footnote.Value;
				WriteNoteContent(footnote.Key);
			}
		}

		if (this.noteContext.HasEndnotes)
		{
			WriteNoteSeparator();
			foreach (var endnote in this.noteContext.Endnotes)
			{
				this.noteContext.CurrentNoteMark = endnote.Value;
				WriteNoteContent(endnote.Key);
			}
		}

		this.noteContext = null;
	}

	private void WriteNoteContent(Note note)
	{
		this.IsWritingEnabled(note);

		if (this.VisitElementCollection(note.Blocks))
			return;

		this.StopWriting(note);
	}

	private void WriteNoteSeparator()
	{
		writer.WriteLine("---------------");
		writer.WriteLine();
		writer.WriteLine("------------------------------------------------------------");
		writer.WriteLine();
	}


	/// <summary>
	/// Every section is asked for every header/footer type in enum order, and the walk stops once
	/// the exit check reports the range end.
	/// </summary>
	private void WriteAllHeadersFooters(SectionCollection sections)
	{
		if (mode == TxtWriterMode.InsertSpecialFindCharacters)
			return;

		var allHeaderFooterTypes = (HeaderFooterType[])Enum.GetValues(typeof(HeaderFooterType));

		foreach (var section in sections)
		{
			foreach (var headerFooterType in allHeaderFooterTypes)
			{
				var headerFooter = section.HeadersFooters[headerFooterType];
				if (headerFooter != null)
				{
					headerFooter.Accept(this);
					if (StopWriting(headerFooter))
						return;
				}
			}
		}
	}

	public virtual void Visit(Section section)
	{
		this.IsWritingEnabled(section);

		// A counter restarts at StartAt only when its numbering restarts each section; otherwise
		// it carries over from the previous section.
		if (this.noteContext != null)
		{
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

		if (this.VisitElementCollection(section.Blocks))
			return;

		// A form feed marks the end of each section that is still in range.
		if (this.mode == TxtWriterMode.InsertSpecialFindCharacters && this.IsWritingEnabled(section))
			writer.Write('\f');

		this.StopWriting(section);
	}

	public virtual void Visit(HeaderFooter headerFooter)
	{
		this.VisitElement(headerFooter);
	}

	public virtual void Visit(Paragraph paragraph)
	{
		this.IsWritingEnabled(paragraph);

		// Tells the SEQ resolver that a paragraph begins before its inlines, and any SEQ fields
		// among them, are visited.
		this.sequentialFieldResolver.ParagraphStarted(paragraph);

		var listFormat = paragraph.ListFormat;
		if (listFormat.IsList)
		{
			var hasTab = listFormat.ListLevelFormat.TrailingCharacter == ListTrailingCharacter.Tab;

			// With computed list items the full label is written before the content; without them
			// only a tab stands in for a tab-terminated label.
			if (listItems != null)
			{
				var listItemText = listItems.GetListItem(paragraph).ToString();
				if (mode == TxtWriterMode.InsertSpecialFindCharacters & hasTab)
					listItemText = listItemText.Substring(0, listItemText.Length - 1);

				writer.Write(listItemText);
			}
			else if (mode != TxtWriterMode.InsertSpecialFindCharacters & hasTab)
			{
				writer.Write('\t');
			}
		}

		if (this.VisitElementCollection(paragraph.Inlines))
			return;

		// Checked again after the inlines because the end may lie in this paragraph; the break is
		// omitted when the range ends at a child position inside it.
		if (this.IsWritingEnabled(paragraph))
		{
			if (this.contentRange.End.Parent != paragraph || !this.contentRange.End.IsChildPosition)
				writer.Write(paragraphBreak);
		}

		this.StopWriting(paragraph);
	}

	public virtual void Visit(Table table)
	{
		this.VisitElement(table);
	}

	public virtual void Visit(TableRow tableRow)
	{
		this.VisitElement(tableRow);
	}

	public virtual void Visit(TableCell tableCell)
	{
		this.VisitElement(tableCell);
	}

	public virtual void Visit(PreservedDrawingElement preservedDrawingElement)
	{
		this.VisitElement(preservedDrawingElement);
	}

	public virtual void Visit(Shape shape)
	{
		this.VisitLayoutElement(shape, shape.Layout, null);
	}

	public void Visit(Group group)
	{
		this.VisitElement(group);
	}

	public virtual void Visit(TextBox textBox)
	{
		this.VisitLayoutElement(textBox, textBox.Layout, tb =>
		{
			// A range inside this very text box writes its blocks inline; otherwise a non-empty
			// text box's content range is queued for TextBoxParts.
			if (this.commonParent == textBox)
			{
				this.VisitElementCollection(textBox.Blocks);
			}
			else
			{
				if (tb.Blocks.Count > 0)
				{
					if (this.textBoxes == null)
						this.textBoxes = new List<ContentRange>();
					this.textBoxes.Add(tb.Content);
				}
			}

		});
	}

	public virtual void Visit(Picture picture)
	{
		this.VisitLayoutElement(picture, picture.Layout, null);
	}

	public virtual void Visit(BookmarkStart bookmarkStart)
	{
		this.VisitElement(bookmarkStart);
	}

	public virtual void Visit(BookmarkEnd bookmarkEnd)
	{
		this.VisitElement(bookmarkEnd);
	}

	public virtual void Visit(Field field)
	{
		this.IsWritingEnabled(field);

		// SEQ fields are renumbered only when the range starts at the document itself. ListNum
		// fields use computed labels when they are available. In ExportOnlyText mode, other fields
		// except external page-related ones go through FieldResolver. Only the last branch stops
		// early at the range end.
		if (field.FieldType == FieldType.Seq && this.contentRange.Start.Parent.ElementType == ElementType.Document)
		{
			this.sequentialFieldResolver.Resolve(field).Accept(this);
		}
		else if (field.FieldType == FieldType.ListNum)
		{
			var inlines = listItems != null ? field.GetResultInlines(listItems) : field.ResultInlines;

			foreach (var item in inlines)
				item.Accept(this);
		}
		else if (mode == TxtWriterMode.ExportOnlyText && !FieldResolver.IsExternalPageRelated(field.FieldType))
		{
			var inlines = FieldResolver.Resolve(field);
			foreach (var item in inlines)
				item.Accept(this);
		}
		else if (this.VisitElementCollection(this.isInFieldInstructionMode ? field.InstructionInlines : field.ResultInlines))
		{
			return;
		}

		this.StopWriting(field);
	}

	public virtual void Visit(Hyperlink hyperlink)
	{
		this.VisitElement(hyperlink);
	}

	public virtual void Visit(Run run)
	{
		var isWritingEnabled = this.IsWritingEnabled(run);
		if (isWritingEnabled)
		{
			string text;
			// Example: with text "Hello world", a start at offset 6 and an end at offset 9 in this
			// run, the start cut gives "world" with startOffset 6, and Substring(0, 9 - 6) then
			// gives "wor".
			int startOffset = 0;

			var startPosition = this.contentRange.Start;
			if (startPosition.Parent == run)
			{
				// A start at the run's end yields nothing, and startOffset becomes the full
				// length.
				if (startPosition.IsEnd)
				{
					text = string.Empty;
					startOffset = run.Text.Length;
				}
				else
				{
					text = run.Text.Substring(startPosition.CharOffset, run.Text.Length - startPosition.CharOffset);
					startOffset = startPosition.CharOffset;
				}
			}
			else
			{
				text = run.Text;
			}

			var endPosition = this.contentRange.End;
			if (endPosition.Parent == run)
			{
				if (!endPosition.IsEnd)
					text = text.Substring(0, endPosition.CharOffset - startOffset);
			}

			writer.Write(text);
		}

		StopWriting(run);
	}

	public virtual void Visit(SpecialCharacter breakElement)
	{
		var isWritingEnabled = this.IsWritingEnabled(breakElement);

		if (isWritingEnabled)
		{
			switch (breakElement.CharacterType)
			{
				case SpecialCharacterType.Tab:
					writer.Write('\t');
					break;

				case SpecialCharacterType.ColumnBreak:
					writer.Write('\x000E');
					break;

				case SpecialCharacterType.LineBreak:
					writer.Write('\v');
					break;

				case SpecialCharacterType.PageBreak:
					writer.Write('\f');
					break;

				case SpecialCharacterType.NoteMark:
					// WriteAllNotes sets the current mark before each note body; with no note
					// context a question mark is written.
					writer.Write(noteContext?.CurrentNoteMark ?? "?");
					break;

				default:
					writer.Write(paragraphBreak);
					break;
			}
		}

		this.StopWriting(breakElement);
	}

	public virtual void Visit(PreservedInline preservedInline)
	{
		this.IsWritingEnabled(preservedInline);
		if (mode != TxtWriterMode.InsertSpecialFindCharacters)
			writer.Write(" ");

		this.StopWriting(preservedInline);
	}

	public virtual void Visit(TableOfEntries toc)
	{
		this.VisitElement(toc);
	}

	public virtual void Visit(Note note)
	{
		// The first note creates the context and seeds both counters from its section's StartAt
		// values.
		if (this.noteContext == null)
		{
			var section = (Section)note.GetParentOfType(ElementType.Section);
			this.noteContext = new NoteRenderingContext();
			this.noteContext.CurrentFootnoteSettings = section.FootnoteSettings;
			this.noteContext.FootnoteCounter = this.noteContext.CurrentFootnoteSettings.StartAt;
			this.noteContext.CurrentEndnoteSettings = section.EndnoteSettings;
			this.noteContext.EndnoteCounter = this.noteContext.CurrentEndnoteSettings.StartAt;
		}

		bool isWritingEnabled = this.IsWritingEnabled(note);

		// A mark is generated for every visited note, whether or not that note falls in the range.
		string noteMark = this.noteContext.GenerateNoteMark(note, true);
		if (isWritingEnabled)
			writer.Write(noteMark);

		this.StopWriting(note);
	}

	public void Visit(BlockContentControl blockContentControl)
	{
		this.IsWritingEnabled(blockContentControl);

		if (this.VisitElementCollection(blockContentControl.Blocks))
			return;

		StopWriting(blockContentControl);
	}

	public void Visit(InlineContentControl inlineContentControl)
	{
		this.IsWritingEnabled(inlineContentControl);

		if (this.VisitElementCollection(inlineContentControl.Inlines))
			return;

		this.StopWriting(inlineContentControl);
	}

	public virtual void Visit(Chart chart)
	{
		this.VisitLayoutElement(chart, chart.Layout, null);
	}

	public void Visit(CommentStart commentStart)
	{
		this.VisitElement(commentStart);
	}

	public void Visit(CommentEnd commentEnd)
	{
		this.VisitElement(commentEnd);
	}

	public void Visit(Comment comment)
	{
		this.VisitElement(comment);
	}

	public void Visit(MoveRangeSeparator moveRangeSeparator)
	{
		this.VisitElement(moveRangeSeparator);
	}

	public void Visit(AlignmentTab alignmentTab)
	{
		this.VisitElement(alignmentTab);
	}

	public static string ToText(ContentRange range)
	{
		using (var writer = new StringWriter(CultureInfo.InvariantCulture))
		{
			// Whole-document ranges export resolved text, partial ranges use special-find
			// characters, and paragraphs end with CR LF.
			new TxtWriter(range, "\r\n", writer, range.IsCompleteDocument() ? TxtWriterMode.ExportOnlyText : TxtWriterMode.InsertSpecialFindCharacters).Write();
			return writer.ToString();
		}
	}

	/// <summary>
	/// Walks up the ancestors and returns true when some Field ancestor lists the element on the
	/// path below it among its instruction inlines.
	/// </summary>
	private static bool IsInFieldInstructionMode(Element element)
	{
		Element parent;
		while ((parent = element.Parent) != null)
		{
			if (parent.ElementType == ElementType.Field && ((Field)parent).InstructionInlines.Contains(element))
				return true;
			element = element.Parent;
		}

		return false;
	}
}
}
