/*
 * Converts a WordML XML body into the document model: sections, paragraphs, tables, runs,
 * hyperlinks, fields and bookmarks. ReadBlocks and ReadBlock walk block-level elements, and
 * ReadInlines, ReadInline and ReadRun walk the content of each paragraph. All readers share two
 * pieces of state: blockContext, which holds the block collection currently being filled, and
 * inlineContext, which tracks the open paragraph, field and hyperlink. paragraphCounter counts
 * down once per paragraph, and reaching -1 stops every block, table and row loop. Derived classes
 * decide how sections are created and when a sectPr element ends reading, by overriding AddSection
 * and ReadSectionProperties.
 */
using System;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.Tables;
using RalsaLin.Document.WordML.Drawing;
using RalsaLin.OpenXml.Xml;
using System.Collections.Generic;

namespace RalsaLin.Document.WordML
{
    internal abstract class WordMLBlockReaderStrategyBase : WordMLIDrawingReaderContext
    {
        #region Fields
        /// <summary>
        /// Paragraphs still allowed before the limit action runs. Starting at 2, the first two
        /// paragraphs bring it to 1 and then 0, and the third sees 0 and leaves it at -1, which
        /// stops reading. Under the ContinueAsTrial action it is decremented once more to -2, so
        /// the loops that test for -1 keep going.
        /// </summary>
        private int paragraphCounter;

        /// <summary>
        /// Holds one flag per table row currently being read, with nested tables pushing their own
        /// entries. Each flag starts true and is set false once any visible paragraph mark or run
        /// is met while the row is open.
        /// </summary>
        private readonly IList<bool> tableRowHiddenStack = new List<bool>();

        // 0x2011 - non-breaking hyphen.
        private readonly char noBreakHyphen = '\x2011';

        /// <summary>
        /// Built in the constructor over the same blockContext, so the paragraphs it creates land
        /// in whichever block collection blockContext has open.
        /// </summary>
        private readonly WordMLInlineReadContext inlineContext;
        protected readonly WordMLReadContext readContext;
        private readonly WordMLBlockReadContext blockContext = new WordMLBlockReadContext();
        #endregion

        protected WordMLBlockReaderStrategyBase(WordMLReadContext readContext, int paragraphCounter)
        {
            this.readContext = readContext;
            this.paragraphCounter = paragraphCounter;

            this.inlineContext = new WordMLInlineReadContext(this.readContext.Document, this.blockContext);
        }

        /// <summary>
        /// Shared through readContext, so bookmark ids registered here stay visible to every reader
        /// that uses the same context.
        /// </summary>
        protected IDictionary<int, string> BookmarkIdToName
        {
            get { return this.readContext.BookmarkIdToName; }
        }

        protected WordMLInlineReadContext InlineContext
        {
            get { return this.inlineContext; }
        }

        protected WordMLBlockReadContext BlockContext
        {
            get { return this.blockContext; }
        }

        protected BlockCollection Blocks
        {
            get { return this.blockContext.Blocks; }
        }

        public DocumentModel Document
        {
            get { return this.readContext.Document; }
        }

        /// <summary>
        /// Together with Document and ShapeBinaryData, this is what WordMLDrawingReader.ReadPict
        /// reads through the object passed to it.
        /// </summary>
        public IDictionary<string, WordMLVmlShapeType> VmlShapeTypes
        {
            get { return this.readContext.VmlShapeTypes; }
        }

        public IDictionary<string, byte[]> ShapeBinaryData
        {
            get { return this.readContext.ShapeBinaryData; }
        }

        #region Read methods
        /// <summary>
        /// AddSection runs first so that blocks have a section to go into. A sectPr child is handed
        /// to ReadSectionProperties, and a true result ends the loop. Inlines left without a
        /// paragraph are flushed once the whole body has been read.
        /// </summary>
        public virtual void Read(XElement bodyElement)
        {
            this.AddSection();

            this.ReadBlocks(bodyElement, null, "sectPr", sectPrElement => this.ReadSectionProperties(sectPrElement));
            this.inlineContext.AddRemainingOrphanInlines();
        }

