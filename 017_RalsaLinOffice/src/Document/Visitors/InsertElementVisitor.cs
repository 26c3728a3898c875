/*
 * Routes one element into a document tree at a content position, with one override per kind of
 * node found at that position and, inside each, a switch on the kind of element being inserted.
 * Each branch does one of four things: it adds the element to the current node, gets or creates a
 * section, table, row, cell, paragraph or text box and recurses into it, splits the current node
 * with Break and recurses on the result, or throws NotSupportedException. The state shared by all
 * branches is the inserting element plus the base class's AtEnd, AtChildren and CharOffset.
 * Several branches assign AtEnd while routing, so later steps of the same insert see the changed
 * value. The constructor stores the import mapping before any routing, and Reset lets one visitor
 * be reused for a further element and position. Most paths return the ContentEnd of the node just
 * added, and a few return the start of an existing node instead.
 */
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Internal;
using System;

namespace RalsaLin.Office.Document.Visitors
{
    using static RalsaLin.Office.Document.ElementType;

    /// <summary>
    /// Inserting document visitor implementation.
    /// </summary>
    internal sealed class InsertElementVisitor : InsertVisitor
    {
        /// <summary>
        /// The element that every switch below dispatches on and that is finally added. It is held
        /// as ElementNode so that node-level members can be used on it, and Reset replaces it when
        /// the visitor is reused.
        /// </summary>
        private ElementNode insertingElement;

        /// <summary>
        /// Visitor constructor
        /// </summary>
        /// <param name="position">Insert position.</param>
        /// <param name="insertingElement">The element to insert.</param>
        internal InsertElementVisitor(ContentPosition position, Element insertingElement)
            : base(position)
        {
            // The cast throws InvalidCastException when the given Element is not an ElementNode,
            // so only node-backed elements can be inserted through this visitor.
            this.insertingElement = (ElementNode)insertingElement;

            // Set import mapping.
            position.Parent.Document.ImportMap = new ImportMapping(insertingElement.Document, position.Parent.Document, true);
        }

        /// <summary>
        /// Sets inserting element & chainig support.
        /// </summary>
        public InsertElementVisitor Reset(Element nextInsertingElement, ContentPosition position)
        {
            // Only the element and the position change here; the import mapping set by the
            // constructor is left as it is. The element is replaced before the base
            // Reset(position) runs, and returning this lets the reset be chained into the next
            // call.
            insertingElement = (ElementNode)nextInsertingElement;
            Reset(position);
            return this;
        }
        #region Implementation.

        #region Element containers.

        /// <summary>
        /// Inserts given element to the document.
        /// </summary>
        /// <param name="document">The document under which to insert.</param>
        protected override ContentPosition InsertToDocument(ElementNode document)
        {
            // Document and Section are added straight under the document with the first flag true.
            // Every other supported kind is routed through a section that is taken or created at
            // the end or at the start according to AtEnd. For example, a Run inserted at document
            // level travels InsertToDocument, then InsertToSection, then InsertToParagraph, and
            // lands in a paragraph of that section. Note and any kind that is not listed end in
            // NotSupportedException.
            return insertingElement.ElementType switch
            {
                Document or Section =>
                    document.Add(true, AtEnd, insertingElement).ContentEnd,

                HeaderFooter or Paragraph or TableOfEntries or Table or TableRow or TableCell or
                BookmarkStart or BookmarkEnd or Field or Hyperlink or Shape or Group or TextBox or Picture or Run or
                SpecialCharacter or PreservedInline or BlockContentControl or InlineContentControl or Chart or 
                CommentStart or CommentEnd or AlignmentTab =>
                    InsertToSection(document.GetOrAdd(true, AtEnd, ElementType.Section)),

                _ =>
                    throw NewNotSupportedInsertException(document, insertingElement)
            };
        }

        /// <summary>
        /// Inserts given element to the section.
        /// </summary>
        /// <param name="section">The <see cref="Section"/> under which to insert.</param>
        protected override ContentPosition InsertToSection(ElementNode section)
        {
            // Block kinds are added to the section with the first flag true, while Document and
            // Section are added with it false. Rows and cells need a table, and inline kinds need
            // a paragraph, so the section gets or creates one at the end or the start and the call
            // recurses into it. HeaderFooter goes to InsertHeaderFooterTo, which places it in the
            // section's HeadersFooters collection rather than among the section's other children.
            return insertingElement.ElementType switch
            {
                Document or Section =>
                    section.Add(false, AtEnd, insertingElement).ContentEnd,

                HeaderFooter =>
                    InsertHeaderFooterTo(section),

                Paragraph or TableOfEntries or Table or BlockContentControl =>
                    section.Add(true, AtEnd, insertingElement).ContentEnd,

                TableRow or TableCell =>
                    InsertToTable(section.GetOrAdd(true, AtEnd, ElementType.Table)),

                BookmarkStart or BookmarkEnd or Field or Hyperlink or Shape or Group or TextBox or Picture or Run or
                SpecialCharacter or PreservedInline or InlineContentControl or Chart or 
                CommentStart or CommentEnd or AlignmentTab =>
                    InsertToParagraph(section.GetOrAdd(true, AtEnd, ElementType.Paragraph)),

                _ =>
                    throw NewNotSupportedInsertException(section, insertingElement)
            };
        }

