namespace RalsaLin.Document.Visitors
{
	using System;

	using RalsaLin.Document.Drawing;
	using RalsaLin.Document.Internal;

	using ElementNode = RalsaLin.Document.Internal.ElementNode;

	/// <summary>
	/// Insert visitor that adds an element.
	/// </summary>
	internal sealed class InsertElementVisitor : InsertVisitor
	{
		private ElementNode insertingElement;

		#region internal constructor
		/// <summary>
		/// Initializes a new instance of the <see cref="InsertElementVisitor"/> class.
		/// </summary>
		/// <param name="position">The content position.</param>
		/// <param name="insertingElement">The element to insert.</param>
		internal InsertElementVisitor(ContentPosition position, Element insertingElement)
			: base(position)
		{
			// The cast assumes every Element passed in is an ElementNode. Any other Element fails
			// here with InvalidCastException.
			this.insertingElement = (ElementNode)insertingElement;

			// The import mapping from the source document to the target document is set before any
			// insert. Adding a node from another document needs this mapping, and it replaces any
			// mapping that was set earlier.
			position.Parent.Document.ImportMap =
				new ImportMapping(insertingElement.Document, position.Parent.Document, true);
		}
		#endregion

		#region Reset method
		/// <summary>
		/// Reset this instance for new inserting element and content position.
		/// </summary>
		/// <param name="nextInsertingElement">The new element to insert.</param>
		/// <param name="position">The new content position.</param>
		/// <returns>Reset instance.</returns>
		public InsertElementVisitor Reset(Element nextInsertingElement, ContentPosition position)
		{
			// Reset changes the element and the base position. The import map is set again only
			// when the source or target document changes, so elements of one document keep the
			// mappings (styles, list numbering) gathered for the elements before them.
			this.insertingElement = (ElementNode)nextInsertingElement;
			this.Reset(position);
			var importMap = position.Parent.Document.ImportMap;
			if (importMap == null || importMap.SourceDocument != nextInsertingElement.Document || importMap.DestinationDocument != position.Parent.Document)
				position.Parent.Document.ImportMap =
					new ImportMapping(nextInsertingElement.Document, position.Parent.Document, true);
			return this;
		}
		#endregion