        protected virtual void AddSection()
        {
        }

        /// <summary>
        /// Returning false makes ReadBlocks skip the sectPr element and keep reading the following
        /// siblings.
        /// </summary>
        protected virtual bool ReadSectionProperties(XElement pageSetupElement)
        {
            return false;
        }

        /// <summary>
        /// The target collection is created lazily: blocksCreator runs only when the first element
        /// that is not the properties element appears. A container holding only properties
        /// therefore never opens new block content, and EndBlockContent is called only when
        /// BeginBlockContent was. With a null blocksCreator, blocks go into whatever collection is
        /// already open.
        /// </summary>
        protected void ReadBlocks(XElement blocksContainer, Func<BlockCollection> blocksCreator, string prElementName, Func<XElement, bool> prElementReader)
        {
            bool anyBlockRead = false;

            foreach (XElement item in blocksContainer.GetElements(WordMLReaderHelper.FallbackSelector))
            {
                // The paragraph limit may be hit inside a nested call, so each iteration checks
                // again.
                if (this.paragraphCounter == -1)
                {
                    break;
                }

                // The properties element is never passed to ReadBlock. If the reader returns true,
                // the remaining siblings of the container are skipped.
                if (item.Name == prElementName)
                {
                    if (!prElementReader(item))
                    {
                        continue;
                    }

                    break;
                }

                if (!anyBlockRead && blocksCreator != null)
                {
                    this.blockContext.BeginBlockContent(blocksCreator());
                    anyBlockRead = true;
                }

                this.ReadBlock(item);
            }

            if (anyBlockRead)
            {
                this.blockContext.EndBlockContent();
            }
        }

        private void ReadBlock(XElement item)
        {
            // Element names not listed here are ignored.
            switch (item.Name)
            {
                case "sect":
                    // Blocks of a nested sect go into the current collection, and its sectPr is
                    // handled the same way as at body level.
                    this.ReadBlocks(item, null, "sectPr", sectPrElement => this.ReadSectionProperties(sectPrElement));
                    break;
                case "p":
                    // A paragraph whose properties carried a section break closes the current
                    // block content and starts a new section, but only while section elements are
                    // being read.
                    if (this.ReadParagraph(item) && this.blockContext.IsReadingSectionElements)
                    {
                        this.blockContext.EndBlockContent();
                        this.AddSection();
                    }
                    break;
                case "tbl":
                    this.ReadTable(item);
                    break;
                case "annotation":
                    var annotation = this.ReadAnnotation(item);
                    // At block level, annotations go through AddHigherLevelInline. The flag is
                    // true only for an exact, case-sensitive "word.bookmark.start" type.
                    this.inlineContext.AddHigherLevelInline(annotation, item["type"] == "word.bookmark.start");
                    break;
            }
        }

        /// <summary>
        /// Returns the last block of the collection. When the collection is empty and belongs to a
        /// Section, it walks back recursively through the earlier sections. For sections [A, B]
        /// with B empty, it returns A's last block; if A is empty too, index 0 is reached and it
        /// returns null.
        /// </summary>
        private static Block GetLastBlock(BlockCollection blocks)
        {
            if (blocks.Count > 0)
            {
                return blocks[blocks.Count - 1];
            }

            var section = blocks.Parent;

            if (section.ElementType != ElementType.Section)
            {
                return null;
            }

            var sections = section.ParentCollection;

            if (sections.Count <= 1)
            {
                return null;
            }

            var index = sections.IndexOf(section);

            if (index == 0)
            {
                return null;
            }

            return GetLastBlock(((Section)sections[index - 1]).Blocks);
        }