        /// <summary>
        /// Inserts given element to the header/footer.
        /// </summary>
        /// <param name="headerFooter">The <see cref="HeaderFooter"/> under which to insert.</param>
        protected override ContentPosition InsertToHeaderFooter(ElementNode headerFooter)
        {
            // This follows InsertToSection with one difference: Document and Section are added
            // with the first flag true, like the block kinds. A HeaderFooter inserted here is
            // handed to InsertHeaderFooterTo, which joins it to an existing header/footer of the
            // same type when the section has one.
            return insertingElement.ElementType switch
            {
                Document or Section or Paragraph or TableOfEntries or Table or BlockContentControl =>
                    headerFooter.Add(true, AtEnd, insertingElement).ContentEnd,

                HeaderFooter =>
                    InsertHeaderFooterTo(headerFooter),

                TableRow or TableCell =>
                    InsertToTable(headerFooter.GetOrAdd(true, AtEnd, ElementType.Table)),

                BookmarkStart or BookmarkEnd or Field or Hyperlink or Shape or Group or TextBox or Picture or Run or
                SpecialCharacter or PreservedInline or InlineContentControl or Chart or 
                CommentStart or CommentEnd or AlignmentTab =>
                    InsertToParagraph(headerFooter.GetOrAdd(true, AtEnd, ElementType.Paragraph)),

                _ =>
                    throw NewNotSupportedInsertException(headerFooter, insertingElement)
            };
        }

        /// <summary>
        /// Inserts given element to the table of entries.
        /// </summary>
        /// <param name="tableOfEntries">The <see cref="TableOfEntries"/> under which to insert.</param>
        protected override ContentPosition InsertToTableOfEntries(ElementNode tableOfEntries)
        {
            // When a Document or Section is inserted and the table of entries is not directly
            // under a section, it is added with flag true. When the parent is a section, the table
            // of entries is split by Break at AtEnd and the returned node is handled as a section.
            // Paragraph and the paragraph obtained for inline content take AtChildren as the first
            // flag, so the caller's AtChildren decides it. The other block kinds, and the table
            // obtained for rows and cells, use false.
            return insertingElement.ElementType switch
            {
                Document or Section =>
                    !tableOfEntries.HasParent(Section) ?
                        tableOfEntries.Add(true, AtEnd, insertingElement).ContentEnd :
                        InsertToSection(tableOfEntries.Break(AtEnd)),

                HeaderFooter =>
                    InsertHeaderFooterTo(tableOfEntries),

                TableOfEntries or Table or BlockContentControl =>
                    tableOfEntries.Add(false, AtEnd, insertingElement).ContentEnd,

                Paragraph =>
                    tableOfEntries.Add(AtChildren, AtEnd, insertingElement).ContentEnd,

                TableRow or TableCell =>
                    InsertToTable(tableOfEntries.GetOrAdd(false, AtEnd, ElementType.Table)),

                BookmarkStart or BookmarkEnd or Field or Hyperlink or Shape or Group or TextBox or Picture or Run or
                SpecialCharacter or PreservedInline or InlineContentControl or Chart or 
                CommentStart or CommentEnd or AlignmentTab =>
                    InsertToParagraph(tableOfEntries.GetOrAdd(AtChildren, AtEnd, ElementType.Paragraph)),

                _ =>
                    throw NewNotSupportedInsertException(tableOfEntries, insertingElement)
            };
        }

        /// <summary>
        /// Inserts given element to the table.
        /// </summary>
        /// <param name="table">The <see cref="Table"/> under which to insert.</param>
        protected override ContentPosition InsertToTable(ElementNode table)
        {
            // Document and Section only climb out of the table when it is not in a header or
            // footer. A table directly under a section is split with Break, and the piece is
            // routed as a section. A nested table instead breaks its container table, found by
            // TryGetAncestorChild, and retries there. The assignment AtEnd = false inside the call
            // both passes false and leaves AtEnd false for the rest of the insert: entering with
            // AtEnd true, the retried InsertToTable adds with AtEnd false. TableOfEntries takes
            // the same path, except that at section level it is added with flag false instead of
            // splitting the table.
            return insertingElement.ElementType switch
            {
                Document or Section =>
                    !table.IsOrHasAncestor(HeaderFooter) ?
                        (table.HasParent(Section) ? InsertToSection(table.Break(AtEnd)) :
                        table.TryGetAncestorChild(Table, true, out ElementNode containerTable) ? InsertToTable(containerTable.Break(AtEnd = false)) : table.Add(false, AtEnd, insertingElement).ContentEnd) :
                        table.Add(false, AtEnd, insertingElement).ContentEnd,

                HeaderFooter =>
                    InsertHeaderFooterTo(table),

                TableOfEntries =>
                    !table.IsOrHasAncestor(HeaderFooter) ?
                        (table.HasParent(Section) ? table.Add(false, AtEnd, insertingElement).ContentEnd :
                        table.TryGetAncestorChild(Table, true, out ElementNode containerTable) ? InsertToTable(containerTable.Break(AtEnd = false)) : table.Add(false, AtEnd, insertingElement).ContentEnd) :
                        table.Add(false, AtEnd, insertingElement).ContentEnd,

                Paragraph or Table or BlockContentControl =>
                    table.Add(false, AtEnd, insertingElement).ContentEnd,

                TableRow =>
                    table.Add(true, AtEnd, insertingElement).ContentEnd,

                TableCell =>
                    InsertToTableRow(table.GetOrAdd(true, AtEnd, ElementType.TableRow)),

                BookmarkStart or BookmarkEnd or Field or Hyperlink or Shape or Group or TextBox or Picture or Run or
                SpecialCharacter or PreservedInline or InlineContentControl or Chart or 
                CommentStart or CommentEnd or AlignmentTab =>
                    InsertToParagraph(SwapAtEnd(table.GetOrAdd(false, AtEnd, ElementType.Paragraph))),

                _ =>
                    throw NewNotSupportedInsertException(table, insertingElement)
            };
        }

