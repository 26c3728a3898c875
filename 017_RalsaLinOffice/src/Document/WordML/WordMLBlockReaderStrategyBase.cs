/*
 * Reads WordML body XML into the document model, turning each element into sections, paragraphs,
 * tables, bookmarks, hyperlinks, fields and text boxes. Read opens a section and hands the body to
 * ReadBlocks, which dispatches each child through ReadBlock to ReadParagraph or ReadTable;
 * paragraphs then pass their children through ReadInlines to ReadInline and ReadRun. A shared
 * inline read context receives the inline content, and a block read context decides which block
 * collection new blocks go into. A paragraph counter is decremented per paragraph, and once it
 * reaches -1 every block and table loop stops. A stack of per-row flags records whether a table
 * row holds visible content, and a row whose content is visible has its hidden flag cleared.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using RalsaLin.Office.Document.WordML.Drawing;
using RalsaLin.Office.OpenXml.Xml;
using DrawingElement = RalsaLin.Office.Document.Drawing.DrawingElement;
using Table = RalsaLin.Office.Document.Tables.Table;
using TableRow = RalsaLin.Office.Document.Tables.TableRow;
using TableFormat = RalsaLin.Office.Document.Tables.TableFormat;
using TableStyleOptions = RalsaLin.Office.Document.Tables.TableStyleOptions;
using TableRowCollection = RalsaLin.Office.Document.Tables.TableRowCollection;
using TableCellCollection = RalsaLin.Office.Document.Tables.TableCellCollection;




namespace RalsaLin.Office.Document.WordML
{
    /// <summary>
    /// Implements WordMLIDrawingReaderContext, so drawing readers such as
    /// WordMLDrawingReader.ReadPict can call back into this reader for the document, VML shape
    /// types, shape binary data and text-box blocks. Subclasses supply section handling through
    /// AddSection and ReadSectionProperties.
    /// </summary>
    internal abstract class WordMLBlockReaderStrategyBase : WordMLIDrawingReaderContext
    {
        /// <summary>
        /// Holds one flag per table row being read, with the innermost row last. ReadTableRow
        /// pushes true ("nothing visible yet"), and SetTableRowHiddenStack sets every open flag to
        /// false. For example, a visible run inside a nested table clears the flags of both the
        /// inner and the outer row.
        /// </summary>
        private readonly IList<bool> tableRowHiddenStack = new List<bool>();

        /// <summary>
        /// Holds the number of paragraphs left before ComponentInfo.OnLimitReached is consulted.
        /// ReadParagraph post-decrements it. When the counter is 0 at a paragraph, it becomes -1,
        /// and with the Stop action it stays -1, so the checks in ReadBlocks, ReadTable and
        /// ReadTableRow end reading. With ContinueAsTrial it drops to -2 and then keeps falling, so
        /// it never equals 0 or -1 again.
        /// </summary>
        private int paragraphCounter;
        /// <summary>
        /// Holds the non-breaking hyphen character, appended in place of each noBreakHyphen run
        /// element.
        /// </summary>
        private readonly char noBreakHyphen = '‑';

        private readonly WordMLInlineReadContext inlineContext;
        protected readonly WordMLReadContext readContext;
        private readonly WordMLBlockReadContext blockContext = new WordMLBlockReadContext();

        protected WordMLBlockReaderStrategyBase(WordMLReadContext readContext, int paragraphCounter)
        {
            this.readContext = readContext;
            this.paragraphCounter = paragraphCounter;

            // The inline context is built over this reader's own block context, so paragraphs it
            // begins land in whichever block collection the block context currently exposes.
            this.inlineContext = new WordMLInlineReadContext(readContext.Document, blockContext);
        }

        protected IDictionary<int, string> BookmarkIdToName
        {
            get { return readContext.BookmarkIdToName; }
        }

        protected WordMLInlineReadContext InlineContext
        {
            get { return inlineContext; }
        }

        protected WordMLBlockReadContext BlockContext
        {
            get { return blockContext; }
        }

        protected BlockCollection Blocks
        {
            get { return blockContext.Blocks; }
        }

        public DocumentModel Document
        {
            get { return readContext.Document; }
        }

        public IDictionary<string, WordMLVmlShapeType> VmlShapeTypes
        {
            get { return readContext.VmlShapeTypes; }
        }

        public IDictionary<string, byte[]> ShapeBinaryData
        {
            get { return readContext.ShapeBinaryData; }
        }

        /// <summary>
        /// Adds a section first so that there is a target for the body's blocks. The sectPr
        /// elements are handed to ReadSectionProperties. Inlines still pending in the inline
        /// context are added only after every block has been read.
        /// </summary>
        public virtual void Read(XElement bodyElement)
        {
            AddSection();
            ReadBlocks(bodyElement, null, "sectPr", ReadSectionProperties);
            inlineContext.AddRemainingOrphanInlines();
        }

        /// <summary>
        /// Empty in the base class, so this strategy adds no sections. ReadBlock also calls it
        /// after a paragraph whose properties end a section.
        /// </summary>
        protected virtual void AddSection()
        {
        }

        /// <summary>
        /// A true result stops the enclosing ReadBlocks loop. The base returns false, so a
        /// properties element is skipped and its siblings are still read.
        /// </summary>
        protected virtual bool ReadSectionProperties(XElement pageSetupElement)
        {
            return false;
        }

        /// <summary>
        /// Reads the container's children, chosen through the fallback selector, as blocks. The
        /// prElementName child goes to prElementReader instead of ReadBlock. blocksCreator is
        /// called only when the first other child appears, so a container holding just its
        /// properties creates no target collection. BeginBlockContent and EndBlockContent are
        /// called as a pair around everything read into that collection.
        /// </summary>
        protected void ReadBlocks(XElement blocksContainer, Func<BlockCollection> blocksCreator, string prElementName, Func<XElement, bool> prElementReader)
        {
            bool blocksCreated = false;

            IEnumerable<XElement> query = blocksContainer.GetElements(WordMLReaderHelper.FallbackSelector);
            foreach (XElement item in query)
            {
                // A counter of -1 means ReadParagraph hit the paragraph limit with the Stop
                // action, so no further blocks are read.
                if (this.paragraphCounter == -1)
                {
                    break;
                }
                if (item.Name == prElementName) //block describing section properties
                {
                    // A true result ends this loop and leaves the remaining children unread.
                    // ReadTableCell uses this to skip the content of a cell that continues a
                    // vertical merge.
                    if (prElementReader(item))
                    {
                        break;
                    }
                    continue;
                }

                // The target collection is created lazily, once, before the first real block. If
                // blocksCreator is null, blocks go to whatever collection the block context
                // already uses.
                if (!blocksCreated && blocksCreator != null)
                {
                    blockContext.BeginBlockContent(blocksCreator());
                    blocksCreated = true;
                }

                ReadBlock(item);
            }

            // EndBlockContent runs only when BeginBlockContent did, which keeps the block
            // context's begin/end calls balanced.
            if (blocksCreated)
            {
                blockContext.EndBlockContent();
            }
        }

        /// <summary>
        /// Dispatches one block-level element by name; names not listed here are ignored.
        /// </summary>
        private void ReadBlock(XElement item)
        {
            switch (item.Name)
            {
                case "sect":
                    // Nested sect elements are read recursively with the same section-properties
                    // handling as the body.
                    ReadBlocks(item, null, "sectPr", ReadSectionProperties);
                    break;
                case "p":
                    // A true result means the paragraph's properties carried a section break.
                    // While section elements are being read, the current section's content is
                    // closed and a new section is added, so later blocks go into the new section.
                    if (ReadParagraph(item))
                    {
                        if (blockContext.IsReadingSectionElements)
                        {
                            blockContext.EndBlockContent();
                            AddSection();
                        }
                    }
                    break;
                case "tbl":
                    ReadTable(item);
                    break;
                case "annotation":
                    Inline annotationInline = ReadAnnotation(item);
                    // For bookmark annotations, ReadAnnotation returns the inline. The second
                    // argument tells the inline context whether this is a bookmark start or
                    // something else.
                    inlineContext.AddHigherLevelInline(annotationInline, item["type"] == "word.bookmark.start");
                    break;
            }
        }

        private static Block GetLastBlock(BlockCollection blocks)
        {
            if (blocks.Count > 0)
            {
                return blocks[blocks.Count - 1];
            }

            Element parentElement = blocks.Parent;
            if (parentElement.ElementType != ElementType.Section)
            {
                return null;
            }

            ElementCollection sections = parentElement.ParentCollection;
            if (sections.Count <= 1)
            {
                return null;
            }

            int sectionIndex = sections.IndexOf(parentElement);
            if (sectionIndex == 0)
            {
                return null;
            }

            return GetLastBlock(((Section)(sections[sectionIndex - 1])).Blocks);
        }

        /// <summary>
        /// Begins a paragraph through the inline context, reads its properties and inlines, and
        /// ends it. It returns true when the paragraph's properties ended a section. BeginParagraph
        /// can return null, and the steps that touch the paragraph check for that.
        /// </summary>
        private bool ReadParagraph(XElement paragraphElement)
        {
            Paragraph paragraph = inlineContext.BeginParagraph();
            if (paragraph != null)
            {
                // Post-decrement: the limit is handled at the paragraph where the counter was 0,
                // leaving it at -1 before the switch.
                if (this.paragraphCounter-- == 0)
                {
                    switch (ComponentInfo.OnLimitReached(this.Document))
                    {
                        case FreeLimitReachedAction.Stop:
                            // Ends the paragraph here. The counter stays at -1, which stops the
                            // block loops after this element.
                            inlineContext.EndParagraph();
                            break;

                        case FreeLimitReachedAction.ContinueAsTrial:
                            // Decrements a second time, to -2, so the -1 stop checks never match
                            // and later decrements never reach 0 again.
                            this.paragraphCounter--;
                            inlineContext.StartTrial();
                            break;

                        // Any other action throws and stops the whole read.
                        default:
                            throw new FreeLimitReachedException("Free version limitation has been exceeded (Free version is limited to 20 paragraphs). To control what happens when your application reaches free version limit use ComponentInfo.FreeLimitReached event.");
                    }
                }
            }

            bool breakSection = false;
            bool hasPPr = false;

            // The pPr child is routed to the callback, which records that properties existed and
            // whether they carried a section break. All other children are read as inlines into
            // the current paragraph.
            ReadInlines(paragraphElement, null, "pPr", pPrElement =>
                {
                    hasPPr = true;

                    //try to find section properties
                    breakSection = ReadParagraphProperties(pPrElement, paragraph);
                });

            // A visible paragraph mark counts as visible content, so every table row currently
            // open is marked as not entirely hidden.
            if ((paragraph != null) && (!paragraph.CharacterFormatForParagraphMark.Hidden))
            {
                SetTableRowHiddenStack();
            }

            // A paragraph with no pPr still gets the default paragraph style looked up with a null
            // id.
            if (!hasPPr && (paragraph != null))
            {
                paragraph.ParagraphFormat.Style = readContext.StyleDefinitions.GetParagraphStyle(null);
            }

            inlineContext.EndParagraph();
            // Without a paragraph object, no section break is reported to ReadBlock.
            if (paragraph == null && breakSection)
            {
                breakSection = false;
            }

            // An empty paragraph that only marks a section break loses its list formatting. Direct
            // list data is cleared, and a style that carries list data is removed.
            if (breakSection && paragraph.Inlines.Count == 0)
            {
                if (paragraph.listFormatData != null)
                {
                    paragraph.listFormatData = null;
                }
                if (paragraph.paragraphFormatData.Style != null && paragraph.paragraphFormatData.Style.listFormatData != null)
                {
                    paragraph.ParagraphFormat.Style = null;
                }
            }

            return breakSection;
        }

        /// <summary>
        /// Parses pPr into the paragraph's format and returns true if section properties inside it
        /// ended a section. When the paragraph is null, a temporary Paragraph receives the
        /// formatting, so the section properties are still read.
        /// </summary>
        private bool ReadParagraphProperties(XElement item, Paragraph paragraph)
        {
            bool sectionBreakFound = false;

            if (paragraph == null)
            {
                paragraph = new Paragraph(Document);
            }
            ParagraphFormat paraFormat = paragraph.ParagraphFormat;
            CharacterFormat charFormat;
            int? listNumber;
            int? listLevel;

            string paragraphStyleId, paragraphMarkStyleId;
            // Section properties inside pPr are handed to ReadSectionProperties only while the
            // block context is reading section elements. Otherwise no reader is passed.
            Func<XElement, bool> sectionReader = blockContext.IsReadingSectionElements ? ReadSectionProperties : (Func<XElement, bool>)null;
            if (WordMLReaderHelper.ReadParagraphFormat(item, paraFormat, sectionReader, out paragraphStyleId, out listLevel, out listNumber, out charFormat, out paragraphMarkStyleId))
            {
                sectionBreakFound = true;
            }

            paraFormat.Style = readContext.StyleDefinitions.GetParagraphStyle(paragraphStyleId);
            if (listNumber.HasValue || listLevel.HasValue)
            {
                ListFormat listFormat = paragraph.ListFormat;
                listFormat.StyleInstance = listNumber.HasValue ? readContext.ListDefinitions.GetList(listNumber.Value) : null;
                // Only list levels 0 through 8 are applied. For example, a level of 9 or -1 leaves
                // ListLevelNumber unchanged, while the list instance is still set from listNumber.
                if (listLevel.HasValue && listLevel.Value >= 0 && listLevel.Value <= 8)
                {
                    listFormat.ListLevelNumber = listLevel.Value;
                }
            }
            // When paragraph-mark formatting was present, its character style is resolved from its
            // own style id before it is assigned to the paragraph mark.
            if (charFormat != null)
            {
                charFormat.Style = readContext.StyleDefinitions.GetCharacterStyle(paragraphMarkStyleId);
                paragraph.CharacterFormatForParagraphMark = charFormat;
            }

            return sectionBreakFound;
        }

        /// <summary>
        /// Reads the container's children as inlines, passing prElementName children to
        /// prElementReader. When a target collection is given that does not belong to a paragraph,
        /// such as hyperlink display inlines or field results, the loop is bracketed by
        /// Begin/EndInlineContentElement so that content goes there. With null, content goes to the
        /// current paragraph.
        /// </summary>
        private void ReadInlines(XElement inlinesContainer, InlineCollection inlines, string prElementName, Action<XElement> prElementReader)
        {
            bool beginInlinesContentInline = (inlines != null) && !(inlines.Parent.ElementType == ElementType.Paragraph);
            if (beginInlinesContentInline)
            {
                inlineContext.BeginInlineContentElement(inlines);
            }
            
            foreach (XElement item in inlinesContainer.GetElements(WordMLReaderHelper.FallbackSelector))
            {
                if (item.Name == prElementName)
                {
                    prElementReader(item);
                }
                else
                {
                    ReadInline(item);
                }
            }
            if (beginInlinesContentInline)
            {
                inlineContext.EndInlineContentElement();
            }
        }

        /// <summary>
        /// Dispatches one inline element by name; unlisted names, and proofErr, add nothing.
        /// </summary>
        private void ReadInline(XElement inlineElement)
        {
            switch (inlineElement.Name)
            {
                case "r":
                    ReadRun(inlineElement);
                    break;
                case "hlink":
                    ReadHyperlink(inlineElement);
                    break;
                case "annotation":
                    inlineContext.AddInline(ReadAnnotation(inlineElement));
                    break;
                case "fldSimple":
                    ReadSimpleField(inlineElement);
                    break;
                case "fldChar":
                    ReadComplexFieldCharacter(inlineElement);
                    break;
                case "proofErr":
                    //iginored
                    break;
                case "instrText":
                    // instrText content is appended to the instruction of the complex field that
                    // fldChar begin opened.
                    inlineContext.AppendInstructionText(inlineElement.Content);
                    break;
            }
        }

        /// <summary>
        /// Reads a run's children in order. A leading rPr resolves the run's character format on
        /// top of inheritedFormat and sets it on the inline context. Nested r elements receive that
        /// resolved format, so formatting accumulates from outer runs to inner ones.
        /// </summary>
        private void ReadRun(XElement runElement, CharacterFormat inheritedFormat = null)
        {
            bool first = true;
            bool skipNextText = false;

            foreach (XElement item in runElement.Elements)
            {
                bool runRPrHiddenValue;
                if (first)
                {
                    first = false;
                    runRPrHiddenValue = false;
                    if (item.Name == "rPr") //Run properties
                    {
                        // ReadCharacterFormat clones the inherited format before applying rPr, so
                        // the outer run's format object is not changed by the inner run.
                        inheritedFormat = ReadCharacterFormat(item, inheritedFormat);

                        inlineContext.SetCharacterFormat(inheritedFormat);

                        runRPrHiddenValue = inheritedFormat.Hidden;
                        continue;
                    }

                    // When the run has no leading rPr, the inherited format is used. If none
                    // exists, a new format carrying the default character style is used, or null
                    // when no default style exists.
                    CharacterStyle defaultStyle = readContext.StyleDefinitions.GetCharacterStyle(null);
                    inlineContext.SetCharacterFormat(inheritedFormat ?? (defaultStyle != null ? new CharacterFormat()
                    {
                        Style = defaultStyle
                    } : null));

                    // In this branch the flag is still false, so the run's content clears the
                    // hidden flags of all open table rows.
                    if (!runRPrHiddenValue)
                    {
                        SetTableRowHiddenStack();
                    }
                }

                switch (item.Name)
                {
                    // Deleted text (delText) is appended in the same way as normal text.
                    case "delText":
                    case "t": //Normal text
                        if (skipNextText)
                        {
                            skipNextText = false;
                            continue;
                        }
                        inlineContext.AppendText(item.Content);
                        break;
                    case "tab":
                        inlineContext.AddSpecialCharacter(SpecialCharacterType.Tab);
                        break;
                    case "cr":
                        inlineContext.AddSpecialCharacter(SpecialCharacterType.CarriageReturn);
                        break;
                    case "br":
                        // The br type attribute is mapped by WordMLConvert to a special character
                        // type, such as a line or page break.
                        inlineContext.AddSpecialCharacter(WordMLConvert.ToInlineCharacterType(item["type"]));
                        break;
                    case "sym":
                        {
                            string fontName = item["font"];
                            inlineContext.AddSymbol(WordMLConvert.SymbolCharToString(item["char"], fontName), fontName);
                            break;
                        }
                    case "pict":
                        {
                            //alternate content fallback - add drawing text, shape or binary data
                            Inline inline = WordMLDrawingReader.ReadPict(item, this);
                            if (inline != null)
                            {
                                DrawingElement drawingElement = inline as DrawingElement;
                                // Each drawing gets its own copy of the run's format, so later
                                // changes to the run format do not affect it.
                                if (drawingElement != null && inheritedFormat != null)
                                {
                                    drawingElement.CharacterFormat = inheritedFormat.Clone();
                                }

                                if (inline.ElementType == ElementType.Hyperlink)
                                {
                                    //w:pict/v:shape/v:imagedata can be a hyperlink
                                    inlineContext.AddHyperlink((Hyperlink)inline);
                                    // A hyperlink returned from a picture is added and closed
                                    // immediately, since it has no further content to read.
                                    inlineContext.EndHyperlink();
                                }
                                else
                                {
                                    inlineContext.AddInline(inline);
                                }
                            }
                            break;
                        }
                    case "noBreakHyphen":
                        inlineContext.AppendCharacter(this.noBreakHyphen);
                        break;
                    case "r":
                        ReadRun(item, inheritedFormat);
                        break;
                    case "separator":
                        inlineContext.AddSpecialCharacter(SpecialCharacterType.Separator);
                        break;
                    case "hlink":
                        ReadHyperlink(item);
                        break;
                }
            }
        }

        /// <summary>
        /// Compares the type attribute in lower case. Only bookmark start and end annotations
        /// produce an inline, and every other type returns null.
        /// </summary>
        private Inline ReadAnnotation(XElement annotation)
        {
            string annotationType = annotation["type"].ToLower();

            switch (annotationType)
            {
                case "word.bookmark.start":
                    return ReadBookmarkStart(annotation);

                case "word.bookmark.end":
                    return ReadBookmarkEnd(annotation);

                default:
                    return null;
            }
        }

        private Inline ReadBookmarkStart(XElement item)
        {
            int bookmarkId = item.AttributeAsInt("id");
            string bookmarkName = item["name"];
            // A bookmark id already in the map, or the name _GoBack, yields no inline. The map is
            // left unchanged, so the first name registered for an id wins.
            if (BookmarkIdToName.ContainsKey(bookmarkId) || (bookmarkName == "_GoBack")) //additional bookmarks added by Word
            {
                return null; //either exists or can be ignored
            }

            // Records the name under its id so that ReadBookmarkEnd can resolve the matching end,
            // which carries only the id.
            BookmarkIdToName.Add(bookmarkId, bookmarkName);

            return new BookmarkStart(Document, bookmarkName);
        }

        private Inline ReadBookmarkEnd(XElement item)
        {
            string bookmarkName;
            // An end whose id was never registered by ReadBookmarkStart yields no inline.
            if (!BookmarkIdToName.TryGetValue(item.AttributeAsInt("id"), out bookmarkName))
            {
                return null;
            }

            return new BookmarkEnd(Document, bookmarkName);
        }

        private void ReadHyperlink(XElement hlink)
        {
            string bookmarkLink = hlink["bookmark"];
            string targetLink = hlink["dest"];
            // dest takes priority over bookmark. For example, dest="" with bookmark="Intro" gives
            // the link "Intro" with IsBookmarkLink true, while a non-empty dest gives
            // IsBookmarkLink false.
            string link = !string.IsNullOrEmpty(targetLink) ? targetLink : bookmarkLink;
            if (!string.IsNullOrEmpty(link))
            {
                Hyperlink hyperlink = new Hyperlink(Document, link)
                    {
                        IsBookmarkLink = string.IsNullOrEmpty(targetLink),
                        ScreenTip = hlink["screenTip"],
                        TargetFrame = hlink["target"]
                    };
                inlineContext.AddHyperlink(hyperlink);

                // The hyperlink's children are read into its DisplayInlines between AddHyperlink
                // and EndHyperlink.
                ReadInlines(hlink, hyperlink.DisplayInlines, null, null);

                inlineContext.EndHyperlink();
            }
            else
            {
                // Without any link, the children are still read, directly into the current
                // paragraph, and no hyperlink is created.
                ReadInlines(hlink, null, null, null);
            }
        }

        private void ReadSimpleField(XElement fieldElement)
        {
            // Builds the field from the instr attribute. dirty and fldLock default to false when
            // absent.
            Field field = WordMLReaderHelper.CreateFieldFromInstructionString(Document, fieldElement["instr"], fieldElement.AttributeAsBoolean("dirty", false), fieldElement.AttributeAsBoolean("fldLock", false));
            if (TableOfEntries.SupportedFieldTypes.Contains(field.FieldType))
            {//TOC and TOA will be added instead of field result
                // For field types that TableOfEntries supports, a TableOfEntries block is added to
                // the current blocks instead of an inline field. It keeps the field's instruction
                // text and its dirty and locked flags.
                blockContext.Blocks.Add(new TableOfEntries(Document, field.FieldType, field.GetInstructionText())
                    {
                        IsDirty = field.IsDirty,
                        IsLocked = field.IsLocked
                    });
            }
            else
            {
                inlineContext.AddInline(field);
            }

            // In both cases the field's child content is read into field.ResultInlines.
            ReadInlines(fieldElement, field.ResultInlines, null, null);
        }

        /// <summary>
        /// Handles the three complex-field markers. begin opens a field, separate marks where the
        /// result starts, and end closes it; other types are ignored.
        /// </summary>
        private void ReadComplexFieldCharacter(XElement item)
        {
            switch (item["fldCharType"])
            {
                case "begin":
                    bool isDirty = item.AttributeAsBoolean("dirty", false);
                    bool isLocked = item.AttributeAsBoolean("fldLock", false);
                    FormFieldData formFieldData = null;
                    var instructionString = string.Empty;
                    // The raw XML of begin's child elements is concatenated into the starting
                    // instruction string, which stays empty when there are no children.
                    foreach (XElement element in item.Elements)
                    {
                        instructionString += element.Xml;
                    }
                    inlineContext.BeginField(isDirty, isLocked, formFieldData, instructionString);
                    break;

                case "separate":
                    inlineContext.SeparateField();
                    break;

                case "end":
                    inlineContext.EndField();
                    break;
            }
        }

        /// <summary>
        /// Builds a Table from its children and appends it to the current blocks only after all
        /// rows are read. One merge context is shared by all rows, so vertical merges can be
        /// matched across rows.
        /// </summary>
        private void ReadTable(XElement tableElement)
        {
            // Called before any row is read, so the inline context treats what follows as a table
            // rather than part of the preceding paragraph.
            inlineContext.BeginTableOrBlockContentControl();

            Table table = new Table(Document, false);
            WordMLTableReadMergeContext mergeContext = new WordMLTableReadMergeContext();
            bool tableHasFormatting = false;

            foreach (XElement item in tableElement.Elements)
            {
                if (this.paragraphCounter == -1)// stop reading doc
                {
                    break;
                }
                switch (item.Name)
                {
                    case "tblPr":
                        tableHasFormatting = true;
                        string tableStyleId;
                        TableStyleOptions styleOptions;
                        TableFormat tableFormat = WordMLReaderHelper.ReadTableFormat(item, allowDefaultIfNoFormatting: false, styleId: out tableStyleId, styleOptions: out styleOptions);
                        // When ReadTableFormat returns null, the table's existing format is used,
                        // so the style lookup below still applies.
                        if (tableFormat != null)
                        {
                            table.TableFormat = tableFormat;
                        }
                        else
                        {
                            tableFormat = table.TableFormat;
                        }
                        tableFormat.Style = readContext.StyleDefinitions.GetTableStyle(tableStyleId);
                        // Style options are kept only when a table style was found.
                        if (tableFormat.Style != null)
                        {
                            tableFormat.StyleOptions = styleOptions;
                        }
                        break;

                    case "tblGrid":
                        foreach (XElement element in item.Elements)
                        {
                            if (element.Name == "gridCol")
                            {
                                table.Columns.Add(WordMLReaderHelper.ReadTableColumn(element));
                            }
                        }
                        break;

                    case "tr":
                        ReadTableRow(item, mergeContext, table.Rows);
                        break;

                    case "annotation":
                        Inline annotationInline = ReadAnnotation(item);
                        if (item["type"] == "word.bookmark.start")
                        {
                            inlineContext.AddHigherLevelInline(annotationInline, true);
                        }
                        else
                        {
                            // An end annotation that the inline context could not place is handled
                            // here. If the last paragraph has no parent, that paragraph is added
                            // to the last cell of the last row, when such a cell exists.
                            bool orphan = inlineContext.AddHigherLevelInline(annotationInline, false);
                            if (orphan && (inlineContext.LastParagraph != null)
                                && (inlineContext.LastParagraph.Parent == null) && (table.Rows.Count > 0))
                            {
                                TableRow lastRow = table.Rows[table.Rows.Count - 1];
                                if (lastRow.Cells.Count > 0)
                                {
                                    lastRow.Cells[lastRow.Cells.Count - 1].Blocks.Add(inlineContext.LastParagraph);
                                }
                            }
                        }

                        break;
                }
            }

            // A table without tblPr gets the default table style, looked up with a null id.
            if (!tableHasFormatting)
            {
                table.TableFormat.Style = readContext.StyleDefinitions.GetTableStyle(null);
            }

            //remove empty rows
            for (int i = table.Rows.Count - 1; i >= 0; i--)
            {
                if (table.Rows[i].Cells.Count > 0)
                {
                    break;
                }
                table.Rows.RemoveAt(i);
            }

            Blocks.Add(table);
        }

        /// <summary>
        /// Reads one row into rows. It pushes a hidden flag for the row, reads properties,
        /// overrides, cells and annotations, then advances the merge context and pops the flag.
        /// </summary>
        private void ReadTableRow(XElement tableRowElement, WordMLTableReadMergeContext mergeContext, TableRowCollection rows)
        {
            TableRow row = new TableRow(Document);
            tableRowHiddenStack.Add(true);

            foreach (XElement item in tableRowElement.Elements)
            {
                if (this.paragraphCounter == -1)// stop reading doc
                {
                    break;
                }
                switch (item.Name)
                {
                    case "trPr":
                        RalsaLin.Office.Document.Tables.TableRowFormat rowFormat = WordMLReaderHelper.ReadTableRowFormat(item);
                        if (rowFormat != null)
                        {
                            row.RowFormat = rowFormat;
                        }
                        break;

                    case "tblPrEx": //overrides table level formatting for current row
                        RalsaLin.Office.Document.Tables.TableOverrideFormat overrideFormat = WordMLReaderHelper.ReadTableOverrideFormat(item);
                        if (overrideFormat != null)
                        {
                            row.TableOverrideFormat = overrideFormat;
                        }
                        break;

                    case "tc":
                        ReadTableCell(item, mergeContext, row.Cells);
                        break;

                    case "annotation":
                        Inline annotationInline = ReadAnnotation(item);
                        if (item["type"] == "word.bookmark.start")
                        {
                            inlineContext.AddHigherLevelInline(annotationInline, true);
                        }
                        else
                        {
                            // Same placement as in ReadTable, but into the last cell of this row.
                            bool orphan = inlineContext.AddHigherLevelInline(annotationInline, false);
                            if (orphan && (inlineContext.LastParagraph != null)
                                && (inlineContext.LastParagraph.Parent == null) && (row.Cells.Count > 0))
                            {
                                row.Cells[row.Cells.Count - 1].Blocks.Add(inlineContext.LastParagraph);
                            }
                        }

                        break;
                }
            }

            // NextRow runs once per row, after all of the row's cells, so the merge context's
            // column tracking restarts for the next row.
            mergeContext.NextRow();
            inlineContext.EndTableRow();

            rows.Add(row);

            // The row's own flag is still true only if no visible content was seen in the row. A
            // row marked hidden in its format becomes visible again when its flag was cleared.
            bool topHidden = tableRowHiddenStack[tableRowHiddenStack.Count - 1];
            if (row.RowFormat.Hidden && !topHidden)
            {
                row.RowFormat.Hidden = false;
            }
            tableRowHiddenStack.RemoveAt(tableRowHiddenStack.Count - 1);
        }

        private void ReadTableCell(XElement tableCellElement, WordMLTableReadMergeContext mergeContext, TableCellCollection cells)
        {
            RalsaLin.Office.Document.Tables.TableCell cell = null;
            MergeState mergeState = new MergeState();
            bool mergeContextNextCell = true;

            // Reads the cell's blocks. The cell is created lazily through the shared ref variable,
            // so the blocks creator and the tcPr callback share the same cell. When tcPr shows
            // that the cell continues a merge, the callback returns true, which stops ReadBlocks
            // so the cell's content is not read.
            ReadBlocks(tableCellElement, () => WordMLReaderHelper.GetOrAddTableCell(cells, ref cell).Blocks, "tcPr", tcPrElement =>
                {
                    RalsaLin.Office.Document.Tables.TableCellFormat format = WordMLReaderHelper.ReadTableCellFormat(tcPrElement, out mergeState);
                    if (mergeContext.IsContinuingMerge(mergeState, format, () => WordMLReaderHelper.GetOrAddTableCell(cells, ref cell)))
                    {
                        // NextCell is called here for a continued merge and flagged, so it is not
                        // called a second time below.
                        mergeContext.NextCell(mergeState);
                        mergeContextNextCell = false;
                        return true;
                    }
                    if (format != null)
                    {
                        WordMLReaderHelper.GetOrAddTableCell(cells, ref cell).CellFormat = format;
                    }
                    return false;
                });

            // Runs after the blocks are read, so it sees the cell's final content; a null cell is
            // ignored.
            RemoveLastParagraphIfNecessary(cell);

            if (mergeContextNextCell)
            {
                mergeContext.NextCell(mergeState);
            }
        }

        /// <summary>
        /// Removes a trailing empty paragraph that has the default format, but only when it is the
        /// cell's only block or follows a non-paragraph block. For example, [Table, empty
        /// Paragraph] loses the paragraph, while [Paragraph, empty Paragraph] keeps both.
        /// </summary>
        private void RemoveLastParagraphIfNecessary(RalsaLin.Office.Document.Tables.TableCell cell)
        {
            if ((cell != null) && (cell.Blocks.Count > 0) && (cell.Blocks[cell.Blocks.Count - 1].ElementType == ElementType.Paragraph))
            {
                bool removeParagraph = cell.Blocks.Count == 1 ||
                    (cell.Blocks.Count >= 2 && cell.Blocks[cell.Blocks.Count - 2].ElementType != ElementType.Paragraph);
                if (removeParagraph)
                {
                    Paragraph lastParagraph = cell.Blocks.Cast<Paragraph>(cell.Blocks.Count - 1);
                    if (lastParagraph.Inlines.Count == 0 && lastParagraph.HasDefaultFormat(readContext.StyleDefinitions.GetParagraphStyle(null) ))
                    {
                        cell.Blocks.RemoveAt(cell.Blocks.Count - 1);
                    }
                }
            }
        }

        /// <summary>
        /// Parses rPr on top of a clone of the inherited format, then resolves the character style
        /// from the parsed style id.
        /// </summary>
        private CharacterFormat ReadCharacterFormat(XElement item, CharacterFormat inheritedFormat = null)
        {
            string characterStyleId;
            CharacterFormat result = WordMLReaderHelper.ReadCharacterFormat(item, out characterStyleId, inheritedFormat == null ? null : inheritedFormat.Clone());
            result.Style = readContext.StyleDefinitions.GetCharacterStyle(characterStyleId);

            return result;
        }

        /// <summary>
        /// Marks every open row, from the outermost to the innermost, as containing visible
        /// content.
        /// </summary>
        private void SetTableRowHiddenStack()
        {
            for (int i = 0; i < tableRowHiddenStack.Count; i++)
            {
                tableRowHiddenStack[i] = false;
            }
        }

        /// <summary>
        /// Reads only the first txbxContent child. The TextBox is created when ReadBlocks meets the
        /// first block-level child, so the method returns null when there is no txbxContent or it
        /// has no such children.
        /// </summary>
        public TextBox ReadTextBoxBlocks(XElement textbox)
        {
            TextBox textBox = null;

            foreach (XElement item in textbox.Elements)
            {
                if (item.Name == "txbxContent")
                {
                    ReadBlocks(item, () => (textBox = new TextBox(Document)).Blocks, null, null);
                    break;
                }
            }

            return textBox;
        }
    }
}