        private bool ReadParagraph(XElement paragraphElement)
        {
            // BeginParagraph may return null. The limit counter is then left untouched, and the
            // properties are still read into a temporary paragraph.
            var paragraph = this.inlineContext.BeginParagraph();
            if (paragraph != null)
            {
                // The post-decrement compares the old value, so the action runs on the paragraph
                // that finds the counter at 0.
                if (this.paragraphCounter-- == 0)
                {
                    switch (ComponentInfo.OnLimitReached(this.Document))
                    {
                        case FreeLimitReachedAction.Stop:
                            // Closes the paragraph now that the counter is -1. Enclosing loops
                            // stop, but this paragraph's content is still read below.
                            this.inlineContext.EndParagraph();
                            break;
                        case FreeLimitReachedAction.ContinueAsTrial:
                            --this.paragraphCounter;
                            this.inlineContext.StartTrial();
                            break;
                        default:
                            // Any other action aborts the read with this exception.
                            throw new FreeLimitReachedException("Free version limitation has been exceeded (Free version is limited to 20 paragraphs). To control what happens when your application reaches free version limit use ComponentInfo.FreeLimitReached event.");
                    }
                }
            }

            bool breakSection = false;
            bool hasPPr = false;

            this.ReadInlines(paragraphElement, null, "pPr", (pPrElement) =>
                                                            {
                                                                // hasPPr records that properties were present, so
                                                                // the default style below is not applied over them.
                                                                hasPPr = true;
                                                                breakSection = this.ReadParagraphProperties(pPrElement, paragraph);
                                                            });

            // A paragraph mark that is not hidden counts as visible content for every open table
            // row.
            if (paragraph != null && !paragraph.CharacterFormatForParagraphMark.Hidden)
            {
                this.SetTableRowHiddenStack();
            }

            if (!hasPPr && paragraph != null)
            {
                // When there is no pPr, the paragraph gets whatever style GetParagraphStyle(null)
                // returns.
                paragraph.ParagraphFormat.Style = this.readContext.StyleDefinitions.GetParagraphStyle(null);
            }

            // The paragraph is closed before its inlines are counted below.
            this.inlineContext.EndParagraph();

            if (paragraph == null)
            {
                // Forces breakSection to false, so the check below never dereferences a null
                // paragraph.
                breakSection &= false;
            }

            // An empty paragraph that carries a section break has its list formatting removed.
            // This covers both a direct list and a style that brings one, in which case the style
            // is cleared.
            if (breakSection && paragraph.Inlines.Count == 0)
            {
                if (paragraph.listFormatData != null)
                {
                    paragraph.listFormatData = null;
                }

                if (paragraph.paragraphFormatData.Style?.listFormatData != null)
                {
                    paragraph.ParagraphFormat.Style = null;
                }
            }

            return breakSection;
        }

        private bool ReadParagraphProperties(XElement item, Paragraph paragraph)
        {
            bool breakSection = false;

            if (paragraph == null)
            {
                // A temporary paragraph lets the format and any nested sectPr be read even when no
                // paragraph is being built.
                paragraph = new Paragraph(this.Document);
            }

            var paragraphFormat = paragraph.ParagraphFormat;

            string styleId;
            int? indentLevel;
            int? numId;
            CharacterFormat paragraphMarkCharacterFormat;
            string paragraphMarkStyleId;
            // The sectPr reader is passed only while section elements are being read. Otherwise a
            // nested sectPr cannot signal a break.
            Func<XElement, bool> sectPrElementReader = this.blockContext.IsReadingSectionElements ? this.ReadSectionProperties : (Func<XElement, bool>)null;
            if (WordMLReaderHelper.ReadParagraphFormat(item, paragraphFormat, sectPrElementReader, out styleId, out indentLevel, out numId, out paragraphMarkCharacterFormat, out paragraphMarkStyleId))
            {
                breakSection = true;
            }

            // Set even when styleId is null, in which case the lookup supplies the default
            // paragraph style.
            paragraphFormat.Style = this.readContext.StyleDefinitions.GetParagraphStyle(styleId);

            if (numId.HasValue || indentLevel.HasValue)
            {
                var listFormat = paragraph.ListFormat;
                // When only an indent level is given, StyleInstance is set to null.
                listFormat.StyleInstance = numId.HasValue ? this.readContext.ListDefinitions.GetList(numId.Value) : null;
                // Only levels 0 to 8 are applied. A level of 9 or -1 leaves ListLevelNumber
                // unchanged.
                if (indentLevel.HasValue && indentLevel.Value >= 0 && indentLevel.Value <= 8)
                {
                    listFormat.ListLevelNumber = indentLevel.Value;
                }
            }

            if (paragraphMarkCharacterFormat != null)
            {
                paragraphMarkCharacterFormat.Style = this.readContext.StyleDefinitions.GetCharacterStyle(paragraphMarkStyleId);
                paragraph.CharacterFormatForParagraphMark = paragraphMarkCharacterFormat;
            }

            return breakSection;
        }