        /// <summary>
        /// Inserts given element to the table row.
        /// </summary>
        /// <param name="tableRow">The <see cref="TableRow"/> under which to insert.</param>
        protected override ContentPosition InsertToTableRow(ElementNode tableRow)
        {
            // Outside a header or footer, Document, Section and TableOfEntries try to break the
            // nearest container table, with AtEnd forced to false, and retry on it. When none is
            // found, or inside a header or footer, they fall back to a cell taken or created in
            // the row. Every block and inline kind goes into such a cell as well. A TableRow is
            // added with flag false and a TableCell with flag true.
            return insertingElement.ElementType switch
            {
                Document or Section or TableOfEntries =>
                    !tableRow.IsOrHasAncestor(HeaderFooter) ?
                        (tableRow.TryGetAncestorChild(Table, true, out ElementNode containerTable) ? InsertToTable(containerTable.Break(AtEnd = false)) : InsertToTableCell(tableRow.GetOrAdd(true, AtEnd, ElementType.TableCell))) :
                        InsertToTableCell(tableRow.GetOrAdd(true, AtEnd, ElementType.TableCell)),

                HeaderFooter =>
                    InsertHeaderFooterTo(tableRow),

                Paragraph or Table or
                BookmarkStart or BookmarkEnd or Field or Hyperlink or Shape or Group or TextBox or Picture or Run or
                SpecialCharacter or PreservedInline or BlockContentControl or InlineContentControl or Chart or 
                CommentStart or CommentEnd or AlignmentTab =>
                    InsertToTableCell(tableRow.GetOrAdd(true, AtEnd, ElementType.TableCell)),

                TableRow =>
                    tableRow.Add(false, AtEnd, insertingElement).ContentEnd,

                TableCell =>
                    tableRow.Add(true, AtEnd, insertingElement).ContentEnd,

                _ =>
                    throw NewNotSupportedInsertException(tableRow, insertingElement)
            };
        }

        /// <summary>
        /// Inserts given element to the table cell.
        /// </summary>
        /// <param name="tableCell">The <see cref="TableCell"/> under which to insert.</param>
        protected override ContentPosition InsertToTableCell(ElementNode tableCell)
        {
            // Document, Section and TableOfEntries use the same escape rule as InsertToTableRow,
            // but the fallback adds the element to the cell itself with flag true. A TableRow
            // needs a table, so one is taken or created in the cell and the row is routed into it.
            // A TableCell is added with flag false.
            return insertingElement.ElementType switch
            {
                Document or Section or TableOfEntries =>
                    !tableCell.IsOrHasAncestor(HeaderFooter) ?
                        (tableCell.TryGetAncestorChild(Table, true, out ElementNode containerTable) ? InsertToTable(containerTable.Break(AtEnd = false)) : tableCell.Add(true, AtEnd, insertingElement).ContentEnd) :
                        tableCell.Add(true, AtEnd, insertingElement).ContentEnd,

                HeaderFooter =>
                    InsertHeaderFooterTo(tableCell),

                Paragraph or Table or BlockContentControl =>
                    tableCell.Add(true, AtEnd, insertingElement).ContentEnd,

                TableRow =>
                    InsertToTable(tableCell.GetOrAdd(true, AtEnd, ElementType.Table)),

                TableCell =>
                    tableCell.Add(false, AtEnd, insertingElement).ContentEnd,

                BookmarkStart or BookmarkEnd or Field or Hyperlink or Shape or Group or TextBox or Picture or Run or
                SpecialCharacter or PreservedInline or InlineContentControl or Chart or 
                CommentStart or CommentEnd or AlignmentTab =>
                    InsertToParagraph(tableCell.GetOrAdd(true, AtEnd, ElementType.Paragraph)),

                _ =>
                    throw NewNotSupportedInsertException(tableCell, insertingElement)
            };
        }