		#region protected methods to insert into specific node type
		/// <summary>
		/// Inserts to document.
		/// </summary>
		/// <param name="document">The document.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToDocument(ElementNode document)
		{
			switch (this.insertingElement.ElementType)
			{
				case ElementType.Document:
				case ElementType.Section:
					// A document or section is added to the document's own children, the same as
					// the section level.
					return document.Add(true, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.HeaderFooter:
				case ElementType.Paragraph:
				case ElementType.TableOfEntries:
				case ElementType.Table:
				case ElementType.TableRow:
				case ElementType.TableCell:
				case ElementType.BookmarkStart:
				case ElementType.BookmarkEnd:
				case ElementType.Field:
				case ElementType.Hyperlink:
				case ElementType.Shape:
				case ElementType.Group:
				case ElementType.TextBox:
				case ElementType.Picture:
				case ElementType.Run:
				case ElementType.SpecialCharacter:
				case ElementType.PreservedInline:
				case ElementType.BlockContentControl:
				case ElementType.InlineContentControl:
				case ElementType.Chart:
				case ElementType.CommentStart:
				case ElementType.CommentEnd:
				case ElementType.AlignmentTab:
					// Every other type needs a section, so an existing one is reused or a new one
					// is added at the AtEnd side.
					return this.InsertToSection(document.GetOrAdd(true, this.AtEnd, ElementType.Section));

				default:
					throw NewNotSupportedInsertException(document, this.insertingElement);
			}
		}

		/// <summary>
		/// Inserts to section.
		/// </summary>
		/// <param name="section">The section.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		/// <exception cref="InvalidOperationException">Section is not found to hold header/footer.</exception>
		protected override ContentPosition InsertToSection(ElementNode section)
		{
			switch (this.insertingElement.ElementType)
			{
				case ElementType.Document:
				case ElementType.Section:
					// A section inserted into a section becomes its sibling, because sections do
					// not nest.
					return section.Add(false, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.HeaderFooter:
					return this.InsertHeaderFooterTo(section);

				case ElementType.Paragraph:
				case ElementType.TableOfEntries:
				case ElementType.Table:
				case ElementType.BlockContentControl:
					return section.Add(true, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.TableRow:
				case ElementType.TableCell:
					// Rows and cells need a table, so one is reused or created at the AtEnd side
					// first.
					return this.InsertToTable(section.GetOrAdd(true, this.AtEnd, ElementType.Table));

				case ElementType.BookmarkStart:
				case ElementType.BookmarkEnd:
				case ElementType.Field:
				case ElementType.Hyperlink:
				case ElementType.Shape:
				case ElementType.Group:
				case ElementType.TextBox:
				case ElementType.Picture:
				case ElementType.Run:
				case ElementType.SpecialCharacter:
				case ElementType.PreservedInline:
				case ElementType.InlineContentControl:
				case ElementType.Chart:
				case ElementType.CommentStart:
				case ElementType.CommentEnd:
				case ElementType.AlignmentTab:
					// Inline content needs a paragraph to hold it.
					return this.InsertToParagraph(section.GetOrAdd(true, this.AtEnd, ElementType.Paragraph));

				default:
					throw NewNotSupportedInsertException(section, this.insertingElement);
			}
		}

		/// <summary>
		/// Inserts to header footer.
		/// </summary>
		/// <param name="headerFooter">The header footer.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToHeaderFooter(ElementNode headerFooter)
		{
			switch (this.insertingElement.ElementType)
			{
				case ElementType.Document:
				case ElementType.Section:
				case ElementType.Paragraph:
				case ElementType.TableOfEntries:
				case ElementType.Table:
				case ElementType.BlockContentControl:
					return headerFooter.Add(true, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.HeaderFooter:
					return this.InsertHeaderFooterTo(headerFooter);

				case ElementType.TableRow:
				case ElementType.TableCell:
					return this.InsertToTable(headerFooter.GetOrAdd(true, this.AtEnd, ElementType.Table));

				case ElementType.BookmarkStart:
				case ElementType.BookmarkEnd:
				case ElementType.Field:
				case ElementType.Hyperlink:
				case ElementType.Shape:
				case ElementType.Group:
				case ElementType.TextBox:
				case ElementType.Picture:
				case ElementType.Run:
				case ElementType.SpecialCharacter:
				case ElementType.PreservedInline:
				case ElementType.InlineContentControl:
				case ElementType.Chart:
				case ElementType.CommentStart:
				case ElementType.CommentEnd:
				case ElementType.AlignmentTab:
					return this.InsertToParagraph(headerFooter.GetOrAdd(true, this.AtEnd, ElementType.Paragraph));

				default:
					throw NewNotSupportedInsertException(headerFooter, this.insertingElement);
			}
		}

		/// <summary>
		/// Inserts to table contents.
		/// </summary>
		/// <param name="tableOfEntries">The table contents.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToTableOfEntries(ElementNode tableOfEntries)
		{
			switch (this.insertingElement.ElementType)
			{
				case ElementType.Document:
				case ElementType.Section:
					// A table of entries directly under a section is split, so the new section
					// lands between the two halves.
					if (tableOfEntries.HasParent(ElementType.Section))
					{
						return this.InsertToSection(tableOfEntries.Break(this.AtEnd));
					}

					return tableOfEntries.Add(true, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.HeaderFooter:
					return this.InsertHeaderFooterTo(tableOfEntries);

				case ElementType.TableOfEntries:
				case ElementType.Table:
				case ElementType.BlockContentControl:
					return tableOfEntries.Add(false, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.Paragraph:
					// AtChildren decides whether the paragraph becomes an entry inside the table
					// of entries or a sibling of it.
					return tableOfEntries.Add(this.AtChildren, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.TableRow:
				case ElementType.TableCell:
					// A table for rows or cells is taken beside the table of entries, not inside
					// it.
					return this.InsertToTable(tableOfEntries.GetOrAdd(false, this.AtEnd, ElementType.Table));

				case ElementType.BookmarkStart:
				case ElementType.BookmarkEnd:
				case ElementType.Field:
				case ElementType.Hyperlink:
				case ElementType.Shape:
				case ElementType.Group:
				case ElementType.TextBox:
				case ElementType.Picture:
				case ElementType.Run:
				case ElementType.SpecialCharacter:
				case ElementType.PreservedInline:
				case ElementType.InlineContentControl:
				case ElementType.Chart:
				case ElementType.CommentStart:
				case ElementType.CommentEnd:
				case ElementType.AlignmentTab:
					return this.InsertToParagraph(tableOfEntries.GetOrAdd(this.AtChildren, this.AtEnd, ElementType.Paragraph));

				default:
					throw NewNotSupportedInsertException(tableOfEntries, this.insertingElement);
			}
		}

		/// <summary>
		/// Inserts to table.
		/// </summary>
		/// <param name="table">The table.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToTable(ElementNode table)
		{
			switch (this.insertingElement.ElementType)
			{
				case ElementType.Document:
				case ElementType.Section:
					// Inside a header or footer no split is done. The section is simply added next
					// to the table.
					if (!table.IsOrHasAncestor(ElementType.HeaderFooter))
					{
						// A top-level table is split, and the section lands between the two
						// halves.
						if (table.HasParent(ElementType.Section))
						{
							return this.InsertToSection(table.Break(this.AtEnd));
						}

						if (table.TryGetAncestorChild(ElementType.Table, true, out ElementNode matchParent))
						{
							// Reaching an enclosing table from inside a cell forces insertion
							// before the split point. This assignment changes AtEnd for every
							// later step of this visit, not just this call.
							return this.InsertToTable(matchParent.Break(this.AtEnd = false));
						}
					}

					return table.Add(false, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.HeaderFooter:
					return this.InsertHeaderFooterTo(table);

				case ElementType.TableOfEntries:
					if (!table.IsOrHasAncestor(ElementType.HeaderFooter))
					{
						if (table.HasParent(ElementType.Section))
						{
							// Directly under a section, the table of entries goes next to the
							// table without a split.
							return table.Add(false, this.AtEnd, this.insertingElement).ContentEnd;
						}

						if (table.TryGetAncestorChild(ElementType.Table, true, out ElementNode matchParent))
						{
							return this.InsertToTable(matchParent.Break(this.AtEnd = false));
						}
					}

					return table.Add(false, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.Paragraph:
				case ElementType.Table:
				case ElementType.BlockContentControl:
					return table.Add(false, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.TableRow:
					// Only rows are added inside the table itself. Other block content goes beside
					// it.
					return table.Add(true, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.TableCell:
					return this.InsertToTableRow(table.GetOrAdd(true, this.AtEnd, ElementType.TableRow));

				case ElementType.BookmarkStart:
				case ElementType.BookmarkEnd:
				case ElementType.Field:
				case ElementType.Hyperlink:
				case ElementType.Shape:
				case ElementType.Group:
				case ElementType.TextBox:
				case ElementType.Picture:
				case ElementType.Run:
				case ElementType.SpecialCharacter:
				case ElementType.PreservedInline:
				case ElementType.InlineContentControl:
				case ElementType.Chart:
				case ElementType.CommentStart:
				case ElementType.CommentEnd:
				case ElementType.AlignmentTab:
					var paragraph = table.GetOrAdd(false, this.AtEnd, ElementType.Paragraph);
					// The paragraph was taken on the side of the table given by AtEnd. Flipping
					// AtEnd puts the new content at the edge nearest the table, so it stays next
					// to the insertion point.
					this.AtEnd = !this.AtEnd;
					return this.InsertToParagraph(paragraph);

				default:
					throw NewNotSupportedInsertException(table, this.insertingElement);
			}
		}

		/// <summary>
		/// Inserts to table row.
		/// </summary>
		/// <param name="tableRow">The table row.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToTableRow(ElementNode tableRow)
		{
			switch (this.insertingElement.ElementType)
			{
				case ElementType.Document:
				case ElementType.Section:
				case ElementType.TableOfEntries:
					if (!tableRow.IsOrHasAncestor(ElementType.HeaderFooter))
					{
						// Outside headers and footers, the enclosing top-level table is split
						// before this row's table, so the content ends up outside the table.
						if (tableRow.TryGetAncestorChild(ElementType.Table, true, out ElementNode matchParent))
						{
							return this.InsertToTable(matchParent.Break(this.AtEnd = false));
						}
					}

					// Inside a header or footer, or with no table ancestor found, the content
					// falls back to a cell of this row.
					return this.InsertToTableCell(tableRow.GetOrAdd(true, this.AtEnd, ElementType.TableCell));

				case ElementType.HeaderFooter:
					return this.InsertHeaderFooterTo(tableRow);

				case ElementType.Paragraph:
				case ElementType.Table:
				case ElementType.BookmarkStart:
				case ElementType.BookmarkEnd:
				case ElementType.Field:
				case ElementType.Hyperlink:
				case ElementType.Shape:
				case ElementType.Group:
				case ElementType.TextBox:
				case ElementType.Picture:
				case ElementType.Run:
				case ElementType.SpecialCharacter:
				case ElementType.PreservedInline:
				case ElementType.BlockContentControl:
				case ElementType.InlineContentControl:
				case ElementType.Chart:
				case ElementType.CommentStart:
				case ElementType.CommentEnd:
				case ElementType.AlignmentTab:
					return this.InsertToTableCell(tableRow.GetOrAdd(true, this.AtEnd, ElementType.TableCell));

				case ElementType.TableRow:
					// A row inserted into a row goes beside it, and a cell goes inside it.
					return tableRow.Add(false, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.TableCell:
					return tableRow.Add(true, this.AtEnd, this.insertingElement).ContentEnd;

				default:
					throw NewNotSupportedInsertException(tableRow, this.insertingElement);
			}
		}

		/// <summary>
		/// Inserts to table cell.
		/// </summary>
		/// <param name="tableCell">The table cell.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToTableCell(ElementNode tableCell)
		{
			switch (this.insertingElement.ElementType)
			{
				case ElementType.Document:
				case ElementType.Section:
				case ElementType.TableOfEntries:
					if (!tableCell.IsOrHasAncestor(ElementType.HeaderFooter))
					{
						if (tableCell.TryGetAncestorChild(ElementType.Table, true, out ElementNode matchParent))
						{
							return this.InsertToTable(matchParent.Break(this.AtEnd = false));
						}
					}

					return tableCell.Add(true, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.HeaderFooter:
					return this.InsertHeaderFooterTo(tableCell);

				case ElementType.Paragraph:
				case ElementType.Table:
				case ElementType.BlockContentControl:
					return tableCell.Add(true, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.TableRow:
					return this.InsertToTable(tableCell.GetOrAdd(true, this.AtEnd, ElementType.Table));

				case ElementType.TableCell:
					// A cell inserted into a cell goes beside it in the same row.
					return tableCell.Add(false, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.BookmarkStart:
				case ElementType.BookmarkEnd:
				case ElementType.Field:
				case ElementType.Hyperlink:
				case ElementType.Shape:
				case ElementType.Group:
				case ElementType.TextBox:
				case ElementType.Picture:
				case ElementType.Run:
				case ElementType.SpecialCharacter:
				case ElementType.PreservedInline:
				case ElementType.InlineContentControl:
				case ElementType.Chart:
				case ElementType.CommentStart:
				case ElementType.CommentEnd:
				case ElementType.AlignmentTab:
					return this.InsertToParagraph(tableCell.GetOrAdd(true, this.AtEnd, ElementType.Paragraph));

				default:
					throw NewNotSupportedInsertException(tableCell, this.insertingElement);
			}
		}

		/// <summary>
		/// Inserts to paragraph.
		/// </summary>
		/// <param name="paragraph">The paragraph.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToParagraph(ElementNode paragraph)
		{
			switch (this.insertingElement.ElementType)
			{
				case ElementType.Document:
				case ElementType.Section:
					if (!paragraph.IsOrHasAncestor(ElementType.HeaderFooter))
					{
						if (paragraph.HasParent(ElementType.Section))
						{
							return this.InsertToSection(paragraph.Break(this.AtEnd));
						}

						if (paragraph.TryGetAncestorChild(ElementType.Table, true, out ElementNode matchParent))
						{
							return this.InsertToTable(matchParent.Break(this.AtEnd = false));
						}

						// A paragraph at the edge of a table of entries goes to the table of
						// entries' parent, so the section is placed outside it.
						if (paragraph.IsLastOrFirstDescendantOf(this.AtEnd, ElementType.TableOfEntries, out ElementNode t))
						{
							return this.InsertToTableOfEntries(t.ParentNode);
						}
					}

					return paragraph.Add(false, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.HeaderFooter:
					return this.InsertHeaderFooterTo(paragraph);

				case ElementType.TableOfEntries:
					if (!paragraph.IsOrHasAncestor(ElementType.HeaderFooter))
					{
						if (paragraph.HasParent(ElementType.Section))
						{
							return paragraph.Add(false, this.AtEnd, this.insertingElement).ContentEnd;
						}

						if (paragraph.TryGetAncestorChild(ElementType.Table, true, out ElementNode matchParent))
						{
							return this.InsertToTable(matchParent.Break(this.AtEnd = false));
						}

						if (paragraph.IsLastOrFirstDescendantOf(this.AtEnd, ElementType.TableOfEntries, out ElementNode t))
						{
							return this.InsertToTableOfEntries(t.ParentNode);
						}
					}

					return paragraph.Add(false, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.Table:
					// A table at the edge of a table of entries goes outside it, next to the table
					// of entries.
					if (paragraph.IsLastOrFirstDescendantOf(this.AtEnd, ElementType.TableOfEntries, out ElementNode tableParent))
					{
						return this.InsertToTableOfEntries(tableParent.ParentNode);
					}

					return paragraph.Add(false, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.Paragraph:
				case ElementType.BlockContentControl:
					var contentEnd = paragraph.Add(false, this.AtEnd, this.insertingElement).ContentEnd;

					// When inserting after the paragraph, at child level, or into a paragraph with
					// no parent, the position after the new content is returned. Otherwise a
					// paragraph was added before this one, and the caller continues at the start
					// of the original paragraph.
					if (this.AtEnd || this.AtChildren || paragraph.ParentNode == null)
					{
						return contentEnd;
					}

					return paragraph.ContentStart;

				case ElementType.TableRow:
				case ElementType.TableCell:
					return this.InsertToTable(paragraph.GetOrAdd(false, this.AtEnd, ElementType.Table));

				case ElementType.BookmarkStart:
				case ElementType.BookmarkEnd:
				case ElementType.Field:
				case ElementType.Hyperlink:
				case ElementType.Shape:
				case ElementType.Group:
				case ElementType.Picture:
				case ElementType.Run:
				case ElementType.SpecialCharacter:
				case ElementType.PreservedInline:
				case ElementType.InlineContentControl:
				case ElementType.Chart:
				case ElementType.CommentStart:
				case ElementType.CommentEnd:
				case ElementType.AlignmentTab:
					return paragraph.Add(true, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.TextBox:
					var textBoxParent = paragraph.GetSelfOrAncestor(ElementType.TextBox);
					if (textBoxParent != null)
					{
						// A text box inside a text box is not nested. At the edge of the enclosing
						// text box, the new one is placed beside it. Anywhere else inside that text
						// box the insert throws instead.
						if (paragraph.IsLastOrFirstDescendantOf(this.AtEnd, ElementType.TextBox, out ElementNode tp))
						{
							return this.InsertToTextBox(textBoxParent);
						}

						throw new NotSupportedException("Nested TextBoxes are not supported.");
					}

					return paragraph.Add(true, this.AtEnd, this.insertingElement).ContentEnd;

				default:
					throw NewNotSupportedInsertException(paragraph, this.insertingElement);
			}
		}

		/// <summary>
		/// Inserts to run.
		/// </summary>
		/// <param name="run">The run.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToRun(ElementNode run)
		{
			// The run is split at CharOffset, and the insert continues as for any inline at the
			// split point.
			return this.InsertToInline(run.Break(this.CharOffset));
		}

		/// <summary>
		/// Inserts to special character.
		/// </summary>
		/// <param name="specialCharacter">The special character.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToSpecialCharacter(ElementNode specialCharacter)
		{
			return this.InsertToInline(specialCharacter);
		}

		/// <summary>
		/// Inserts to field.
		/// </summary>
		/// <param name="field">The field.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToField(ElementNode field)
		{
			switch (this.insertingElement.ElementType)
			{
				case ElementType.Document:
				case ElementType.Section:
				case ElementType.HeaderFooter:
				case ElementType.Paragraph:
				case ElementType.TableOfEntries:
				case ElementType.Table:
				case ElementType.TableRow:
				case ElementType.TableCell:
				case ElementType.BlockContentControl:
					// Block content cannot go inside a field, so the field is treated like any
					// other inline.
					return this.InsertToInline(field);

				case ElementType.BookmarkStart:
				case ElementType.BookmarkEnd:
				case ElementType.Field:
				case ElementType.Hyperlink:
				case ElementType.Shape:
				case ElementType.Group:
				case ElementType.TextBox:
				case ElementType.Picture:
				case ElementType.Run:
				case ElementType.SpecialCharacter:
				case ElementType.PreservedInline:
				case ElementType.InlineContentControl:
				case ElementType.Chart:
				case ElementType.CommentStart:
				case ElementType.CommentEnd:
				case ElementType.AlignmentTab:
					return field.Add(this.AtChildren, this.AtEnd, this.insertingElement).ContentEnd;

				default:
					throw NewNotSupportedInsertException(field, this.insertingElement);
			}
		}

		/// <summary>
		/// Inserts to hyperlink.
		/// </summary>
		/// <param name="hyperlink">The hyperlink.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToHyperlink(ElementNode hyperlink)
		{
			switch (this.insertingElement.ElementType)
			{
				case ElementType.Document:
				case ElementType.Section:
				case ElementType.HeaderFooter:
				case ElementType.Paragraph:
				case ElementType.TableOfEntries:
				case ElementType.Table:
				case ElementType.TableRow:
				case ElementType.TableCell:
				case ElementType.BlockContentControl:
					return this.InsertToInline(hyperlink);

				case ElementType.BookmarkStart:
				case ElementType.BookmarkEnd:
				case ElementType.Field:
				case ElementType.Hyperlink:
				case ElementType.Shape:
				case ElementType.Group:
				case ElementType.TextBox:
				case ElementType.Picture:
				case ElementType.Run:
				case ElementType.SpecialCharacter:
				case ElementType.PreservedInline:
				case ElementType.InlineContentControl:
				case ElementType.Chart:
				case ElementType.CommentStart:
				case ElementType.CommentEnd:
				case ElementType.AlignmentTab:
					// A hyperlink is never nested in a hyperlink. It always goes beside it, even
					// when AtChildren is set.
					return hyperlink.Add(
						this.AtChildren && this.insertingElement.ElementType != ElementType.Hyperlink,
						this.AtEnd,
						this.insertingElement).ContentEnd;

				default:
					throw NewNotSupportedInsertException(hyperlink, this.insertingElement);
			}
		}

		/// <summary>
		/// Inserts to bookmark start.
		/// </summary>
		/// <param name="bookmarkStart">The bookmark start.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToBookmarkStart(ElementNode bookmarkStart)
		{
			return this.InsertToInline(bookmarkStart);
		}

		/// <summary>
		/// Inserts to bookmark end.
		/// </summary>
		/// <param name="bookmarkEnd">The bookmark end.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToBookmarkEnd(ElementNode bookmarkEnd)
		{
			return this.InsertToInline(bookmarkEnd);
		}

		/// <summary>
		/// Inserts to text box.
		/// </summary>
		/// <param name="textBox">The text box.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToTextBox(ElementNode textBox)
		{
			switch (this.insertingElement.ElementType)
			{
				case ElementType.Document:
				case ElementType.Section:
				case ElementType.TableOfEntries:
					// Without AtChildren, the position is on the text box as an inline, so the
					// content goes beside it in the paragraph.
					if (!this.AtChildren)
					{
						return this.InsertToInline(textBox);
					}

					return textBox.Add(true, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.HeaderFooter:
					return this.InsertHeaderFooterTo(textBox);

				case ElementType.Paragraph:
				case ElementType.Table:
				case ElementType.BlockContentControl:
					return textBox.Add(true, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.TableRow:
				case ElementType.TableCell:
					return this.InsertToTable(textBox.GetOrAdd(true, this.AtEnd, ElementType.Table));

				case ElementType.BookmarkStart:
				case ElementType.BookmarkEnd:
				case ElementType.Field:
				case ElementType.Hyperlink:
				case ElementType.Shape:
				case ElementType.Group:
				case ElementType.Picture:
				case ElementType.Run:
				case ElementType.SpecialCharacter:
				case ElementType.PreservedInline:
				case ElementType.InlineContentControl:
				case ElementType.Chart:
				case ElementType.CommentStart:
				case ElementType.CommentEnd:
				case ElementType.AlignmentTab:
					// Without AtChildren, inline content goes beside the text box. With it, the
					// content goes into a paragraph inside the text box.
					if (!this.AtChildren)
					{
						return textBox.Add(false, this.AtEnd, this.insertingElement).ContentEnd;
					}

					return this.InsertToParagraph(textBox.GetOrAdd(true, this.AtEnd, ElementType.Paragraph));

				case ElementType.TextBox:
					return textBox.Add(false, this.AtEnd, this.insertingElement).ContentEnd;

				default:
					throw NewNotSupportedInsertException(textBox, this.insertingElement);
			}
		}

		/// <summary>
		/// Inserts to picture.
		/// </summary>
		/// <param name="picture">The picture.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToPicture(ElementNode picture)
		{
			return this.InsertToInline(picture);
		}

		/// <summary>
		/// Inserts to shape.
		/// </summary>
		/// <param name="shape">The shape.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToShape(ElementNode shape)
		{
			return this.InsertToInline(shape);
		}

		/// <summary>
		/// Inserts to note.
		/// </summary>
		/// <param name="shape">The note.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToNote(ElementNode shape)
		{
			return this.InsertToInline(shape);
		}

		/// <summary>
		/// Inserts to preserved inline.
		/// </summary>
		/// <param name="preservedInline">The preserved inline.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToPreservedInline(ElementNode preservedInline)
		{
			return this.InsertToInline(preservedInline);
		}
		#endregion

		#region private methods
		/// <summary>
		/// Creates a new instance of the <see cref="NotSupportedException"/> class.
		/// </summary>
		/// <param name="parent">The parent element node.</param>
		/// <param name="element">The element.</param>
		/// <returns>A new instance of <see cref="NotSupportedException"/> class.</returns>
		private static NotSupportedException NewNotSupportedInsertException(ElementNode parent, ElementNode element)
		{
			// This throws on its own, so the throw at each call site is never reached. The return
			// type only lets the call sites be written as throw statements.
			throw new NotSupportedException(Messages.ContentPositionNotSupportedInsert(element, parent));
		}
		#endregion

		#region private methods to insert specific element into
		/// <summary>
		/// Inserts Header/Footer to the specified node.
		/// </summary>
		/// <param name="element">The <see cref="ElementNode"/> to insert this instance.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="InvalidOperationException">Section is not found to hold header/footer.</exception>
		private ContentPosition InsertHeaderFooterTo(ElementNode element)
		{
			// A header or footer always belongs to the nearest section. If there is none, the
			// insert throws.
			var section = (Section)element.GetSelfOrAncestor(ElementType.Section);
			if (section == null)
			{
				throw new InvalidOperationException("HeaderFooter cannot be added because Section under which to add it was not found.");
			}

			// At most one header or footer is kept per HeaderFooterType. If one exists, the new
			// one's content is merged into it instead of a duplicate being added.
			HeaderFooter headerFooter = section.HeadersFooters[((HeaderFooter)this.insertingElement).HeaderFooterType];
			if (headerFooter == null)
			{
				var collection = (ElementNodeCollection)section.HeadersFooters;
				// When the type is new, it goes at the front or back of the collection according
				// to AtEnd.
				return collection.Insert(this.AtEnd ? collection.Count : 0, this.insertingElement).ContentEnd;
			}

			return ((ElementNode)headerFooter).Add(true, this.AtEnd, this.insertingElement).ContentEnd;
		}

		/// <summary>
		/// Inserts to a inline, that is a run, a special character, or a bookmark start/end.
		/// </summary>
		/// <param name="inline">The run, special character or bookmark start/end.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		[System.Diagnostics.CodeAnalysis.SuppressMessage(
			"Microsoft.Maintainability",
			"CA1502:AvoidExcessiveComplexity",
			Justification = "Need all cases for content positions.")]
		private ContentPosition InsertToInline(ElementNode inline)
		{
			switch (this.insertingElement.ElementType)
			{
				case ElementType.Document:
				case ElementType.Section:
				case ElementType.TableOfEntries:
					// At the first or last edge of a paragraph, block-level content is placed
					// beside that paragraph in its parent, so the paragraph is not split.
					if (inline.IsLastOrFirstDescendantOf(this.AtEnd, ElementType.Paragraph, out ElementNode paragraph))
					{
						return this.InsertToParagraph(paragraph.ParentNode);
					}

					// Inside a table, block-level content cannot sit within a cell. The top-level
					// table under the ancestor is split and the content goes before the split
					// point.
					if (inline.TryGetAncestorChild(ElementType.Table, true, out paragraph))
					{
						return this.InsertToTable(paragraph.Break(this.AtEnd = false));
					}

					// Otherwise the paragraph is split at this inline, and the content goes
					// between the two parts.
					if (inline.HasParent(ElementType.Paragraph))
					{
						return this.InsertToParagraph(inline.Break(this.AtEnd));
					}

					return inline.Add(false, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.Paragraph:
				case ElementType.Table:
				case ElementType.TableRow:
				case ElementType.TableCell:
				case ElementType.BlockContentControl:
					if (inline.IsLastOrFirstDescendantOf(this.AtEnd, ElementType.Paragraph, out paragraph))
					{
						return this.InsertToParagraph(paragraph.ParentNode);
					}

					if (inline.HasParent(ElementType.Paragraph))
					{
						var broken = inline.Break(this.AtEnd);

						// Only an empty paragraph takes these shortcuts. A paragraph with inlines
						// always goes through InsertToParagraph, so its content is kept.
						if (this.insertingElement.ElementType == ElementType.Paragraph
							&& ((Paragraph)this.insertingElement).Inlines.Count == 0)
						{
							// An empty paragraph inserted after the split point adds no content of
							// its own. The caller gets the start of the following sibling, or the
							// end of the broken part when there is no sibling.
							if (this.AtEnd)
							{
								return broken.NextSibling?.ContentStart ?? broken.ContentEnd;
							}

							// With offset zero nothing precedes the split. The broken paragraph's
							// start is already the right position, so no new paragraph is
							// inserted.
							if (this.CharOffset == 0)
							{
								return broken.ContentStart;
							}
						}

						return this.InsertToParagraph(broken);
					}

					return inline.Add(false, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.HeaderFooter:
					return this.InsertHeaderFooterTo(inline);

				case ElementType.BookmarkStart:
				case ElementType.BookmarkEnd:
				case ElementType.Field:
				case ElementType.Hyperlink:
				case ElementType.Shape:
				case ElementType.Group:
				case ElementType.Picture:
				case ElementType.Run:
				case ElementType.SpecialCharacter:
				case ElementType.PreservedInline:
				case ElementType.Note:
				case ElementType.InlineContentControl:
				case ElementType.Chart:
				case ElementType.CommentStart:
				case ElementType.CommentEnd:
				case ElementType.AlignmentTab:
					return inline.Add(false, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.TextBox:
					var textBoxParent = inline.GetSelfOrAncestor(ElementType.TextBox);
					if (textBoxParent != null)
					{
						// At the edge of the enclosing text box, the new text box goes beside it.
						// Anywhere else inside that text box the insert throws instead.
						if (inline.IsLastOrFirstDescendantOf(this.AtEnd, ElementType.TextBox, out ElementNode tp))
						{
							return this.InsertToTextBox(textBoxParent);
						}

						throw new NotSupportedException("Nested TextBoxes are not supported.");
					}

					return inline.Add(false, this.AtEnd, this.insertingElement).ContentEnd;

				default:
					throw NewNotSupportedInsertException(inline, this.insertingElement);
			}
		}

		/// <summary>
		/// Inserts to group shape.
		/// </summary>
		/// <param name="groupShape">The group shape.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToGroupShape(ElementNode groupShape)
		{
			switch (this.insertingElement.ElementType)
			{
				case ElementType.HeaderFooter:
					return this.InsertHeaderFooterTo(groupShape);

				case ElementType.Paragraph:
				case ElementType.Table:
				case ElementType.TableRow:
				case ElementType.TableCell:
				case ElementType.BookmarkStart:
				case ElementType.BookmarkEnd:
				case ElementType.Field:
				case ElementType.Hyperlink:
				case ElementType.Run:
				case ElementType.SpecialCharacter:
				case ElementType.PreservedInline:
				case ElementType.Note:
				case ElementType.BlockContentControl:
				case ElementType.InlineContentControl:
				case ElementType.CommentStart:
				case ElementType.CommentEnd:
				case ElementType.AlignmentTab:
					// Without AtChildren, the content goes beside the group. With it, the content
					// goes into a text box inside the group, which is created when there is none.
					if (!this.AtChildren)
					{
						return groupShape.Add(false, this.AtEnd, this.insertingElement).ContentEnd;
					}

					return this.InsertToTextBox(groupShape.GetOrAdd(true, this.AtEnd, ElementType.TextBox));

				case ElementType.Group:
					return groupShape.Add(this.AtChildren, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.Shape:
				case ElementType.TextBox:
				case ElementType.Picture:
				case ElementType.Chart:
					return groupShape.Add(this.AtChildren, this.AtEnd, this.insertingElement).ContentEnd;

				default:
					throw NewNotSupportedInsertException(groupShape, this.insertingElement);
			}
		}

		/// <summary>
		/// Inserts to a block content control.
		/// </summary>
		/// <param name="blockContentControl">The block content control.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToBlockContentControl(ElementNode blockContentControl)
		{
			switch (this.insertingElement.ElementType)
			{
				case ElementType.Document:
				case ElementType.Section:
					// A block content control that is not directly under a section just takes the
					// section as a child. One that is directly under a section is split instead.
					if (!blockContentControl.HasParent(ElementType.Section))
					{
						return blockContentControl.Add(true, this.AtEnd, this.insertingElement).ContentEnd;
					}

					return this.InsertToSection(blockContentControl.Break(this.AtEnd));

				case ElementType.HeaderFooter:
					return this.InsertHeaderFooterTo(blockContentControl);

				case ElementType.Paragraph:
				case ElementType.TableOfEntries:
				case ElementType.Table:
				case ElementType.BlockContentControl:
					return blockContentControl.Add(this.AtChildren, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.TableRow:
				case ElementType.TableCell:
					return this.InsertToTable(blockContentControl.GetOrAdd(this.AtChildren, this.AtEnd, ElementType.Table));

				case ElementType.BookmarkStart:
				case ElementType.BookmarkEnd:
				case ElementType.Field:
				case ElementType.Hyperlink:
				case ElementType.Shape:
				case ElementType.Group:
				case ElementType.TextBox:
				case ElementType.Picture:
				case ElementType.Run:
				case ElementType.SpecialCharacter:
				case ElementType.PreservedInline:
				case ElementType.InlineContentControl:
				case ElementType.Chart:
				case ElementType.CommentStart:
				case ElementType.CommentEnd:
				case ElementType.AlignmentTab:
					return this.InsertToParagraph(blockContentControl.GetOrAdd(this.AtChildren, this.AtEnd, ElementType.Paragraph));

				default:
					throw NewNotSupportedInsertException(blockContentControl, this.insertingElement);
			}
		}

		/// <summary>
		/// Inserts to inline content control.
		/// </summary>
		/// <param name="inlineContentControl">The inline content control.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		[System.Diagnostics.CodeAnalysis.SuppressMessage(
			"Microsoft.Maintainability",
			"CA1502:AvoidExcessiveComplexity",
			Justification = "Need all cases for content positions.")]
		protected override ContentPosition InsertToInlineContentControl(ElementNode inlineContentControl)
		{
			switch (this.insertingElement.ElementType)
			{
				case ElementType.Document:
				case ElementType.Section:
				case ElementType.TableOfEntries:
					if (inlineContentControl.IsLastOrFirstDescendantOf(this.AtEnd, ElementType.Paragraph, out ElementNode paragraph))
					{
						return this.InsertToParagraph(paragraph.ParentNode);
					}

					if (inlineContentControl.TryGetAncestorChild(ElementType.Table, true, out paragraph))
					{
						return this.InsertToTable(paragraph.Break(this.AtEnd = false));
					}

					if (inlineContentControl.HasParent(ElementType.Paragraph))
					{
						return this.InsertToParagraph(inlineContentControl.Break(this.AtEnd));
					}

					return inlineContentControl.Add(false, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.Paragraph:
				case ElementType.Table:
				case ElementType.TableRow:
				case ElementType.TableCell:
				case ElementType.BlockContentControl:
					if (inlineContentControl.IsLastOrFirstDescendantOf(this.AtEnd, ElementType.Paragraph, out paragraph))
					{
						return this.InsertToParagraph(paragraph.ParentNode);
					}

					if (inlineContentControl.HasParent(ElementType.Paragraph))
					{
						var broken = inlineContentControl.Break(this.AtEnd);

						// This differs from InsertToInline: there is no CharOffset shortcut here,
						// so an empty paragraph inserted before the split point is still added
						// through InsertToParagraph.
						if (this.insertingElement.ElementType == ElementType.Paragraph
							&& ((Paragraph)this.insertingElement).Inlines.Count == 0
							&& this.AtEnd)
						{
							return broken.NextSibling?.ContentStart ?? broken.ContentEnd;
						}

						return this.InsertToParagraph(broken);
					}

					return inlineContentControl.Add(false, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.HeaderFooter:
					return this.InsertHeaderFooterTo(inlineContentControl);

				case ElementType.BookmarkStart:
				case ElementType.BookmarkEnd:
				case ElementType.Field:
				case ElementType.Hyperlink:
				case ElementType.Shape:
				case ElementType.Group:
				case ElementType.TextBox:
				case ElementType.Picture:
				case ElementType.Run:
				case ElementType.SpecialCharacter:
				case ElementType.PreservedInline:
				case ElementType.InlineContentControl:
				case ElementType.Chart:
				case ElementType.CommentStart:
				case ElementType.CommentEnd:
				case ElementType.AlignmentTab:
					return inlineContentControl.Add(this.AtChildren, this.AtEnd, this.insertingElement).ContentEnd;

				default:
					throw NewNotSupportedInsertException(inlineContentControl, this.insertingElement);
			}
		}

		/// <summary>
		/// Inserts to preserved drawing element.
		/// </summary>
		/// <param name="preservedDrawingElement">The preserved drawing element.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToPreservedDrawingElement(PreservedDrawingElement preservedDrawingElement)
		{
			// The double cast is there because PreservedDrawingElement is reached as an
			// ElementNode only through Element.
			return this.InsertToInline((ElementNode)(Element)preservedDrawingElement);
		}

		/// <summary>
		/// Inserts to chart.
		/// </summary>
		/// <param name="chart">The chart.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToChart(ElementNode chart)
		{
			return this.InsertToInline(chart);
		}

		/// <summary>
		/// Inserts to comment start.
		/// </summary>
		/// <param name="commentStart">The comment start.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToCommentStart(ElementNode commentStart)
		{
			return this.InsertToInline(commentStart);
		}

		/// <summary>
		/// Inserts to comment end.
		/// </summary>
		/// <param name="commentEnd">The comment end.</param>
		/// <returns><see cref="ContentPosition"/> after the inserted content.</returns>
		/// <exception cref="NotSupportedException">The inserting element type is not supported.</exception>
		protected override ContentPosition InsertToCommentEnd(ElementNode commentEnd)
		{
			return this.InsertToInline(commentEnd);
		}

		protected override ContentPosition InsertToComment(ElementNode comment)
		{
			// A comment takes only block and inline content. Documents, sections and headers or
			// footers throw.
			switch (this.insertingElement.ElementType)
			{
				case ElementType.Paragraph:
				case ElementType.TableOfEntries:
				case ElementType.Table:
				case ElementType.BlockContentControl:
					return comment.Add(true, this.AtEnd, this.insertingElement).ContentEnd;

				case ElementType.TableRow:
				case ElementType.TableCell:
					return this.InsertToTable(comment.GetOrAdd(true, this.AtEnd, ElementType.Table));

				case ElementType.BookmarkStart:
				case ElementType.BookmarkEnd:
				case ElementType.Field:
				case ElementType.Hyperlink:
				case ElementType.Shape:
				case ElementType.Group:
				case ElementType.TextBox:
				case ElementType.Picture:
				case ElementType.Run:
				case ElementType.SpecialCharacter:
				case ElementType.PreservedInline:
				case ElementType.InlineContentControl:
				case ElementType.Chart:
				case ElementType.CommentStart:
				case ElementType.CommentEnd:
				case ElementType.AlignmentTab:
					return this.InsertToParagraph(comment.GetOrAdd(true, this.AtEnd, ElementType.Paragraph));

				default:
					throw NewNotSupportedInsertException(comment, this.insertingElement);
			}
		}

		protected override ContentPosition InsertToMoveRangeSeparator(ElementNode moveRangeSeparator)
		{
			return this.InsertToInline(moveRangeSeparator);
		}

		protected override ContentPosition InsertToAlignmentTab(ElementNode alignmentTab)
		{
			return this.InsertToInline(alignmentTab);
		}
		#endregion
	}
}