        private void ReadInlines(XElement inlinesContainer, InlineCollection inlines, string prElementName, Action<XElement> prElementReader)
        {
            // A separate inline content element is opened only for collections owned by something
            // other than a paragraph, such as hyperlink display inlines or field results. When
            // inlines is null, or belongs to a paragraph, content flows into the current
            // paragraph.
            bool beginInlineContentElement = inlines != null && !(inlines.Parent.ElementType == ElementType.Paragraph);

            if (beginInlineContentElement)
            {
                this.inlineContext.BeginInlineContentElement(inlines);
            }

            foreach (XElement item in inlinesContainer.GetElements(WordMLReaderHelper.FallbackSelector))
            {
                if (item.Name == prElementName)
                {
                    prElementReader(item);
                }
                else
                {
                    this.ReadInline(item);
                }
            }

            if (beginInlineContentElement)
            {
                this.inlineContext.EndInlineContentElement();
            }
        }

        private void ReadInline(XElement inlineElement)
        {
            switch (inlineElement.Name)
            {
                case "r":
                    this.ReadRun(inlineElement);
                    break;
                case "hlink":
                    this.ReadHyperlink(inlineElement);
                    break;
                case "annotation":
                    this.inlineContext.AddInline(this.ReadAnnotation(inlineElement));
                    break;
                case "fldSimple":
                    this.ReadSimpleField(inlineElement);
                    break;
                case "fldChar":
                    this.ReadComplexFieldCharacter(inlineElement);
                    break;
                case "instrText":
                    // Instruction text is appended to the complex field opened by a fldChar begin
                    // element.
                    this.inlineContext.AppendInstructionText(inlineElement.Content);
                    break;
                case "proofErr":
                    break;
            }
        }