        /// <summary>
        /// Inserts given element to the paragraph.
        /// </summary>
        /// <param name="paragraph">The <see cref="Paragraph"/> under which to insert.</param>
        protected override ContentPosition InsertToParagraph(ElementNode paragraph)
        {
            switch (insertingElement.ElementType)
            {
                // Outside a header or footer, the paragraph is escaped in this order. If it is
                // directly under a section, it is split at AtEnd and the piece is handled as a
                // section. If it is inside a table, the container table is broken with AtEnd
                // forced to false. If it is the last or first descendant, according to AtEnd, of a
                // table of entries, the call moves to InsertToTableOfEntries with the parent node
                // of the matched node.
                case Document:
                case Section:
                    // Check ancestors of paragraph.
                    if (!paragraph.IsOrHasAncestor(HeaderFooter))
                    {
                        if (paragraph.HasParent(Section))
                            return InsertToSection(paragraph.Break(AtEnd));
                        else if (paragraph.TryGetAncestorChild(Table, true, out var containerTable))
                            return InsertToTable(containerTable.Break(AtEnd = false));
                        else if (paragraph.IsLastOrFirstDescendantOf(AtEnd, TableOfEntries, out var toc))
                            return InsertToTableOfEntries(toc.ParentNode);
                    }

                    // This is reached inside a header or footer, or when none of the three escapes
                    // applies. The element is then added with flag false.
                    return paragraph.Add(false, AtEnd, insertingElement).ContentEnd;

                case HeaderFooter:
                    return InsertHeaderFooterTo(paragraph);

                // The escape order is the same as for Document and Section, except that a
                // paragraph directly under a section is not split: the table of entries is added
                // with flag false straight away.
                case TableOfEntries:
                    // Check ancestors of paragraph.
                    if (!paragraph.IsOrHasAncestor(HeaderFooter))
                    {
                        if (paragraph.HasParent(Section))
                            return paragraph.Add(false, AtEnd, insertingElement).ContentEnd;
                        else if (paragraph.TryGetAncestorChild(Table, true, out var containerTable))
                            return InsertToTable(containerTable.Break(AtEnd = false));
                        else if (paragraph.IsLastOrFirstDescendantOf(AtEnd, TableOfEntries, out var toc))
                            return InsertToTableOfEntries(toc.ParentNode);
                    }

                    return paragraph.Add(false, AtEnd, insertingElement).ContentEnd;

                case Table:
                    {
                        // A table inserted at the last or first paragraph, according to AtEnd, of
                        // a table of entries is routed to InsertToTableOfEntries with the parent
                        // node of the matched node. Anywhere else it is added with flag false.
                        return paragraph.IsLastOrFirstDescendantOf(AtEnd, TableOfEntries, out var toc) ?
                            InsertToTableOfEntries(toc.ParentNode) : paragraph.Add(false, AtEnd, insertingElement).ContentEnd;
                    }

                case Paragraph:
                case BlockContentControl:
                    // The new paragraph or block control is always added with flag false. What
                    // differs between cases is which position is returned.
                    var position = paragraph.Add(false, AtEnd, insertingElement).ContentEnd;
                    // The new node's end is returned only when inserting at the end, when
                    // AtChildren is set, or when the paragraph has no parent. For example, with
                    // AtEnd false and AtChildren false on a paragraph that has a parent, the
                    // result is the existing paragraph's ContentStart. With AtEnd true, the result
                    // is the new node's ContentEnd.
                    return AtEnd || AtChildren || paragraph.ParentNode == null ? position : paragraph.ContentStart;

                case TableRow:
                case TableCell:
                    // Rows and cells need a table, so one is taken or created with flag false and
                    // AtEnd, and the row or cell is then routed as table content.
                    return InsertToTable(paragraph.GetOrAdd(false, AtEnd, ElementType.Table));

                case BookmarkStart:
                case BookmarkEnd:
                case Field:
                case Hyperlink:
                case Shape:
                case Group:
                case Picture:
                case Run:
                case SpecialCharacter:
                case PreservedInline:
                case InlineContentControl:
                case Chart:
                case CommentStart:
                case CommentEnd:
                case AlignmentTab:
                    // Plain inline content is added to the paragraph with flag true. That is the
                    // same flag the section, header/footer and cell arms use for their block
                    // kinds.
                    return paragraph.Add(true, AtEnd, insertingElement).ContentEnd;

                case TextBox:
                    {
                        // A text box is added directly when the paragraph is not inside one. When
                        // the paragraph is inside one, the insert is allowed only if the paragraph
                        // is the last or first descendant, according to AtEnd, of that text box.
                        // In that case it is routed to InsertToTextBox, which adds it with flag
                        // false. Any other position inside a text box throws
                        // NotSupportedException.
                        ElementNode textBox = paragraph.GetSelfOrAncestor(TextBox);
                        return (textBox == null) ?
                            paragraph.Add(true, AtEnd, insertingElement).ContentEnd :
                            paragraph.IsLastOrFirstDescendantOf(AtEnd, TextBox, out _) ? InsertToTextBox(textBox) :
                            throw new NotSupportedException("Nested TextBoxes are not supported.");
                    }

                default:
                    throw NewNotSupportedInsertException(paragraph, insertingElement);
            }
        }

        /// <summary>
        /// Inserts given element to the run.
        /// </summary>
        /// <param name="run">The <see cref="Run"/> under which to insert.</param>
        protected override ContentPosition InsertToRun(ElementNode run) => InsertToInline(run.Break(CharOffset));

        /// <summary>
        /// Inserts given element to the special character.
        /// </summary>
        /// <param name="specialCharacter">The <see cref="SpecialCharacter"/> under which to insert.</param>
        protected override ContentPosition InsertToSpecialCharacter(ElementNode specialCharacter) => InsertToInline(specialCharacter);