        /// <summary>
        /// inheritedFormat carries the format of an enclosing run into nested r elements. Only the
        /// first child element is checked for rPr.
        /// </summary>
        private void ReadRun(XElement runElement, CharacterFormat inheritedFormat = null)
        {
            bool readingRunProperties = true;
            bool skipNextDeletedText = false;

            foreach (XElement item in runElement.Elements)
            {
                if (readingRunProperties)
                {
                    readingRunProperties = false;
                    bool runPropertiesHidden = false;
                    // An rPr first child is merged onto a clone of the inherited format, and the
                    // loop moves to the next child.
                    if (item.Name == "rPr")
                    {
                        inheritedFormat = this.ReadCharacterFormat(item, inheritedFormat);
                        this.inlineContext.SetCharacterFormat(inheritedFormat);
                        runPropertiesHidden = inheritedFormat.Hidden;
                        continue;
                    }
                    // With no rPr, the run uses the inherited format, or a new format holding the
                    // default character style, or null when there is no such style. The first
                    // child is then still handled by the switch below.
                    var runStyle = this.readContext.StyleDefinitions.GetCharacterStyle(null);
                    this.inlineContext.SetCharacterFormat(
                        inheritedFormat ?? (runStyle != null
                            ? new CharacterFormat { Style = runStyle }
                            : (CharacterFormat)null));

                    // runPropertiesHidden is still false at this point, so every open table row is
                    // marked as having visible content.
                    if (!runPropertiesHidden)
                    {
                        this.SetTableRowHiddenStack();
                    }
                }

                switch (item.Name)
                {
                    // Text from delText elements is appended exactly like text from t elements.
                    case "delText":
                    case "t":
                        if (skipNextDeletedText)
                        {
                            skipNextDeletedText = false;
                            break;
                        }
                        this.inlineContext.AppendText(item.Content);
                        break;
                    case "tab":
                        this.inlineContext.AddSpecialCharacter(SpecialCharacterType.Tab);
                        break;
                    case "cr":
                        this.inlineContext.AddSpecialCharacter(SpecialCharacterType.CarriageReturn);
                        break;
                    case "br":
                        this.inlineContext.AddSpecialCharacter(WordMLConvert.ToInlineCharacterType(item["type"]));
                        break;
                    case "sym":
                        {
                            var font = item["font"];
                            // The font name is passed to both the character conversion and the
                            // symbol.
                            this.inlineContext.AddSymbol(WordMLConvert.SymbolCharToString(item["char"], font), font);
                            break;
                        }
                    case "pict":
                        // ReadPict receives this object to reach the shape types and binary data.
                        var inline = WordMLDrawingReader.ReadPict(item, this);
                        if (inline != null)
                        {
                            var drawing = inline as DrawingElement;
                            if (drawing != null && inheritedFormat != null)
                            {
                                // A drawing gets its own copy of the run format, so later changes
                                // to the run format do not alter it.
                                drawing.CharacterFormat = inheritedFormat.Clone();
                            }

                            if (inline.ElementType == ElementType.Hyperlink)
                            {
                                var hlink = (Hyperlink)inline;
                                // A hyperlink returned from a picture is opened and closed at
                                // once, with no further content read into it.
                                inlineContext.AddHyperlink(hlink);
                                inlineContext.EndHyperlink();
                            }
                            else
                            {
                                inlineContext.AddInline(inline);
                            }
                        }
                        break;
                    case "noBreakHyphen":
                        this.inlineContext.AppendCharacter(this.noBreakHyphen);
                        break;
                    case "r":
                        // The current format is passed down, so the nested run starts from the
                        // outer run's properties.
                        this.ReadRun(item, inheritedFormat);
                        break;
                    case "separator":
                        this.inlineContext.AddSpecialCharacter(SpecialCharacterType.Separator);
                        break;
                    case "hlink":
                        this.ReadHyperlink(item);
                        break;
                }
            }
        }

        private Inline ReadAnnotation(XElement annotation)
        {
            // The type is compared in lowercase here, unlike the exact-case checks done by the
            // callers. Other annotation types return null.
            switch (annotation["type"].ToLower())
            {
                case "word.bookmark.start":
                    return this.ReadBookmarkStart(annotation);

                case "word.bookmark.end":
                    return this.ReadBookmarkEnd(annotation);
            }

            return null;
        }

        private Inline ReadBookmarkStart(XElement item)
        {
            var id = item.AttributeAsInt("id");
            var name = item["name"];
            // A repeated id, or a bookmark named "_GoBack", produces no bookmark. Because its id
            // is never registered, its end marker is dropped too.
            if (this.BookmarkIdToName.ContainsKey(id) || name == "_GoBack")
            {
                return null;
            }

            this.BookmarkIdToName.Add(id, name);

            return new BookmarkStart(this.Document, name);
        }

        private Inline ReadBookmarkEnd(XElement item)
        {
            string bookmarkName;
            // An end whose id has no registered start yields null.
            if (this.BookmarkIdToName.TryGetValue(item.AttributeAsInt("id"), out bookmarkName))
            {
                return new BookmarkEnd(this.Document, bookmarkName);
            }

            return null;
        }

        private void ReadHyperlink(XElement hlink)
        {
            var bookmark = hlink["bookmark"];
            var dest = hlink["dest"];
            // dest wins over bookmark. For dest="x" and bookmark="b" the link is "x" and
            // IsBookmarkLink is false. For bookmark alone, IsBookmarkLink is true.
            var link = !string.IsNullOrEmpty(dest) ? dest : bookmark;

            if (!string.IsNullOrEmpty(link))
            {
                var hyperlink = new Hyperlink(this.Document, link, new Inline[0])
                {
                    IsBookmarkLink = string.IsNullOrEmpty(dest),
                    ScreenTip = hlink["screenTip"],
                    TargetFrame = hlink["target"],
                };

                this.inlineContext.AddHyperlink(hyperlink);
                // Child elements become the hyperlink's display inlines.
                this.ReadInlines(hlink, hyperlink.DisplayInlines, null, null);
                this.inlineContext.EndHyperlink();
            }
            else
            {
                // Without any target, the children are read straight into the current paragraph.
                this.ReadInlines(hlink, null, null, null);
            }
        }