        /// <summary>
        /// Inserts given element to the field.
        /// </summary>
        /// <param name="field">The <see cref="Field"/> under which to insert.</param>
        protected override ContentPosition InsertToField(ElementNode field)
        {
            // Block and container kinds are not added to a field. Instead the field is handled as
            // an inline, and InsertToInline splits or escapes the paragraph around it. Inline
            // kinds are added with AtChildren as the first flag.
            return insertingElement.ElementType switch
            {
                Document or Section or HeaderFooter or Paragraph or TableOfEntries or Table or TableRow or TableCell or BlockContentControl =>
                    InsertToInline(field),

                BookmarkStart or BookmarkEnd or Field or Hyperlink or Shape or Group or TextBox or Picture or Run or
                SpecialCharacter or PreservedInline or InlineContentControl or Chart or CommentStart or CommentEnd or
                AlignmentTab =>
                    field.Add(AtChildren, AtEnd, insertingElement).ContentEnd,

                _ =>
                    throw NewNotSupportedInsertException(field, insertingElement)
            };
        }

        /// <summary>
        /// Inserts given element to the hyperlink.
        /// </summary>
        /// <param name="hyperlink">The <see cref="Hyperlink"/> under which to insert.</param>
        protected override ContentPosition InsertToHyperlink(ElementNode hyperlink)
        {
            // This works like InsertToField, except that an inserted Hyperlink always gets flag
            // false whatever AtChildren says. For example, with AtChildren true, a Run is added
            // with flag true but a Hyperlink with false.
            return insertingElement.ElementType switch
            {
                Document or Section or HeaderFooter or Paragraph or TableOfEntries or Table or TableRow or TableCell or BlockContentControl =>
                    InsertToInline(hyperlink),

                BookmarkStart or BookmarkEnd or Field or Hyperlink or Shape or Group or TextBox or Picture or Run or
                SpecialCharacter or PreservedInline or InlineContentControl or Chart or CommentStart or CommentEnd or 
                AlignmentTab =>
                    hyperlink.Add(AtChildren && insertingElement.ElementType != Hyperlink, AtEnd, insertingElement).ContentEnd,

                _ =>
                    throw NewNotSupportedInsertException(hyperlink, insertingElement)
            };
        }

        /// <summary>
        /// Inserts given element to the bookmark start.
        /// </summary>
        /// <param name="bookmarkStart">The <see cref="BookmarkStart"/> under which to insert.</param>
        protected override ContentPosition InsertToBookmarkStart(ElementNode bookmarkStart) => InsertToInline(bookmarkStart);

        /// <summary>
        /// Inserts given element to the bookmark end.
        /// </summary>
        /// <param name="bookmarkEnd">The <see cref="BookmarkEnd"/> under which to insert.</param>
        protected override ContentPosition InsertToBookmarkEnd(ElementNode bookmarkEnd) => InsertToInline(bookmarkEnd);

        /// <summary>
        /// Inserts given element to the text box.
        /// </summary>
        /// <param name="textBox">The <see cref="TextBox"/> under which to insert.</param>
        protected override ContentPosition InsertToTextBox(ElementNode textBox)
        {
            // Document, Section and TableOfEntries are added with flag true only when AtChildren
            // is set; otherwise the text box is handled as an inline of its paragraph. Inline
            // kinds with AtChildren go into a paragraph taken or created in the text box. Without
            // AtChildren they are added with flag false, as is another TextBox. Rows and cells are
            // routed into a table taken or created in the text box.
            return insertingElement.ElementType switch
            {
                Document or Section or TableOfEntries =>
                    AtChildren ?
                        textBox.Add(true, AtEnd, insertingElement).ContentEnd :
                        InsertToInline(textBox),

                HeaderFooter =>
                    InsertHeaderFooterTo(textBox),

                Paragraph or Table or BlockContentControl =>
                    textBox.Add(true, AtEnd, insertingElement).ContentEnd,

                TableRow or TableCell =>
                    InsertToTable(textBox.GetOrAdd(true, AtEnd, ElementType.Table)),

                BookmarkStart or BookmarkEnd or Field or Hyperlink or Shape or Group or Picture or Run or
                SpecialCharacter or PreservedInline or InlineContentControl or Chart or CommentStart or CommentEnd or 
                AlignmentTab =>
                    AtChildren ?
                        InsertToParagraph(textBox.GetOrAdd(true, AtEnd, ElementType.Paragraph)) :
                        textBox.Add(false, AtEnd, insertingElement).ContentEnd,

                TextBox =>
                    textBox.Add(false, AtEnd, insertingElement).ContentEnd,

                _ =>
                    throw NewNotSupportedInsertException(textBox, insertingElement)
            };
        }

        /// <summary>
        /// Inserts given element to the picture.
        /// </summary>
        /// <param name="picture">The <see cref="Picture"/> under which to insert.</param>
        protected override ContentPosition InsertToPicture(ElementNode picture) => InsertToInline(picture);

        /// <summary>
        /// Inserts given element to the shape.
        /// </summary>
        /// <param name="shape">The <see cref="Shape"/> under which to insert.</param>
        protected override ContentPosition InsertToShape(ElementNode shape) => InsertToInline(shape);

        /// <summary>
        /// Inserts given element to the note.
        /// </summary>
        /// <param name="shape">The <see cref="Note"/> under which to insert.</param>
        protected override ContentPosition InsertToNote(ElementNode shape) => InsertToInline(shape);