        private void ReadSimpleField(XElement fieldElement)
        {
            var field = WordMLReaderHelper.CreateFieldFromInstructionString(
                this.Document,
                fieldElement["instr"],
                fieldElement.AttributeAsBoolean("dirty", false),
                fieldElement.AttributeAsBoolean("fldLock", false));

            // Supported field types become a TableOfEntries block in the current block collection
            // rather than an inline. In that case the field object itself is not added anywhere.
            if (TableOfEntries.SupportedFieldTypes.Contains(field.FieldType))
            {
                this.blockContext.Blocks.Add(new TableOfEntries(this.Document, field.FieldType, field.GetInstructionText())
                {
                    IsDirty = field.IsDirty,
                    IsLocked = field.IsLocked
                });
            }
            else
            {
                this.inlineContext.AddInline(field);
            }

            // Result content is read into the field's own result collection whichever branch was
            // taken.
            this.ReadInlines(fieldElement, field.ResultInlines, null, null);
        }

        private void ReadComplexFieldCharacter(XElement item)
        {
            switch (item["fldCharType"])
            {
                case "begin":
                    var isDirty = item.AttributeAsBoolean("dirty", false);
                    var isLocked = item.AttributeAsBoolean("fldLock", false);
                    var formData = default(FormFieldData);

                    // The XML of each child element is concatenated as the starting instruction
                    // text. instrText elements that follow are appended through
                    // AppendInstructionText.
                    var instructionText = string.Empty;
                    foreach (var instruction in item.Elements)
                    {
                        instructionText += instruction.Xml;
                    }

                    this.inlineContext.BeginField(isDirty, isLocked, formData, instructionText);
                    break;

                case "separate":
                    this.inlineContext.SeparateField();
                    break;

                case "end":
                    this.inlineContext.EndField();
                    break;
            }
        }

        private void ReadTable(XElement tableElement)
        {
            // Tells the inline context that a table begins, before any row is read.
            this.inlineContext.BeginTableOrBlockContentControl();

            var table = new Table(this.Document, false);
            var mergeContext = new WordMLTableReadMergeContext();
            bool tablePropertiesRead = false;

            foreach (var item in tableElement.Elements)
            {
                if (this.paragraphCounter == -1)
                {
                    break;
                }

                switch (item.Name)
                {
                    case "tblPr":
                        tablePropertiesRead = true;
                        TableStyleOptions options;
                        string tableStyleId;
                        // A null result keeps the table's existing format, which then still
                        // receives the style lookup.
                        TableFormat tableFormat = WordMLReaderHelper.ReadTableFormat(item, false, out tableStyleId, out options);
                        if (tableFormat != null)
                        {
                            table.TableFormat = tableFormat;
                        }
                        tableFormat = table.TableFormat;
                        tableFormat.Style = this.readContext.StyleDefinitions.GetTableStyle(tableStyleId);
                        // Style options are kept only when the style id resolves to a style.
                        if (tableFormat.Style != null)
                        {
                            tableFormat.StyleOptions = options;
                        }
                        break;

                    case "tblGrid":
                        {
                            foreach (var gridCol in item.Elements)
                            {
                                if (gridCol.Name == "gridCol")
                                {
                                    table.Columns.Add(WordMLReaderHelper.ReadTableColumn(gridCol));
                                }
                            }
                            break;
                        }

                    case "tr":
                        this.ReadTableRow(item, mergeContext, table.Rows);
                        break;

                    case "annotation":
                        {
                            var content = this.ReadAnnotation(item);
                            // At table level, a bookmark start is added as a higher-level inline
                            // with the flag set.
                            if (item["type"] == "word.bookmark.start")
                            {
                                this.inlineContext.AddHigherLevelInline(content, true);
                            }
                            else if (this.inlineContext.AddHigherLevelInline(content, false)
                                        && this.inlineContext.LastParagraph != null
                                        && this.inlineContext.LastParagraph.Parent == null
                                        && table.Rows.Count > 0)
                            {
                                var row = table.Rows[table.Rows.Count - 1];
                                if (row.Cells.Count > 0)
                                {
                                    row.Cells[row.Cells.Count - 1].Blocks.Add(this.inlineContext.LastParagraph);
                                }
                            }
                            break;
                        }
                }
            }

            // Without tblPr, the table gets the style returned for a null id.
            if (!tablePropertiesRead)
            {
                table.TableFormat.Style = this.readContext.StyleDefinitions.GetTableStyle(null);
            }

            // Removes rows without cells from the end, stopping at the first row that has cells.
            // Rows [2 cells, 0 cells, 0 cells] become [2 cells], while an empty row in the middle
            // is kept.
            for (int i = table.Rows.Count - 1; i >= 0; i--)
            {
                if (table.Rows[i].Cells.Count > 0)
                {
                    break;
                }
                table.Rows.RemoveAt(i);
            }

            // Added to the open block collection, which is the enclosing cell's blocks when tables
            // are nested.
            this.Blocks.Add(table);
        }