        /// <summary>
        /// Inserts given element to the preserved inline.
        /// </summary>
        /// <param name="preservedInline">The preserved inline under which to insert.</param>
        protected override ContentPosition InsertToPreservedInline(ElementNode preservedInline) => InsertToInline(preservedInline);

        #endregion

        #region Implementation details.

        /// <summary>
        /// This helper throws the NotSupportedException itself, with a message built from the
        /// element and the parent. Its return type only lets callers write it after throw in switch
        /// arms and statements, so those outer throws are never reached.
        /// </summary>
        private static NotSupportedException NewNotSupportedInsertException(ElementNode parent, ElementNode element) =>
            throw new NotSupportedException(Messages.ContentPositionNotSupportedInsert(element, parent));

        /// <summary>
        /// Inverts the visitor's AtEnd as a side effect and returns the node unchanged. In
        /// InsertToTable, the GetOrAdd argument is evaluated first with the old AtEnd, and the flip
        /// then applies to InsertToParagraph. For example, entering with AtEnd true, the paragraph
        /// is found or created at the table's end, and the inline is then added to it with AtEnd
        /// false.
        /// </summary>
        private ElementNode SwapAtEnd(ElementNode node)
        {
            AtEnd = !AtEnd;
            return node;
        }

        /// <summary>
        /// Works from any node, because the section is found as the node itself or its nearest
        /// section ancestor. If there is no such section, InvalidOperationException is thrown. Call
        /// this only while insertingElement is a HeaderFooter, since it is cast to one below.
        /// </summary>
        private ContentPosition InsertHeaderFooterTo(ElementNode element)
        {
            var section = (Section)element.GetSelfOrAncestor(ElementType.Section);
            if (section == null) throw new InvalidOperationException("HeaderFooter cannot be added because Section under which to add it was not found.");

            // Looks up the section's existing header/footer of the same HeaderFooterType. A null
            // result means the section has none of that type yet.
            var sectionHeaderFooter = section.HeadersFooters[((HeaderFooter)insertingElement).HeaderFooterType];
            if (sectionHeaderFooter == null)
            {
                var headerFooters = (ElementNodeCollection)section.HeadersFooters;
                // With no match, the new one is inserted into the collection at the end or the
                // start. For example, with two entries already present, AtEnd true inserts at
                // index 2 and AtEnd false at index 0. With a match, the inserted element is added
                // to that existing header/footer with flag true instead.
                return headerFooters.Insert(AtEnd ? headerFooters.Count : 0, insertingElement).ContentEnd;
            }
            else return ((ElementNode)sectionHeaderFooter).Add(true, AtEnd, insertingElement).ContentEnd;
        }