        private void ReadTableRow(XElement tableRowElement, WordMLTableReadMergeContext mergeContext, TableRowCollection rows)
        {
            var row = new TableRow(this.Document);

            // Pushes this row's flag. Any nested table pushes and pops its own entries inside the
            // cells, so the top entry read below belongs to this row again.
            tableRowHiddenStack.Add(true);

            foreach (var item in tableRowElement.Elements)
            {
                if (this.paragraphCounter == -1)
                {
                    break;
                }

                switch (item.Name)
                {
                    case "trPr":
                        {
                            var rowFormat = WordMLReaderHelper.ReadTableRowFormat(item);
                            if (rowFormat != null)
                            {
                                row.RowFormat = rowFormat;
                            }

                            break;
                        }

                    case "tblPrEx":
                        {
                            var tableOverrideFormat = WordMLReaderHelper.ReadTableOverrideFormat(item);
                            if (tableOverrideFormat != null)
                            {
                                row.TableOverrideFormat = tableOverrideFormat;
                            }

                            break;
                        }

                    case "tc":
                        this.ReadTableCell(item, mergeContext, row.Cells);
                        break;

                    case "annotation":
                        {
                            var content = this.ReadAnnotation(item);
                            if (item["type"] == "word.bookmark.start")
                            {
                                this.inlineContext.AddHigherLevelInline(content, true);
                            }
                            else if (this.inlineContext.AddHigherLevelInline(content, false)
                                        && this.inlineContext.LastParagraph != null
                                        && this.inlineContext.LastParagraph.Parent == null
                                        && row.Cells.Count > 0)
                            {
                                row.Cells[row.Cells.Count - 1].Blocks.Add(this.inlineContext.LastParagraph);
                            }
                            break;
                        }
                }
            }

            // The merge context and inline context advance past this row before it is added to
            // rows.
            mergeContext.NextRow();
            this.inlineContext.EndTableRow();

            rows.Add(row);

            var parentIsHidden = this.tableRowHiddenStack[this.tableRowHiddenStack.Count - 1];
            // A row formatted as hidden is shown again when visible content was met while it was
            // open. For example, a row with hidden trPr whose cell has a run without rPr ends with
            // Hidden false.
            if (row.RowFormat.Hidden && !parentIsHidden)
            {
                row.RowFormat.Hidden = false;
            }

            // Pops this row's entry, restoring the enclosing row's flag as the top of the stack.
            this.tableRowHiddenStack.RemoveAt(this.tableRowHiddenStack.Count - 1);
        }