        /// <summary>
        /// This is the shared fallback for inline-like nodes: split runs, special characters,
        /// fields, hyperlinks, bookmarks, pictures, shapes, notes, charts, comment anchors and
        /// others. Inline kinds are added next to the node with flag false. Larger kinds climb out
        /// to a paragraph boundary, the container table or the paragraph split at this node.
        /// </summary>
        private ContentPosition InsertToInline(ElementNode inline)
        {
            switch (insertingElement.ElementType)
            {
                // The escape order is as follows. If the inline is the last or first descendant of
                // a paragraph according to AtEnd, the parent node of the match is handled as a
                // paragraph. Otherwise the container table is broken with AtEnd forced to false.
                // Otherwise the paragraph is split at the inline and the returned node is handled
                // as a paragraph. Failing all of these, the element is added with flag false.
                case Document:
                case Section:
                case TableOfEntries:
                    // Check inline's ancestors.
                    if (inline.IsLastOrFirstDescendantOf(AtEnd, Paragraph, out ElementNode paragraph))
                        return InsertToParagraph(paragraph.ParentNode);
                    else if (inline.TryGetAncestorChild(Table, true, out ElementNode containerTable))
                        return InsertToTable(containerTable.Break(AtEnd = false));
                    else if (inline.HasParent(Paragraph))
                        return InsertToParagraph(inline.Break(AtEnd));
                    else return inline.Add(false, AtEnd, insertingElement).ContentEnd;

                case Paragraph:
                case Table:
                case TableRow:
                case TableCell:
                case BlockContentControl:
                    // Block kinds skip the table escape used above. They go to a paragraph
                    // boundary, or split the paragraph at this inline, or are added with flag
                    // false when the inline has no paragraph parent.
                    if (inline.IsLastOrFirstDescendantOf(AtEnd, Paragraph, out paragraph))
                        return InsertToParagraph(paragraph.ParentNode);
                    else if (inline.HasParent(Paragraph))
                    {
                        var insertingPoint = inline.Break(AtEnd);
                        // An empty paragraph, one with no inlines, is not added when the split
                        // alone gives the result. With AtEnd true, the result is the start of the
                        // node after the split point, or the split point's end when nothing
                        // follows. With AtEnd false and CharOffset 0, it is the split point's
                        // start. Any other case, such as AtEnd false with CharOffset 3, goes
                        // through InsertToParagraph.
                        if (insertingElement.ElementType == Paragraph && ((Paragraph)insertingElement).Inlines.Count == 0)
                        {
                            if (AtEnd) return insertingPoint.NextSibling?.ContentStart ?? insertingPoint.ContentEnd;
                            else if (CharOffset == 0) return insertingPoint.ContentStart;
                        }
                        return InsertToParagraph(insertingPoint);
                    }
                    else return inline.Add(false, AtEnd, insertingElement).ContentEnd;

                case HeaderFooter:
                    return InsertHeaderFooterTo(inline);

                case BookmarkStart:
                case BookmarkEnd:
                case Field:
                case Hyperlink:
                case Shape:
                case Group:
                case Picture:
                case Run:
                case SpecialCharacter:
                case PreservedInline:
                case Note:
                case InlineContentControl:
                case Chart:
                case CommentStart:
                case CommentEnd:
                case AlignmentTab:
                    return inline.Add(false, AtEnd, insertingElement).ContentEnd;


                // This follows the TextBox rule in InsertToParagraph, but the fallback adds the
                // text box with flag false rather than true.
                case TextBox:
                    {
                        ElementNode textBox = inline.GetSelfOrAncestor(TextBox);
                        return (textBox == null) ?
                        inline.Add(false, AtEnd, insertingElement).ContentEnd :
                        inline.IsLastOrFirstDescendantOf(AtEnd, TextBox, out _) ? InsertToTextBox(textBox) :
                        throw new NotSupportedException("Nested TextBoxes are not supported.");
                    }

                default:
                    throw NewNotSupportedInsertException(inline, insertingElement);
            }
        }
        /// <summary>
        /// A group shape takes drawing kinds (Group, Shape, TextBox, Picture, Chart) directly, with
        /// AtChildren as the flag. The text-bearing and inline kinds in the first list go into a
        /// text box taken or created in the group when AtChildren is set; otherwise they are added
        /// with flag false. Document, Section and TableOfEntries are not listed and throw.
        /// </summary>
        protected override ContentPosition InsertToGroupShape(ElementNode groupShape)
        {
            switch (insertingElement.ElementType)
            {
                case HeaderFooter:
                    return InsertHeaderFooterTo(groupShape);

                case Paragraph:
                case Table:
                case TableRow:
                case TableCell:
                case BookmarkStart:
                case BookmarkEnd:
                case Field:
                case Hyperlink:
                case Run:
                case SpecialCharacter:
                case PreservedInline:
                case Note:
                case BlockContentControl:
                case InlineContentControl:
                case CommentStart:
                case CommentEnd:
                case AlignmentTab:
                    return AtChildren ?
                        InsertToTextBox(groupShape.GetOrAdd(true, AtEnd, ElementType.TextBox)) :
                        groupShape.Add(false, AtEnd, insertingElement).ContentEnd;

                case Group:
                    return groupShape.Add(AtChildren, AtEnd, insertingElement).ContentEnd;

                case Shape:
                case TextBox:
                case Picture:
                case Chart:
                    return groupShape.Add(AtChildren, AtEnd, insertingElement).ContentEnd;

                default:
                    throw NewNotSupportedInsertException(groupShape, insertingElement);
            }
        }
        /// <summary>
        /// Inserts given element to the <see cref="BlockContentControl"/>.
        /// </summary>
        /// <param name="blockContentControl">The <see cref="BlockContentControl"/> under which to insert.</param>
        protected override ContentPosition InsertToBlockContentControl(ElementNode blockContentControl)
        {
            // For Document and Section this follows InsertToTableOfEntries, splitting the control
            // with Break when it sits directly under a section. Unlike that method, every block
            // kind, the table obtained for rows and cells, and the paragraph obtained for inline
            // content all use AtChildren as the flag.
            return insertingElement.ElementType switch
            {
                Document or Section =>
                    !blockContentControl.HasParent(Section) ?
                        blockContentControl.Add(true, AtEnd, insertingElement).ContentEnd :
                        InsertToSection(blockContentControl.Break(AtEnd)),

                HeaderFooter =>
                    InsertHeaderFooterTo(blockContentControl),

                Paragraph or TableOfEntries or Table or BlockContentControl =>
                    blockContentControl.Add(AtChildren, AtEnd, insertingElement).ContentEnd,

                TableRow or TableCell =>
                    InsertToTable(blockContentControl.GetOrAdd(AtChildren, AtEnd, ElementType.Table)),

                BookmarkStart or BookmarkEnd or Field or Hyperlink or Shape or Group or TextBox or Picture or Run or
                SpecialCharacter or PreservedInline or InlineContentControl or Chart or CommentStart or CommentEnd or 
                AlignmentTab =>
                    InsertToParagraph(blockContentControl.GetOrAdd(AtChildren, AtEnd, ElementType.Paragraph)),

                _ =>
                    throw NewNotSupportedInsertException(blockContentControl, insertingElement)
            };
        }
        /// <summary>
        /// Inserts given element to the <see cref="InlineContentControl"/>.
        /// </summary>
        /// <param name="inlineContentControl">The <see cref="InlineContentControl"/> under which to insert.</param>
        protected override ContentPosition InsertToInlineContentControl(ElementNode inlineContentControl)
        {
            switch (insertingElement.ElementType)
            {
                // Uses the same escape order as InsertToInline: first a paragraph boundary, then
                // the container table with AtEnd forced to false, then a split of the parent
                // paragraph at the control, and finally adding with flag false.
                case Document:
                case Section:
                case TableOfEntries:
                    // Check inline's ancestors.
                    if (inlineContentControl.IsLastOrFirstDescendantOf(AtEnd, Paragraph, out ElementNode paragraph))
                        return InsertToParagraph(paragraph.ParentNode);
                    else if (inlineContentControl.TryGetAncestorChild(Table, true, out ElementNode containerTable))
                        return InsertToTable(containerTable.Break(AtEnd = false));
                    else if (inlineContentControl.HasParent(Paragraph))
                        return InsertToParagraph(inlineContentControl.Break(AtEnd));
                    else return inlineContentControl.Add(false, AtEnd, insertingElement).ContentEnd;

                case Paragraph:
                case Table:
                case TableRow:
                case TableCell:
                case BlockContentControl:
                    if (inlineContentControl.IsLastOrFirstDescendantOf(AtEnd, Paragraph, out paragraph))
                        return InsertToParagraph(paragraph.ParentNode);
                    else if (inlineContentControl.HasParent(Paragraph))
                    {
                        var insertingPoint = inlineContentControl.Break(AtEnd);
                        // Unlike InsertToInline, the empty-paragraph shortcut here applies only
                        // when AtEnd is true. An empty paragraph inserted before the control
                        // therefore always goes through InsertToParagraph, even when CharOffset is
                        // 0.
                        if (insertingElement.ElementType == Paragraph && ((Paragraph)insertingElement).Inlines.Count == 0 && AtEnd) return insertingPoint.NextSibling?.ContentStart ?? insertingPoint.ContentEnd;
                        else return InsertToParagraph(insertingPoint);
                    }
                    else return inlineContentControl.Add(false, AtEnd, insertingElement).ContentEnd;

                case HeaderFooter:
                    return InsertHeaderFooterTo(inlineContentControl);

                case BookmarkStart:
                case BookmarkEnd:
                case Field:
                case Hyperlink:
                case Shape:
                case Group:
                case TextBox:
                case Picture:
                case Run:
                case SpecialCharacter:
                case PreservedInline:
                case InlineContentControl:
                case Chart:
                case CommentStart:
                case CommentEnd:
                case AlignmentTab:
                    // Inline kinds, TextBox included, are added with AtChildren as the flag. This
                    // lets them enter the control's content, whereas InsertToInline always passes
                    // false.
                    return inlineContentControl.Add(AtChildren, AtEnd, insertingElement).ContentEnd;

                default:
                    throw NewNotSupportedInsertException(inlineContentControl, insertingElement);
            }
        }