        private void ReadTableCell(XElement tableCellElement, WordMLTableReadMergeContext mergeContext, TableCellCollection cells)
        {
            // The cell is created lazily through GetOrAddTableCell, by the merge callback, by a
            // cell format or by the first block, whichever comes first. If none of these happens,
            // no cell is added.
            TableCell cell = null;
            var mergeState = default(MergeState);
            bool mergeContextNextCell = true;

            // tcPr reader. When the cell continues a merge, it advances the merge context itself
            // and returns true, which makes ReadBlocks skip the rest of the cell's content.
            Func<XElement, bool> reader = tcPrElement =>
            {
                var cellFormat = WordMLReaderHelper.ReadTableCellFormat(tcPrElement, out mergeState);
                if (mergeContext.IsContinuingMerge(mergeState, cellFormat, () => WordMLReaderHelper.GetOrAddTableCell(cells, ref cell)))
                {
                    mergeContext.NextCell(mergeState);
                    // Prevents NextCell from being called a second time after ReadBlocks returns.
                    mergeContextNextCell = false;
                    return true;
                }

                if (cellFormat != null)
                {
                    WordMLReaderHelper.GetOrAddTableCell(cells, ref cell).CellFormat = cellFormat;
                }

                return false;
            };

            this.ReadBlocks(tableCellElement, () => WordMLReaderHelper.GetOrAddTableCell(cells, ref cell).Blocks, "tcPr", reader);
            this.RemoveLastParagraphIfNecessary(cell);

            if (mergeContextNextCell)
            {
                // Advances the merge context for cells that did not continue a merge, using the
                // state read from tcPr, or the default state when there was none.
                mergeContext.NextCell(mergeState);
            }
        }

        /// <summary>
        /// Drops a trailing empty paragraph that has default formatting when it is the cell's only
        /// block or follows a non-paragraph block. [Table, empty paragraph] becomes [Table], while
        /// [Paragraph, empty paragraph] is left unchanged.
        /// </summary>
        private void RemoveLastParagraphIfNecessary(TableCell cell)
        {
            if (cell != null && cell.Blocks.Count > 0 && cell.Blocks[cell.Blocks.Count - 1].ElementType == ElementType.Paragraph)
            {
                if (cell.Blocks.Count == 1 || cell.Blocks[cell.Blocks.Count - 2].ElementType != ElementType.Paragraph)
                {
                    var paragraph = cell.Blocks.Cast<Paragraph>(cell.Blocks.Count - 1);
                    if (paragraph.Inlines.Count == 0 && paragraph.HasDefaultFormat(this.readContext.StyleDefinitions.GetParagraphStyle(null)))
                    {
                        cell.Blocks.RemoveAt(cell.Blocks.Count - 1);
                    }
                }
            }
        }

        private CharacterFormat ReadCharacterFormat(XElement item, CharacterFormat inheritedFormat = null)
        {
            string styleId;
            // The inherited format is cloned before reading, so the caller's format object is not
            // modified.
            var format = WordMLReaderHelper.ReadCharacterFormat(item, out styleId, inheritedFormat?.Clone());
            format.Style = this.readContext.StyleDefinitions.GetCharacterStyle(styleId);
            return format;
        }
        #endregion

        #region Table stack stuff
        private void SetTableRowHiddenStack()
        {
            // Clears the flag of every open row, including the outer rows of nested tables.
            for (int i = 0; i < this.tableRowHiddenStack.Count; i++)
            {
                this.tableRowHiddenStack[i] = false;
            }
        }
        #endregion

        #region Other stuff
        /// <summary>
        /// Only the first txbxContent child is read. The TextBox is created only when that content
        /// holds a block element, so otherwise null is returned.
        /// </summary>
        public TextBox ReadTextBoxBlocks(XElement textbox)
        {
            TextBox textBox = null;

            foreach (var item in textbox.Elements)
            {
                if (item.Name == "txbxContent")
                {
                    this.ReadBlocks(item, () => (textBox = new TextBox(this.Document)).Blocks, null, null);
                    break;
                }
            }

            return textBox;
        }
        #endregion
    }
}