        /// <summary>
        /// Preserved drawing elements are routed exactly like any other inline node, so splitting
        /// and escaping follow InsertToInline.
        /// </summary>
        protected override ContentPosition InsertToPreservedDrawingElement(PreservedDrawingElement preservedDrawingElement)
            => InsertToInline(preservedDrawingElement);

        /// <summary>
        /// A chart at the position is treated as a plain inline, as in InsertToInline.
        /// </summary>
        protected override ContentPosition InsertToChart(ElementNode chart)
            => InsertToInline(chart);

        /// <summary>
        /// Comment start and end anchors are single inline markers, so content inserted at them
        /// follows InsertToInline's split and escape rules.
        /// </summary>
        protected override ContentPosition InsertToCommentStart(ElementNode commentStart)
            => InsertToInline(commentStart);

        protected override ContentPosition InsertToCommentEnd(ElementNode commentEnd)
            => InsertToInline(commentEnd);

        /// <summary>
        /// A comment body takes block and inline content only; Document, Section and HeaderFooter
        /// have no rule here and throw NotSupportedException. Inline content goes into a paragraph
        /// taken or created in the comment with flag true, and rows and cells go into a table taken
        /// or created the same way.
        /// </summary>
        protected override ContentPosition InsertToComment(ElementNode comment)
        {
            return insertingElement.ElementType switch
            {
                Paragraph or TableOfEntries or Table or BlockContentControl =>
                    comment.Add(true, AtEnd, insertingElement).ContentEnd,

                TableRow or TableCell =>
                    InsertToTable(comment.GetOrAdd(true, AtEnd, ElementType.Table)),

                BookmarkStart or BookmarkEnd or Field or Hyperlink or Shape or Group or TextBox or Picture or Run or
                SpecialCharacter or PreservedInline or InlineContentControl or Chart or CommentStart or CommentEnd or
                AlignmentTab =>
                    InsertToParagraph(comment.GetOrAdd(true, AtEnd, ElementType.Paragraph)),

                _ =>
                    throw NewNotSupportedInsertException(comment, insertingElement)
            };
        }

        /// <summary>
        /// A move range separator is routed as an inline, so block content inserted at it splits
        /// the surrounding paragraph through InsertToInline.
        /// </summary>
        protected override ContentPosition InsertToMoveRangeSeparator(ElementNode moveRangeSeparator)
            => InsertToInline(moveRangeSeparator);

        /// <summary>
        /// An alignment tab is also handled as an inline, matching the way an AlignmentTab being
        /// inserted is grouped with the other inline kinds throughout.
        /// </summary>
        protected override ContentPosition InsertToAlignmentTab(ElementNode alignmentTab)
            => InsertToInline(alignmentTab);
        #endregion

        #endregion
    }
}
