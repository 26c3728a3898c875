/*
 * Builds the document model from the body-level WordprocessingML XML of one document part. Read
 * loads the part's relationships, then ReadBlocks walks the block-level children and hands
 * paragraphs, tables, content controls, custom XML, revision wrappers and range markers to their
 * readers, which descend through ReadParagraph, ReadInlines and ReadRun to text, fields, notes and
 * drawings. Every reader writes through one shared BlockReadContext and InlineReadContext, which
 * track the block collection being filled and the paragraph or run being assembled, so their
 * Begin/End calls must stay paired and in order. Tables go ReadTable, ReadTableRow, ReadTableCell,
 * and the cell reuses ReadBlocks for its content. Derived readers supply AddSection,
 * ReadSectionProperties and PreserveRels; with preservation on, unrecognized XML is kept as
 * PreservedInline elements and their relationships are recorded.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using RalsaLin.Document.Collections;
using RalsaLin.Document.CustomMarkups;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.OpenXml.Drawing;
using RalsaLin.Document.OpenXml.Preservation;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tables;
using RalsaLin.Document.Tracking;
using RalsaLin.OpenXml;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.OpenXml
{
    /// <summary>
    /// Abstract reader for one part; it also serves as the IDrawingReaderContext that DrawingReader
    /// calls back for charts, pictures, text-box content, theme colors and VML shape types, always
    /// against this part's relationships.
    /// </summary>
    internal abstract class BlockReaderStrategyBase : IDrawingReaderContext
    {
        /// <summary>
        /// Load-wide state shared with other part readers: document, styles, numbering, theme,
        /// notes, bookmark ids, supported parts.
        /// </summary>
        protected readonly ReadContext readContext;
        /// <summary>
        /// Countdown that ReadParagraph decrements once per non-null paragraph, comparing the old
        /// value with 0. Starting at 20, paragraphs 1 to 20 bring it to 0 and the 21st sees 0 and
        /// becomes -1. On Stop it stays -1, and the loops in ReadBlocks, ReadTable and ReadTableRow
        /// break on -1. On ContinueAsTrial it is decremented again to -2, so it never equals 0 or
        /// -1 again and reading runs to the end.
        /// </summary>
        private int paragraphCounter;

        /// <summary>
        /// Holds the current target block collection as a Begin/End stack, plus text frames waiting
        /// to be attached to a paragraph.
        /// </summary>
        private readonly BlockReadContext blockContext = new BlockReadContext();
        /// <summary>
        /// Built on the same blockContext, so paragraphs it begins and ends land in whatever block
        /// collection is current there.
        /// </summary>
        private readonly InlineReadContext inlineContext;

        /// <summary>
        /// One flag per table row being read; nested tables push further entries while the outer
        /// row's entry is still open. An entry starts true and SetTableRowHiddenStack sets every
        /// open entry to false; ReadTableRow reads the top entry when the row closes.
        /// </summary>
        private readonly IList<bool> tableRowHiddenStack = new List<bool>();

        /// <summary>
        /// Formats captured from the first alt chunk imported by this reader; later chunks leave it
        /// unchanged because ReadAltChunk sets it only while it is null.
        /// </summary>
        internal AltChunkFormat FirstAltChunkFormat;

        /// <summary>
        /// Set once ReadBlock appends a top-level paragraph that has inlines, or a table; nothing
        /// in this class resets it to false.
        /// </summary>
        internal bool FoundParagraphOrTable;

        protected BlockReaderStrategyBase(ReadContext readContext, int paragraphCounter)
        {
            this.readContext = readContext;
            this.paragraphCounter = paragraphCounter;

            // The inline context needs the block context so the paragraphs it finishes are added
            // to the current block collection.
            this.inlineContext = new InlineReadContext(readContext.Document, blockContext);
            // Starts empty and is filled by Read before any block is read, because hyperlinks, alt
            // chunks, pictures and charts look up r:id values here.
            this.Relationships = new Dictionary<string, Relationship>();
        }

        /// <summary>
        /// Called only at the end of Read, and only when unsupported features are preserved.
        /// </summary>
        protected abstract void PreserveRels();

        protected BlockReadContext BlockContext
        {
            get { return blockContext; }
        }

        protected BlockCollection Blocks
        {
            get { return blockContext.Blocks; }
        }

        public bool PreserveUnsupportedFeatures
        {
            get { return readContext.PreserveUnsupportedFeatures; }
        }

        public DocumentModel Document
        {
            get { return readContext.Document; }
        }

        /// <summary>
        /// Relationship id to Relationship map for this part alone; a missing id makes indexer
        /// lookups such as those in ReadAltChunk and ReadHyperlink throw KeyNotFoundException.
        /// </summary>
        public IDictionary<string, Relationship> Relationships
        {
            get;
        }

        public IDictionary<string, bool> SupportedParts
        {
            get { return readContext.SupportedParts; }
        }

        /// <summary>
        /// Lives on readContext, so a start registered while reading one part stays visible to
        /// later lookups made through the same context.
        /// </summary>
        protected IDictionary<int, string> BookmarkIdToName
        {
            get { return readContext.BookmarkIdToName; }
        }

        /// <summary>
        /// Reads the chart referenced by the given relationship id.
        /// </summary>
        Chart IDrawingReaderContext.ReadExcelChart(string rid)
        {
            // Resolves the chart through this part's relationship map, because chart ids are local
            // to the part that references them.
            return readContext.ReadChart(rid, Relationships);
        }

        /// <summary>
        /// Gets the dictionary with theme colors.
        /// </summary>
        public IDictionary<string, Color> ThemeColors
        {
            // Null when the package has no theme, so callers must handle a null dictionary.
            get { return readContext.Theme == null ? null : readContext.Theme.Colors; }
        }

        /// <summary>
        /// Gets the dictionary by frame type and object OLE ID with VML ShapeType.
        /// </summary>
        public IDictionary<string, VmlShapeType> VmlShapeTypes
        {
            get { return readContext.VmlShapeTypes; }
        }

        protected InlineReadContext InlineContext
        {
            get { return inlineContext; }
        }

        /// <summary>
        /// Order matters: relationships are loaded first because block reading resolves r:id
        /// values, AddSection gives the content a target before the first block, orphan inlines are
        /// flushed once all blocks are read, and relationships are preserved last. fileName is
        /// taken relative to the "/word/" folder.
        /// </summary>
        public virtual void Read(XElement rootElement, string fileName)
        {
            readContext.ReadRels("/word/" + fileName, Relationships);

            this.AddSection();
            // The body-level sectPr goes to ReadSectionProperties; a true return stops the loop,
            // and the base implementation always returns false.
            ReadBlocks(rootElement, null, OpenXmlNames.w.sectPr, e => ReadSectionProperties(e));
            // Higher-level inlines such as bookmark or comment markers met after the last
            // paragraph have no paragraph to join yet; this call places them.
            inlineContext.AddRemainingOrphanInlines();
            if (PreserveUnsupportedFeatures) {
                PreserveRels();
            }
        }

        /// <summary>
        /// Hook for derived readers to open a new section; the base version adds nothing, so
        /// without an override section breaks only close the current block content.
        /// </summary>
        protected virtual void AddSection()
        {
        }

        /// <summary>
        /// Shared block loop for the body, table cells and text boxes. blocksCreator is called only
        /// when the first child that is not the property element appears, so a container with only
        /// properties pushes no collection. The property element goes to prElementReader, and a
        /// true return ends the loop at once. The pushed collection is popped at the end, keeping
        /// Begin/End balanced for every caller.
        /// </summary>
        protected void ReadBlocks(XElement blocksContainer, Func<BlockCollection> blocksCreator, string prElementName, Func<XElement, bool> prElementReader)
        {
            bool blocksCreated = false;

            // Children are enumerated through OpenXmlReaderHelper.FallbackSelector rather than
            // taken as raw child elements.
            foreach (XElement item in blocksContainer.GetElements(OpenXmlReaderHelper.FallbackSelector))
            {
                // -1 means the paragraph limit was reached and its action was Stop, so the
                // remaining children are skipped.
                if (paragraphCounter == -1) {
                    break;
                }
                if (item.Name == prElementName) {
                    if (prElementReader(item))
                        break;
                } else {
                    // The first content child pushes the target collection; later children reuse
                    // it.
                    if (!blocksCreated && blocksCreator != null) {
                        blockContext.BeginBlockContent(blocksCreator());
                        blocksCreated = true;
                    }
                    ReadBlock(item);
                }
            }

            // Text frames still pending when the container ends get a new empty paragraph to hold
            // them, which is appended so the frames are not lost.
            if (blockContext.HasTextFrames)
                //This is possible for content controls
                blockContext.ClearTextFrames(new Paragraph(Document), true);

            // Pops only what this call pushed; when blocksCreator is null the caller's collection
            // stays current.
            if (blocksCreated)
                blockContext.EndBlockContent();
        }

        /// <summary>
        /// Block-level dispatch. Elements not listed are skipped without preservation; the custom
        /// XML and content-control readers repeat most of these cases for their own children.
        /// </summary>
        private void ReadBlock(XElement item)
        {
            switch (item.Name)
            {
                case OpenXmlNames.w.p:
                    //In the Section element, section break is at the end of section elements whereas
                    //OpenXml paragraph with sectPr element is first element of the section,
                    //so we need to break the section somewhere
                    if (ReadParagraph(item)) {
                        // The break is acted on only while top-level section elements are read;
                        // inside cells, text boxes or content controls a section-carrying
                        // paragraph does not split anything here.
                        if (blockContext.IsReadingSectionElements) {
                            blockContext.EndBlockContent();
                            AddSection();
                        }
                    }
                    // Checks the last block rather than the paragraph just read, because a framed
                    // paragraph may have been moved into a text frame and never stay in Blocks.
                    if (FoundParagraphOrTable == false)
                    {
                        Paragraph para = Blocks.Count > 0 ? (Blocks[Blocks.Count - 1] as Paragraph): null;
                        if (para != null && para.Inlines.Count > 0)
                        {
                            FoundParagraphOrTable = true;
                        }
                    }
                    break;
                case OpenXmlNames.w.tbl:
                    ReadTable(item);
                    if(FoundParagraphOrTable == false)
                    {
                        if (Blocks.Count > 0 &&  Blocks[Blocks.Count - 1] is Table)
                        {
                            FoundParagraphOrTable = true;
                        }
                    }
                    break;
                case OpenXmlNames.w.bookmarkStart:
                    // The second argument tells the inline context whether the marker opens or
                    // closes a range; a null from ReadBookmarkStartEnd is passed through as is.
                    inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, true), true);
                    break;
                case OpenXmlNames.w.bookmarkEnd:
                    inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, false), false);
                    break;
                case OpenXmlNames.w.permStart:
                    // Without preservation, permission range markers are dropped; with it the raw
                    // XML is kept as a block-level marker.
                    if (PreserveUnsupportedFeatures) {
                        inlineContext.AddHigherLevelInline(CreatePreservedInline(item.Xml, false), true); // preserve start as block-level
                    }
                    break;
                case OpenXmlNames.w.permEnd:
                    if (PreserveUnsupportedFeatures) {
                        inlineContext.AddHigherLevelInline(CreatePreservedInline(item.Xml, false), false); // preserve end as block-level
                    }
                    break;
                case OpenXmlNames.w.customXml:
                    ReadBlockLevelCustomXmlElement(item, PreserveUnsupportedFeatures);
                    break;
                case OpenXmlNames.w.sdt:
                    ReadBlockLevelStructuredDocumentTag(item);
                    break;
                // Called with read set to false, so no wrapper XML is preserved: ins, moveFrom and
                // moveTo children are read as ordinary content, while the children of del are
                // skipped entirely.
                case OpenXmlNames.w.ins:
                    ReadRunTrackChange(item, CustomMarkupType.Ins, false);
                    break;
                case OpenXmlNames.w.del:
                    ReadRunTrackChange(item, CustomMarkupType.Del, false);
                    break;
                case OpenXmlNames.w.moveFrom:
                    ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
                    break;
                case OpenXmlNames.w.moveTo:
                    ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
                    break;
                case OpenXmlNames.w.altChunk:
                    // false means the chunk is imported as whole blocks; no part of it merges into
                    // an open paragraph.
                    ReadAltChunk(item, false);
                    break;
                case OpenXmlNames.w.commentRangeStart:
                    // ReadCommentStart and ReadCommentEnd return null when the comment id is
                    // unknown; that null is handed on like a marker.
                    inlineContext.AddHigherLevelInline(ReadCommentStart(item), true);
                    break;
                case OpenXmlNames.w.commentRangeEnd:
                    inlineContext.AddHigherLevelInline(ReadCommentEnd(item), false);
                    break;
                case OpenXmlNames.w.moveFromRangeStart:
                    inlineContext.AddHigherLevelInline(ReadMoveRange(item, true, true), true);
                    break;
                case OpenXmlNames.w.moveFromRangeEnd:
                    inlineContext.AddHigherLevelInline(ReadMoveRange(item, false, true), false);
                    break;
                case OpenXmlNames.w.moveToRangeStart:
                    inlineContext.AddHigherLevelInline(ReadMoveRange(item, true, false), true);
                    break;
                case OpenXmlNames.w.moveToRangeEnd:
                    inlineContext.AddHigherLevelInline(ReadMoveRange(item, false, false), false);
                    break;
            }
        }

        /// <summary>
        /// Reads block-level custom XML. With read false the content is still read but no CustomXml
        /// markup is made; nested custom XML is always read with false, so only the outermost
        /// element carries markup. The markup starts on the first paragraph or table produced and
        /// ends on the last block, taken from GetLastBlock once the loop is done.
        /// </summary>
        private void ReadBlockLevelCustomXmlElement(XElement customXmlElement, bool read)
        {
            CustomXml markup = null;
            Block first = null;

            if (read)
            {
                markup = new CustomXml
                {
                    Element = customXmlElement[OpenXmlNames.w.element],
                    Uri = customXmlElement[OpenXmlNames.w.uri],
                };
            }

            // Children come through the fallback selector; elements not listed here are ignored.
            foreach (XElement item in customXmlElement.GetElements(OpenXmlReaderHelper.FallbackSelector))
            {
                switch (item.Name)
                {
                    case OpenXmlNames.w.customXmlPr:
                        if (read)
                        {
                            // When read is true, the raw w:customXmlPr XML is stored on the
                            // markup.
                            markup.Properties = item.Xml;
                        }
                        break;
                    case OpenXmlNames.w.p:
                        bool breakSection = ReadParagraph(item);
                        if (read && first == null)
                        {
                            // Uses LastParagraph rather than the last block, since a framed
                            // paragraph may not stay in Blocks.
                            first = InlineContext.LastParagraph; //get the paragraph that actually contains the custom xml
                            CustomMarkupHelper.Start(first, markup);
                        }
                        // Unlike ReadBlock, a section break here first drops a trailing empty
                        // paragraph from the current blocks, then closes the content and opens the
                        // next section.
                        if (breakSection && blockContext.IsReadingSectionElements)
                        {
                            BlockCollection blocks = blockContext.Blocks;
                            if (blocks != null && blocks.Count > 0)
                            {
                                Paragraph lastParagraph = blocks[blocks.Count - 1] as Paragraph;
                                if (lastParagraph != null && lastParagraph.Inlines.Count == 0)
                                {
                                    blocks.RemoveAt(blocks.Count - 1);
                                }
                            }
                            blockContext.EndBlockContent();
                            AddSection();
                        }
                        break;
                    case OpenXmlNames.w.tbl:
                        ReadTable(item);
                        if (read && first == null)
                        {
                            // ReadTable always appends the table, so right after it the table is
                            // the last block.
                            first = Blocks[Blocks.Count - 1];
                            CustomMarkupHelper.Start(first, markup);
                        }
                        break;
                    case OpenXmlNames.w.bookmarkStart:
                        inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, true), true);
                        break;
                    case OpenXmlNames.w.bookmarkEnd:
                        inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, false), false);
                        break;
                    case OpenXmlNames.w.customXml:
                        ReadBlockLevelCustomXmlElement(item, false);
                        break;
                    case OpenXmlNames.w.sdt:
                        ReadBlockLevelStructuredDocumentTag(item);
                        break;
                    case OpenXmlNames.w.ins:
                        ReadRunTrackChange(item, CustomMarkupType.Ins, false);
                        break;
                    case OpenXmlNames.w.del:
                        ReadRunTrackChange(item, CustomMarkupType.Del, false);
                        break;
                    case OpenXmlNames.w.moveFrom:
                        ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
                        break;
                    case OpenXmlNames.w.moveTo:
                        ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
                        break;
                }
            }

            // End is set only if a start was set, so a custom XML element that produced no
            // paragraph or table gets no markup.
            if (read && first != null)
            {
                CustomMarkupHelper.End(GetLastBlock(), markup);
            }
        }

        /// <summary>
        /// Reads a block-level w:sdt into a BlockContentControl whose Blocks collection is pushed
        /// while sdtContent is read. If a paragraph inside carries a section break, the first break
        /// puts the control into the outer collection and opens a new section; later breaks only
        /// open further sections, and the content that follows goes into them rather than the
        /// control. blocksAdded records that the control was already placed, so it is added exactly
        /// once.
        /// </summary>
        private void ReadBlockLevelStructuredDocumentTag(XElement sdtElement)
        {
            PreservedOpenXmlFragment preservationData = new PreservedOpenXmlFragment();
            var blcc = new BlockContentControl(Document);
            // Tells the inline context that a block container begins, before any of its content is
            // read.
            inlineContext.BeginTableOrBlockContentControl();
            var blocksAdded = false;
            ContentControlType type;

            // Direct children of w:sdt, without the fallback selector.
            foreach (XElement item in sdtElement.Elements)
            {
                switch (item.Name)
                {
                    case OpenXmlNames.w.sdtPr:
                        blcc.Properties = new ContentControlProperties(blcc);
                        // A w:sdtPr child creates the properties object before it is filled; the
                        // content-control type comes back through the out parameter.
                        ReadContentControlProperties(item, blcc.Properties, preservationData, out type);
                        blcc.ContentControlType = type;
                        // continue skips the EndBlockContent after the switch, which must run only
                        // for sdtContent, the one case that pushed a collection.
                        continue;
                    case OpenXmlNames.w.sdtEndPr:
                        preservationData[OpenXmlNames.w.sdtEndPr] = item.Xml;
                        continue;
                    case OpenXmlNames.w.sdtContent:
                        blockContext.BeginBlockContent(blcc.Blocks);
                        foreach (XElement blockItem in item.GetElements(OpenXmlReaderHelper.FallbackSelector))
                        {
                            if (blockItem.Name == OpenXmlNames.w.p)
                            {
                                if (ReadParagraph(blockItem))
                                {
                                    // A split happens unless the current collection sits two
                                    // Parent links below a Section; any null link along the way
                                    // counts as not a Section.
                                    if (!(blockContext.Blocks?.Parent?.Parent?.ElementType == ElementType.Section))
                                    {
                                        if (blocksAdded)
                                        {
                                            blockContext.EndBlockContent();
                                            AddSection();
                                        }
                                        else
                                        {
                                            // First break: pop the control's blocks, add the
                                            // control to the outer collection
                                            // (AddBlockLevelContentControl may pop once more if
                                            // the control's own blocks are still current), pop the
                                            // outer content, then open the next section.
                                            blockContext.EndBlockContent();
                                            AddBlockLevelContentControl(blcc, preservationData);
                                            blockContext.EndBlockContent();
                                            AddSection();
                                            blocksAdded = true;
                                        }
                                    }
                                }
                            }
                            else
                            {
                                // Every child other than a paragraph takes the normal block
                                // dispatch and lands in the current collection.
                                ReadBlock(blockItem);
                            }
                        }
                        break;
                    case OpenXmlNames.w.altChunk:
                        ReadAltChunk(item, false);
                        continue;
                    default:
                        continue;
                }

                // Reached only after sdtContent. If no split happened, pending frames get a new
                // paragraph and the control's collection is popped, matching the Begin above.
                if (!blocksAdded)
                {
                    if (blockContext.HasTextFrames)
                        //This is possible if the content of block-level content control has table.
                        blockContext.ClearTextFrames(new Paragraph(Document), true);
                    blockContext.EndBlockContent();
                }
            }

            // A control whose gallery is "watermarks" in any letter case marks every Shape,
            // TextBox and Picture found among its child elements as a watermark.
            if (blcc.Properties.Gallery?.ToLowerInvariant() == "watermarks")
            {
                foreach (Shape shape in blcc.GetChildElements(true, ElementType.Shape, ElementType.TextBox, ElementType.Picture))
                {
                    shape.IsWatermark = true;
                }
            }

            // When a split already placed the control, it is not added a second time.
            if (!blocksAdded)
            {
                AddBlockLevelContentControl(blcc, preservationData);
            }
        }

        /// <summary>
        /// Attaches the preservation data and records the relationships of each preserved fragment,
        /// only when preserving. If the current collection is still the control's own, it is popped
        /// first, so the control goes into its parent's collection and not into itself.
        /// </summary>
        private void AddBlockLevelContentControl(BlockContentControl blockContentControl, PreservedOpenXmlFragment preservationData)
        {
            if (PreserveUnsupportedFeatures)
            {
                blockContentControl.Tag = preservationData;
                foreach (KeyValuePair<string, string> item in preservationData.elements)
                {
                    PreservePreservedElementRelationship(blockContentControl, item.Value);
                }
            }
            if (Blocks.Parent == blockContentControl)
            {
                //avoid adding sub-contentcontrol instead of contents
                blockContext.EndBlockContent();
            }
            Blocks.Add(blockContentControl);
        }

        /// <summary>
        /// Fills properties from w:sdtPr. The type starts as RichText and the last type element
        /// read wins. Lock, appearance and the listed value elements set properties; any child not
        /// listed is stored in preservationData under the sdtPr name, a slash and the child's name,
        /// then the loop moves on.
        /// </summary>
        private void ReadContentControlProperties(XElement sdtPrElement, ContentControlProperties properties, PreservedOpenXmlFragment preservationData, out ContentControlType type)
        {
            type = ContentControlType.RichText;

            foreach (XElement item in sdtPrElement.Elements)
            {
                switch (item.Name)
                {
                    case OpenXmlNames.w.rPr:
                        // The w:rPr here formats the control itself, read through the same path as
                        // run formatting.
                        properties.CharacterFormat = ReadCharacterFormat(item);
                        break;
                    case OpenXmlNames.w.alias:
                        properties.Title = item[OpenXmlNames.w.val];
                        break;
                    case OpenXmlNames.w.tag:
                        properties.Tag = item[OpenXmlNames.w.val];
                        break;
                    case OpenXmlNames.w.id:
                        int val;
                        // An id that does not parse as an int is ignored and leaves Id unchanged.
                        if (int.TryParse(item[OpenXmlNames.w.val], out val)) {
                            properties.Id = val;
                        }
                        break;
                    case OpenXmlNames.w.@lock:
                        // sdtLocked locks deleting, contentLocked locks editing, sdtContentLocked
                        // locks both; any other value sets nothing.
                        switch (item[OpenXmlNames.w.val])
                        {
                            case OpenXmlNames.w_ST_Lock.sdtLocked:
                                properties.LockDeleting = true;
                                break;
                            case OpenXmlNames.w_ST_Lock.contentLocked:
                                properties.LockEditing = true;
                                break;
                            case OpenXmlNames.w_ST_Lock.sdtContentLocked:
                                properties.LockDeleting = true;
                                properties.LockEditing = true;
                                break;
                        }
                        break;
                    case OpenXmlNames.w.temporary:
                        // The element's presence alone sets RemoveWhenEdited; its attributes are
                        // not read.
                        properties.RemoveWhenEdited = true;
                        break;
                    case OpenXmlNames.w.color:
                        properties.Color = item[OpenXmlNames.w.val].ToColor();
                        break;
                    case OpenXmlNames.w.appearance:
                        // hidden maps to None and tags to StartEndTag; other values keep the
                        // current display mode.
                        switch (item[OpenXmlNames.w.val])
                        {
                            case OpenXmlNames.w_ST_SdtAppearance.hidden:
                                properties.DisplayMode = ContentControlDisplayMode.None;
                                break;
                            case OpenXmlNames.w_ST_SdtAppearance.tags:
                                properties.DisplayMode = ContentControlDisplayMode.StartEndTag;
                                break;
                        }
                        break;
                    case OpenXmlNames.w.dataBinding:
                        properties.XmlMapping = ReadXmlMapping(item);
                        break;
                    case OpenXmlNames.w.placeholder:
                        foreach (var placeholderItem in item.Elements)
                        {
                            if (placeholderItem.Name == OpenXmlNames.w.docPart)
                            {
                                // Each w:docPart inside the placeholder is looked up in the
                                // glossary; with no glossary document the result is null, and a
                                // later docPart overwrites an earlier one.
                                properties.PlaceholderGlossaryEntry = Document.GlossaryDocument?[placeholderItem[OpenXmlNames.w.val]];
                            }
                        }
                        break;
                    case OpenXmlNames.w.showingPlcHdr:
                        properties.IsShowingPlaceholderText = true;
                        break;
                    //content control types - begin
                    case OpenXmlNames.w.equation:
                        type = ContentControlType.Equation;
                        break;
                    case OpenXmlNames.w.comboBox:
                        type = ContentControlType.ComboBox;
                        // Only lastValue is kept in preservation data; the list items themselves
                        // go into ListItems.
                        preservationData[OpenXmlNames.w.comboBox + "/" + OpenXmlNames.w.lastValue] = item[OpenXmlNames.w.lastValue];
                        ReadListItems(item, properties);
                        break;
                    case OpenXmlNames.w.date:
                        type = ContentControlType.Date;
                        ReadDate(item, properties);
                        break;
                    case OpenXmlNames.w.docPartObj:
                        type = ContentControlType.DocPartObj;
                        ReadDocPart(item, properties);
                        break;
                    case OpenXmlNames.w.docPartList:
                        type = ContentControlType.BuildingBlockGallery;
                        ReadDocPart(item, properties);
                        break;
                    case OpenXmlNames.w.dropDownList:
                        type = ContentControlType.DropDownList;
                        // Same scheme as the combo box, with the key under dropDownList.
                        preservationData[OpenXmlNames.w.dropDownList + "/" + OpenXmlNames.w.lastValue] = item[OpenXmlNames.w.lastValue];
                        ReadListItems(item, properties);
                        break;
                    case OpenXmlNames.w.picture:
                        type = ContentControlType.Picture;
                        break;
                    case OpenXmlNames.w.richText:
                        type = ContentControlType.RichText;
                        break;
                    case OpenXmlNames.w.text:
                        type = ContentControlType.PlainText;
                        // Multiline is false when the multiLine attribute is missing.
                        properties.Multiline = item.AttributeAsBoolean(OpenXmlNames.w.multiLine, false);
                        break;
                    case OpenXmlNames.w.citation:
                        type = ContentControlType.Citation;
                        break;
                    case OpenXmlNames.w.group:
                        type = ContentControlType.Group;
                        break;
                    case OpenXmlNames.w.bibliography:
                        type = ContentControlType.Bibliography;
                        break;
                    //more content control types - not defined in MS-OI29500 (https://msdn.microsoft.com/en-us/library/office/ee922775(v=office.12).aspx)
                    case OpenXmlNames.w.repeatingSection:
                        type = ContentControlType.RepeatingSection;
                        ReadRepeatingSection(item, properties);
                        break;
                    case OpenXmlNames.w.repeatingSectionItem:
                        type = ContentControlType.RepeatingSectionItem;
                        // nothing to read
                        break;
                    case OpenXmlNames.w.checkbox:
                        type = ContentControlType.CheckBox;
                        ReadCheckBox(item, properties);
                        break;
                    //content control types - end
                    default:
                        // An unknown child keeps its full XML so it can be written back, under a
                        // key of "sdtPr/" plus the element name.
                        preservationData[$"{OpenXmlNames.w.sdtPr}/{item.Name}"] = item.Xml;
                        continue;
                }
            }
        }

        /// <summary>
        /// Copies the three data-binding attributes and, when the prefix mappings name core or
        /// extended properties, also works out which built-in document property the XPath points
        /// at.
        /// </summary>
        private XmlMapping ReadXmlMapping(XElement dataBinding)
        {
            XmlMapping xmlMapping = new XmlMapping(Document);

            xmlMapping.PrefixMappings = dataBinding[OpenXmlNames.w.prefixMappings];
            xmlMapping.XPath = dataBinding[OpenXmlNames.w.xpath];
            xmlMapping.StoreItemId = dataBinding[OpenXmlNames.w.storeItemID];
            // The XPath is parsed only for bindings to the document property parts; other bindings
            // keep BuiltInDocumentProperty unset.
            if (IsMappedToDocumentProperty(xmlMapping.PrefixMappings))
                xmlMapping.BuiltInDocumentProperty = GetMappedBuiltInDocumentProperty(dataBinding[OpenXmlNames.w.xpath]);

            return xmlMapping;
        }

        private bool IsMappedToDocumentProperty(string prefixMappings)
        {
            // Plain case-sensitive substring test on the prefix mappings text; a null string never
            // matches.
            return (prefixMappings != null && ((prefixMappings.Contains("core-properties")) || (prefixMappings.Contains("extended-properties"))));
        }

        /// <summary>
        /// Takes the text between the last ':' and the last '[' as the local name. For
        /// "/ns1:coreProperties[1]/ns0:title[1]" the last ':' is before "title" and the last '['
        /// after it, so "title" gives Title. The last '[' must come after the last ':', otherwise
        /// Substring gets a negative length and throws. Matching is case-sensitive; unknown names
        /// give null.
        /// </summary>
        private BuiltInDocumentProperty? GetMappedBuiltInDocumentProperty(string xpath)
        {
            if (xpath == null)
                return null;
            int indexOfColon = xpath.LastIndexOf(':');
            int indexOfSquareBracket = xpath.LastIndexOf('[');
            if ((indexOfColon == -1) || (indexOfSquareBracket == -1))
                return null;
            
            switch (xpath.Substring(indexOfColon + 1, indexOfSquareBracket - indexOfColon - 1))
            {
                case "creator":
                    return BuiltInDocumentProperty.Author;
                case "keywords":
                    return BuiltInDocumentProperty.Keywords;
                case "description":
                    return BuiltInDocumentProperty.Comments;
                case "subject":
                    return BuiltInDocumentProperty.Subject;
                case "title":
                    return BuiltInDocumentProperty.Title;
                case "category":
                    return BuiltInDocumentProperty.Category;
                case "contentStatus":
                    return BuiltInDocumentProperty.Status;
                case "Company":
                    return BuiltInDocumentProperty.Company;
                case "Manager":
                    return BuiltInDocumentProperty.Manager;
                default:
                    return null;
            }
        }

        /// <summary>
        /// Adds one list item per w:listItem, in document order, with its display text and value;
        /// other children are ignored.
        /// </summary>
        private void ReadListItems(XElement comboBox, ContentControlProperties properties)
        {
            foreach (var item in comboBox.Elements)
            {
                if (item.Name == OpenXmlNames.w.listItem)
                {
                    properties.ListItems.Add(new ContentControlListItem(item[OpenXmlNames.w.displayText], item[OpenXmlNames.w.value]));
                }
            }
        }

        /// <summary>
        /// Parses fullDate with DateTime.TryParse in the current culture; an unparsable value is
        /// ignored. The Without-Content-Update setters keep the control's existing text unchanged.
        /// </summary>
        private void ReadDate(XElement date, ContentControlProperties properties)
        {
            DateTime fullDate;
            string fullDateString = date[OpenXmlNames.w.fullDate];

            if (fullDateString != null && DateTime.TryParse(fullDateString, out fullDate))
                properties.SetDateWithoutContentUpdate(fullDate);
            foreach (var item in date.Elements)
            {
                switch (item.Name)
                {
                    case OpenXmlNames.w.dateFormat:
                        properties.DateDisplayFormat = item[OpenXmlNames.w.val];
                        break;
                    case OpenXmlNames.w.lid:
                        // Builds a specific culture from the w:lid value.
                        properties.DateLocale = CultureInfoProvider.CreateSpecificCulture(item[OpenXmlNames.w.val]);
                        break;
                    case OpenXmlNames.w.storeMappedDataAs:
                        properties.DateStorageFormat = OpenXmlConvert.ToDateStorageFormat(item[OpenXmlNames.w.val]);
                        break;
                    case OpenXmlNames.w.calendar:
                        properties.DateCalendarType = OpenXmlConvert.ToCalendarType(item[OpenXmlNames.w.val]);
                        break;
                }
            }
        }

        /// <summary>
        /// Shared by docPartObj and docPartList; it differs only in the content-control type chosen
        /// by the caller.
        /// </summary>
        private void ReadDocPart(XElement docPart, ContentControlProperties properties)
        {
            foreach (var item in docPart.Elements)
            {
                switch (item.Name)
                {
                    case OpenXmlNames.w.docPartGallery:
                        properties.Gallery = item[OpenXmlNames.w.val];
                        break;
                    case OpenXmlNames.w.docPartCategory:
                        properties.Category = item[OpenXmlNames.w.val];
                        break;
                    case OpenXmlNames.w.docPartUnique:
                        // Presence alone sets Unique; the val attribute is not checked.
                        properties.Unique = true;
                        break;
                }
            }
        }

        /// <summary>
        /// checkedState and uncheckedState carry the symbol as a hexadecimal code point plus a font
        /// name; "41" parses to 0x41 and becomes 'A'. A missing or non-hex val makes int.Parse
        /// throw.
        /// </summary>
        private void ReadCheckBox(XElement checkBox, ContentControlProperties properties)
        {
            foreach (var item in checkBox.Elements)
            {
                switch (item.Name)
                {
                    case OpenXmlNames.w.@checked:
                        properties.SetCheckedWithoutContentUpdate(item.AttributeAsBoolean(OpenXmlNames.w.val, false));
                        break;
                    case OpenXmlNames.w.checkedState:
                        properties.CheckedSymbol.Character = (char)int.Parse(item[OpenXmlNames.w.val], System.Globalization.NumberStyles.HexNumber);
                        properties.CheckedSymbol.FontName = item[OpenXmlNames.w.font];
                        break;
                    case OpenXmlNames.w.uncheckedState:
                        properties.UncheckedSymbol.Character = (char)int.Parse(item[OpenXmlNames.w.val], System.Globalization.NumberStyles.HexNumber);
                        properties.UncheckedSymbol.FontName = item[OpenXmlNames.w.font];
                        break;
                }
            }
        }

        /// <summary>
        /// Reads the repeating-section title and whether adding or removing sections is locked,
        /// which is false when val is missing.
        /// </summary>
        private void ReadRepeatingSection(XElement repeatingSection, ContentControlProperties properties)
        {
            foreach (var item in repeatingSection.Elements)
            {
                switch (item.Name)
                {
                    case OpenXmlNames.w.sectionTitle:
                        properties.SectionTitle = item[OpenXmlNames.w.val];
                        break;
                    case OpenXmlNames.w.doNotAllowInsertDeleteSection:
                        properties.LockAddDeleteSection = item.AttributeAsBoolean(OpenXmlNames.w.val, false);
                        break;
                }
            }
        }

        /// <summary>
        /// Returns the last block of the current collection, or of an earlier section when the
        /// current one is still empty.
        /// </summary>
        private Block GetLastBlock() // get last non-empty block
        {
            Block lastBlock = GetLastBlock(Blocks);
            return lastBlock;
        }

        /// <summary>
        /// Recursive. If the collection is empty and owned by a section, it moves to the previous
        /// section. With sections [S0 holding 3 blocks, S1 empty] and S1 current, S1's index is 1,
        /// so S0's third block is returned. It returns null at the first section, or when the empty
        /// collection is not owned by a section.
        /// </summary>
        private static Block GetLastBlock(BlockCollection blocks)
        {
            //the parent element of the last block is normally another block,
            //except if the last block is the last block of a section
            if (blocks.Count > 0)
                return blocks[blocks.Count - 1];

            Element blockContainer = blocks.Parent;
            if (blockContainer.ElementType != ElementType.Section)
                //this shouldn't really happen
                return null;

            ElementCollection sections = blockContainer.ParentCollection;

        	// Sections count as a whole, so any collection in a single-section document with no
        	// blocks returns null.
        	if (sections.Count <= 1)
        		//in this case, there is no paragraph => return null
        		return null;
        	
            int sectionIndex = sections.IndexOf(blockContainer);

            if (sectionIndex == 0)
                return null;
            return GetLastBlock(((Section)sections[sectionIndex - 1]).Blocks);
        }

        /// <summary>
        /// Imports the package part that the alt chunk's r:id names. Without an r:id nothing
        /// happens. w:matchSrc decides whether the destination's styles are used: present with val
        /// true or with no val means source styles, absent means destination styles. The part is
        /// loaded as a separate DocumentModel and copied in as plain text or rich content.
        /// </summary>
        private void ReadAltChunk(XElement altChunk, bool inline)
        {
            string relId = altChunk[OpenXmlNames.r.id];

            if (string.IsNullOrEmpty(relId) == false)
            {
                bool useDestinationStyles = true;

                foreach (XElement item in altChunk.Elements)
                {
                    if (item.Name == OpenXmlNames.w.altChunkPr)
                    {
                        foreach (XElement prItem in item.Elements)
                        {
                            if (prItem.Name == OpenXmlNames.w.matchSrc)
                            {
                                // AttributeAsBoolean defaults to true, so a bare w:matchSrc
                                // element also switches to source styles.
                                useDestinationStyles = prItem.AttributeAsBoolean(OpenXmlNames.w.val, true) == false;
                            }
                        }
                    }
                }

                // create filename
                string path = ReadContext.RelativeDocumentRelsToAbsolute(Relationships[relId]);

                // The callback runs with the part's stream; the chunk is loaded and imported
                // inside it.
                readContext.ReadStreamAndMarkAsSupported(path, stream =>
                {
                    // Load options are chosen from the part's path, which also decides the
                    // plain-text or rich branch below.
                    var altChunkLoadOptions = LoadOptions.FromFilePath(path);
                    DocumentModel altChunkDoc = DocumentModel.Load(stream, altChunkLoadOptions);

                    // if the destination document has no styles
                    if (Document.Styles.Count == 0)
                        useDestinationStyles = false;

                    // Only the first chunk's defaults, view options and write protection are kept,
                    // as clones so they stay independent of the loaded chunk document.
                    if (FirstAltChunkFormat == null) {
                        FirstAltChunkFormat = new AltChunkFormat
                        {
                            DefaultCharacterFormat = altChunkDoc.DefaultCharacterFormat.Clone(),
                            DefaultParagraphFormat = altChunkDoc.DefaultParagraphFormat.Clone(),
                            ViewOptions = altChunkDoc.ViewOptions.Clone(),
                            WriteProtection = altChunkDoc.WriteProtection.Clone()
                        };
                    }

                    // Plain text is taken from the first section only.
                    if (altChunkLoadOptions is TxtLoadOptions)
                    {
                        ImportPlainTextAltChunk(altChunkDoc.Sections[0].Blocks, inline);
                    }
                    else
                    {
                        ImportComplexAltChunk(altChunkDoc, useDestinationStyles, inline);
                    }
                });
            }
        }

        /// <summary>
        /// Adds a fixed TxtAltChunkStyle (Courier New, 10.5 pt, no space after) to the document and
        /// applies it to each imported paragraph. With inline true, the first paragraph's inlines
        /// join the paragraph being read and copying starts at block 1; otherwise every block
        /// becomes its own paragraph in the current collection.
        /// </summary>
        private void ImportPlainTextAltChunk(BlockCollection chunkBlocks, bool inline)
        {
            var paragraphStyle = new ParagraphStyle("TxtAltChunkStyle")
            {
                ParagraphFormat =
                {
                    SpaceAfter = 0
                },
                CharacterFormat =
                {
                    Size = 10.5,
                    FontName = "Courier New"
                }
            };
            Document.Styles.Add(paragraphStyle);

            // The third argument is true, matching the destination-styles choice used for rich
            // chunks.
            var clone = new ImportMapping(chunkBlocks.Parent.Document, Document, true);
            var firstParagraphStartIndex = 0;

            // insert in paragraph
            if (inline && chunkBlocks.Count > 0)
            {
                var item = chunkBlocks[0] as Paragraph;
                if (item != null)
                {
                    foreach (Inline textNode in item.Inlines)
                    {
                        inlineContext.AddInline(Document.Import<Inline>(textNode, true, clone));
                    }

                    firstParagraphStartIndex = 1;
                }
            }

            // clone each node in the src document and append to the dst
            for (var paragraphIndex = firstParagraphStartIndex; paragraphIndex < chunkBlocks.Count; paragraphIndex++)
            {
                // Plain-text chunks are expected to hold only paragraphs; any other block type
                // would fail this cast.
                var paragraph = (Paragraph)Document.Import(chunkBlocks[paragraphIndex], true, clone);

                paragraph.ParagraphFormat.Style = paragraphStyle;
                blockContext.Blocks.Add(paragraph);
            }
        }

        /// <summary>
        /// Copies the first section's blocks into the current collection, with optional inline
        /// merging of the first paragraph as in the plain-text path. Only for
        /// DocumentReaderStrategy it also swaps the chunk's headers and footers into the document's
        /// last section and appends the chunk's remaining sections as whole sections.
        /// </summary>
        private void ImportComplexAltChunk(DocumentModel altChunkDoc, bool useDestinationStyles, bool inline)
        {
            var section = altChunkDoc.Sections[0];
            // The mapping carries the style choice made in ReadAltChunk.
            var clone = new ImportMapping(altChunkDoc, Document, useDestinationStyles);
            var firstParagraphStartIndex = 0;

            // insert in paragraph
            if (inline && section.Blocks.Count > 0)
            {
                var item = section.Blocks[0] as Paragraph;
                if (item != null)
                {
                    // insert in paragraph
                    foreach (Inline textNode in item.Inlines)
                    {
                        inlineContext.AddInline(Document.Import<Inline>(textNode, true, clone));
                    }

                    firstParagraphStartIndex = 1;
                }
            }
            
            for (var paragraphIndex = firstParagraphStartIndex; paragraphIndex < section.Blocks.Count; paragraphIndex++)
            {
                blockContext.Blocks.Add(Document.Import(section.Blocks[paragraphIndex], true, clone));
            }
            // If its the first altchunk then apply the formats and duplicate document properties
            if (this is DocumentReaderStrategy) 
            {
                // apply altchunk formats into the last section
                var altSection = Document.Sections[Document.Sections.Count - 1];

                //merge headers and footers
                foreach (HeaderFooter headerFooter in section.HeadersFooters)
                {
                    // Headers and footers match by type: an existing one of the same type is
                    // removed before the imported one is added, so the last section keeps one per
                    // type.
                    HeaderFooter existedHeaderFooter = altSection.HeadersFooters[headerFooter.HeaderFooterType];

                    if (existedHeaderFooter != null)
                        altSection.HeadersFooters.Remove(existedHeaderFooter);
                    
                    altSection.HeadersFooters.Add(Document.Import(headerFooter, true, clone));
                }

                //merge sections (if more than one)
                var sectionCount = altChunkDoc.Sections.Count;
                // With one section, the current collection stays as it is; with more, later
                // sections are appended in order.
                if (sectionCount > 1)
                {
                    for (var i = 1; i < sectionCount; i++)
                    {
                        Document.Sections.Add(Document.Import(altChunkDoc.Sections[i], true, clone));
                    }

                    // need to pop the current section 
                    blockContext.EndBlockContent();
                    blockContext.BeginBlockContent(Document.Sections[Document.Sections.Count - 1].Blocks);
                }
            }
        }

        /// <summary>
        /// Reads one w:p and returns true when its properties carry section properties that should
        /// break the section here. BeginParagraph may return null; then properties are still parsed
        /// into a scratch paragraph so a section break is noticed, and no break is reported. After
        /// EndParagraph the paragraph is either left in the blocks, moved into a text frame, or
        /// used to hold the pending frames.
        /// </summary>
        private bool ReadParagraph(XElement paragraphElement)
        {
            Paragraph paragraph = inlineContext.BeginParagraph();

            //Check whether the user has reached the free version limit.
            if (paragraph != null && paragraphCounter-- == 0)
            {
                switch (ComponentInfo.OnLimitReached(Document)) {
                    case FreeLimitReachedAction.Stop:
                        // On Stop the paragraph is closed and reading ends, since the counter
                        // stays at -1 for all loops.
                        inlineContext.EndParagraph();
                        return false;
                    case FreeLimitReachedAction.ContinueAsTrial:
                        // The extra decrement moves the counter to -2, so neither the 0 test nor
                        // the -1 loop checks fire again.
                        paragraphCounter--;
                        inlineContext.StartTrial();
                        break;
                    default:
                        throw new FreeLimitReachedException("Free version limitation has been exceeded (Free version is limited to 20 paragraphs). To control what happens when your application reaches free version limit use ComponentInfo.FreeLimitReached event.");
                }
            }

            if (paragraph != null)
            {
                int paraId;

                // w14:paraId is parsed as invariant hexadecimal: "1A2B3C4D" gives 439041101. Hex
                // parsing takes eight digits as a 32-bit pattern, so values from 80000000 up come
                // out negative; a missing or invalid value leaves Id unchanged.
                if (int.TryParse(paragraphElement[OpenXmlNames.w14.paraId], System.Globalization.NumberStyles.HexNumber, System.Globalization.CultureInfo.InvariantCulture, out paraId))
                    paragraph.Id = paraId;
            }
            bool breakSection = false;
            bool hasPPr = false;
            TextFrameFormatData textFrameFormat = null;
            // The pPr callback runs while the inline children are read, setting hasPPr, the
            // section-break flag and any frame format from w:framePr.
            ReadInlines(paragraphElement, null, OpenXmlNames.w.pPr, pPrElement =>
            {hasPPr = true; breakSection = ReadParagraphProperties(pPrElement, paragraph, out textFrameFormat);});

            // A paragraph mark that is not hidden clears the hidden flag of every table row
            // currently open.
            if (paragraph != null && paragraph.CharacterFormatForParagraphMark.Hidden == false)
                SetTableRowHiddenStack();

            // A paragraph with no w:pPr still gets the default paragraph style explicitly.
            if (hasPPr == false && paragraph != null)
            {
                paragraph.ParagraphFormat.Style = readContext.StyleDefinitions.GetParagraphStyle(null);
            }

            // The paragraph must be closed before the frame logic, which expects it already placed
            // in the current blocks.
            inlineContext.EndParagraph();

            if (paragraph != null)
            {
                // Framing applies only outside table cells; a paragraph with no parent is
                // included.
                if (paragraph.Parent == null || paragraph.Parent.ElementType != ElementType.TableCell)
                {
                    //text frame logic:
                    if (textFrameFormat != null)
                    {
                        TextBox currentTextFrame = null;
                        // The frame list is created lazily; when it already has frames, the newest
                        // one is the candidate to extend.
                        if (blockContext.TextFrames == null)
                        {
                            blockContext.TextFrames = new List<TextBox>();
                        }
                        else if (blockContext.TextFrames.Count > 0)
                        {
                            currentTextFrame = blockContext.TextFrames[blockContext.TextFrames.Count - 1];
                        }

                        // Nothing is framed while the current collection is empty. Otherwise the
                        // paragraph just added is taken back out of the blocks and put into a
                        // frame.
                        if (BlockContext.Blocks.Count > 0)
                        {
                            if (BlockContext.Blocks.LastOrDefault() == paragraph)
                            {
                                BlockContext.Blocks.RemoveAt(BlockContext.Blocks.Count - 1);
                            }

                            // Consecutive framed paragraphs with equal frame formats share one
                            // text box. Formats A, A, B make two boxes: [P1, P2] and [P3].
                            if (currentTextFrame == null || !textFrameFormat.Equals(currentTextFrame.TextFrameFormat))
                            {
                                //start a new text frame:
                                blockContext.TextFrames.Add(OpenXmlReaderHelper.ReadTextFrame(paragraph, textFrameFormat));
                            }
                            else
                            {
                                //add it to the current text frame:
                                currentTextFrame.Blocks.Add(paragraph);
                            }
                        }
                    }
                    else if (blockContext.HasTextFrames)
                    {
                        //End the text frame:
                        //(nest them:)
                        for (int i = blockContext.TextFrames.Count - 1; i >= 0; i--)
                        {
                            // Inserting at index 0 while walking backwards keeps the frame order:
                            // frames [T0, T1] insert T1, then T0 ahead of it, giving T0, T1 and
                            // then the paragraph's own inlines.
                            paragraph.Inlines.Insert(0, OpenXmlReaderHelper.FormatTextFrame(blockContext.TextFrames[i]));
                        }
                        blockContext.TextFrames.Clear();
                    }
                }
            }

            if (paragraph == null & breakSection)
                breakSection = false; //don't break the section yet, no content yet; it's enough to update the current context
            // An empty paragraph that ends a section drops its direct list formatting, and its
            // paragraph style too when that style carries list formatting.
            if (breakSection && paragraph.Inlines.Count == 0)
            {
                if (paragraph.listFormatData != null)
                    paragraph.listFormatData = null;
                if (paragraph.paragraphFormatData.Style?.listFormatData != null)
                    paragraph.ParagraphFormat.Style = null;
            }
            return breakSection;
        }

        /// <summary>
        /// Parses w:pPr into the paragraph's format, style, list settings, paragraph-mark format,
        /// frame format and tracked property changes. The section callback is passed only while
        /// reading section elements, content-control elements or TOC entries; elsewhere a nested
        /// sectPr reaches no ReadSectionProperties. Returns whether the helper reported section
        /// properties.
        /// </summary>
        private bool ReadParagraphProperties(XElement item, Paragraph paragraph, out TextFrameFormatData textFrameFormat)
        {
            bool hasSectionProperties = false;

            if (paragraph == null)
            {
                // A scratch paragraph lets a null paragraph still be parsed for section
                // properties; everything set on it is thrown away.
                paragraph = new Paragraph(Document);
            }

            ParagraphFormat paragraphFormat = paragraph.ParagraphFormat;
            string paragraphStyleId;

            string characterFormatStyle;
            int? paragraphNumId = null;
            int? listLevelNumber;
            CharacterFormat paragraphMarkCharacterFormat;
            OpenXmlReaderHelper.ParagraphFormatChange paragraphFormatChange;
            OpenXmlReaderHelper.CharacterFormatChange paragraphMarkCharacterFormatChange;

            // paragraph formatting
            if (OpenXmlReaderHelper.ReadParagraphFormat(item, paragraphFormat,
                (blockContext.IsReadingSectionElements || blockContext.IsReadingContentControlElements || blockContext.IsReadingTocEntries) ? ReadSectionProperties : (Func<XElement, bool>)null,
                readContext.Theme, out paragraphStyleId, out listLevelNumber, out paragraphNumId, out paragraphMarkCharacterFormat,
                out characterFormatStyle, out textFrameFormat, out paragraphFormatChange, out paragraphMarkCharacterFormatChange))
            {
                hasSectionProperties = true;
            }

            // The style is always assigned, including when no style id was read.
            paragraphFormat.Style = readContext.StyleDefinitions.GetParagraphStyle(paragraphStyleId);

            // list style override
            if (paragraphNumId.HasValue || listLevelNumber.HasValue)
            {
                var listFormat = paragraph.ListFormat;

                // w:numId picks the numbering instance; with only w:ilvl present, the instance is
                // set to null.
                listFormat.StyleInstance = paragraphNumId.HasValue ? readContext.NumberingDefinitions.GetNum(paragraphNumId.Value) : null;
                // Only levels 0 through 8 are taken; a level outside that range keeps the current
                // one.
                if (listLevelNumber.HasValue && listLevelNumber.Value >= 0 && listLevelNumber.Value <= 8)
                    listFormat.ListLevelNumber = listLevelNumber.Value;
            }

            // paragraph mark character format
            if (paragraphMarkCharacterFormat != null)
            {
                // The paragraph mark's format replaces the default only when rPr was present in
                // w:pPr.
                paragraphMarkCharacterFormat.Style = readContext.StyleDefinitions.GetCharacterStyle(characterFormatStyle);
                paragraph.CharacterFormatForParagraphMark = paragraphMarkCharacterFormat;
            }

            //merge text frame format (w:framePr)
            if (textFrameFormat != null)
            {
                // A frame format from the paragraph is merged with the style's frame format when
                // the style has one.
                if (paragraphFormat.Style?.TextFrameFormat != null)
                {
                    OpenXmlReaderHelper.MergeTextFrameFormats(textFrameFormat, paragraphFormat.Style.TextFrameFormat);
                }
            }

            // previous paragraph formatting tracking
            if (paragraph.ParagraphFormatRevision != null && paragraphFormatChange != null)
            {
                var revision = paragraph.ParagraphFormatRevision;

                revision.DocumentModel = paragraph.Document;
                revision.RevisedElement = paragraph;

                revision.ParagraphFormat.SetData(paragraphFormatChange.ParagraphFormatData);
                revision.ParagraphFormat.Style = readContext.StyleDefinitions.GetParagraphStyle(paragraphFormatChange.StyleId);

                if (paragraphFormatChange.NumId.HasValue || paragraphFormatChange.ListLevelNumber.HasValue)
                {
                    var listFormat = revision.ListFormat;

                    listFormat.StyleInstance = paragraphFormatChange.NumId.HasValue ? readContext.NumberingDefinitions.GetNum(paragraphFormatChange.NumId.Value) : null;
                    if (paragraphFormatChange.ListLevelNumber.HasValue && paragraphFormatChange.ListLevelNumber.Value >= 0 && paragraphFormatChange.ListLevelNumber.Value <= 8)
                        listFormat.ListLevelNumber = paragraphFormatChange.ListLevelNumber.Value;
                }
            }

            // previous paragraph mark formatting tracking
            if (paragraph.CharacterFormatForParagraphMarkRevision != null && paragraphMarkCharacterFormatChange != null)
            {
                // The former paragraph-mark format gets its own CharacterFormat built from the
                // recorded data, with its style resolved separately.
                var revision = paragraph.CharacterFormatForParagraphMarkRevision;

                revision.DocumentModel = paragraph.Document;
                revision.RevisedElement = paragraph;
                revision.CharacterFormat = new CharacterFormat(paragraphMarkCharacterFormatChange.CharacterFormatData);
                revision.CharacterFormat.Style = readContext.StyleDefinitions.GetCharacterStyle(paragraphMarkCharacterFormatChange.StyleId);
            }

            // revision tracking
            if (paragraph.Revision != null)
            {
                // Links an existing paragraph revision back to the paragraph.
                paragraph.Revision.RevisedElement = paragraph;
            }

            return hasSectionProperties;
        }

        /// <summary>
        /// Base version ignores section properties and returns false, so it never stops a
        /// ReadBlocks loop.
        /// </summary>
        protected virtual bool ReadSectionProperties(XElement pageSetupElement)
        {
            return false;
        }

        /// <summary>
        /// Reads inline children. When inlines belongs to something other than a paragraph, such as
        /// hyperlink display inlines, field results or an inline content control, it is pushed as
        /// the inline target for the duration; when it is null or owned by a paragraph, inlines go
        /// to the current paragraph.
        /// </summary>
        private void ReadInlines(XElement inlinesContainer, InlineCollection inlines, string prElementName, Action<XElement> prElementReader)
        {
            bool isInPara = inlines != null && inlines.Parent.ElementType != ElementType.Paragraph;
            if (isInPara)
                inlineContext.BeginInlineContentElement(inlines);

            foreach (XElement item in inlinesContainer.GetElements(OpenXmlReaderHelper.FallbackSelector))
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

            if (isInPara)
                inlineContext.EndInlineContentElement();
        }

        /// <summary>
        /// Inline dispatch. w:proofErr is dropped, and any element not listed goes to
        /// ReadPreservedInline with isUnderRun false, which keeps it only when preserving.
        /// </summary>
        private void ReadInline(XElement inlineElement)
        {
            switch (inlineElement.Name)
            {
                case OpenXmlNames.w.r:
                    ReadRun(inlineElement);
                    break;
                case OpenXmlNames.w.bookmarkStart:
                    inlineContext.AddInline(ReadBookmarkStartEnd(inlineElement, true));
                    break;
                case OpenXmlNames.w.bookmarkEnd:
                    inlineContext.AddInline(ReadBookmarkStartEnd(inlineElement, false));
                    break;
                case OpenXmlNames.w.fldSimple:
                    ReadSimpleField(inlineElement);
                    break;
                case OpenXmlNames.w.hyperlink:
                    ReadHyperlink(inlineElement);
                    break;
                case OpenXmlNames.w.customXml:
                    ReadInlineLevelCustomXmlElement(inlineElement, PreserveUnsupportedFeatures);
                    break;
                case OpenXmlNames.w.smartTag:
                    ReadSmartTag(inlineElement, PreserveUnsupportedFeatures);
                    break;
                case OpenXmlNames.w.sdt:
                    ReadInlineLevelStructuredDocumentTag(inlineElement);
                    break;
                case OpenXmlNames.w.ins:
                    ReadInlineRevision(inlineElement, RevisionType.Insert);
                    break;
                case OpenXmlNames.w.del:
                    ReadInlineRevision(inlineElement, RevisionType.Delete);
                    break;
                case OpenXmlNames.w.moveFrom:
                    ReadInlineRevision(inlineElement, RevisionType.MoveFrom);
                    break;
                case OpenXmlNames.w.moveTo:
                    ReadInlineRevision(inlineElement, RevisionType.MoveTo);
                    break;
                case OpenXmlNames.w.moveFromRangeStart:
                    inlineContext.AddInline(ReadMoveRange(inlineElement, true, true));
                    break;
                case OpenXmlNames.w.moveFromRangeEnd:
                    inlineContext.AddInline(ReadMoveRange(inlineElement, false, true));
                    break;
                case OpenXmlNames.w.moveToRangeStart:
                    inlineContext.AddInline(ReadMoveRange(inlineElement, true, false));
                    break;
                case OpenXmlNames.w.moveToRangeEnd:
                    inlineContext.AddInline(ReadMoveRange(inlineElement, false, false));
                    break;
                case OpenXmlNames.w.commentRangeStart:
                    inlineContext.AddInline(ReadCommentStart(inlineElement));
                    break;
                case OpenXmlNames.w.commentRangeEnd:
                    inlineContext.AddInline(ReadCommentEnd(inlineElement));
                    break;
                case OpenXmlNames.w.proofErr:
                    //ignore
                    break;
                default:
                    ReadPreservedInline(inlineElement, false);
                    break;
            }
        }

        /// <summary>
        /// Builds a move-range marker from id, name and author; a date that DateTime.TryParse
        /// rejects leaves Date unset.
        /// </summary>
        private Inline ReadMoveRange(XElement inlineElement, bool isStart, bool isFrom)
        {
            string id = inlineElement[OpenXmlNames.w.id];
            string name = inlineElement[OpenXmlNames.w.name];

            MoveRangeSeparator inline = new MoveRangeSeparator(Document, isStart, isFrom, id, name);
            inline.Author = inlineElement[OpenXmlNames.w.author];

            DateTime date;
            if (DateTime.TryParse(inlineElement[OpenXmlNames.w.date], out date))
                inline.Date = date;

            return inline;
        }

        /// <summary>
        /// Inlines read between StartInlineRevision and EndInlineRevision belong to the revision;
        /// nested children take the full ReadInline dispatch, so revisions can nest.
        /// </summary>
        private void ReadInlineRevision(XElement element, RevisionType revisionType)
        {
            Revision revision = new Revision(revisionType);
            OpenXmlReaderHelper.ReadRevisionAttributes(element, revision);

            inlineContext.StartInlineRevision(revision);

            foreach (XElement e in element.GetElements(OpenXmlReaderHelper.FallbackSelector))
            {
                ReadInline(e);
            }

            inlineContext.EndInlineRevision();
        }

        /// <summary>
        /// Inline-level custom XML. When read is true, EndRun closes any open run so the next
        /// inline index is the first inline this element produces. Children are read normally;
        /// afterwards EndRun finishes the last run, and if an inline exists at the start index the
        /// markup is stretched from it to the last inline. Nested custom XML and smart tags use
        /// read false.
        /// </summary>
        private void ReadInlineLevelCustomXmlElement(XElement customXmlElement, bool read)
        {
            CustomXml markup = null;
            int startIndex = -1;

            if (read)
            {
                markup = new CustomXml
                {
                    Element = customXmlElement[OpenXmlNames.w.element],
                    Uri = customXmlElement[OpenXmlNames.w.uri],
                };

                // Without this EndRun, text from the element could join a run already started
                // before it, and the start index would point inside that run.
                inlineContext.EndRun();
                startIndex = inlineContext.NextInlineIndex;
            }

            foreach (XElement item in customXmlElement.GetElements(OpenXmlReaderHelper.FallbackSelector))
            {
                switch (item.Name)
                {
                    case OpenXmlNames.w.customXmlPr:
                        if (read)
                        {
                            markup.Properties = item.Xml;
                        }
                        break;
                    case OpenXmlNames.w.r:
                        ReadRun(item);
                        break;
                    case OpenXmlNames.w.bookmarkStart:
                        inlineContext.AddInline(ReadBookmarkStartEnd(item, true));
                        break;
                    case OpenXmlNames.w.bookmarkEnd:
                        inlineContext.AddInline(ReadBookmarkStartEnd(item, false));
                        break;
                    case OpenXmlNames.w.fldSimple:
                        ReadSimpleField(item);
                        break;
                    case OpenXmlNames.w.hyperlink:
                        ReadHyperlink(item);
                        break;
                    case OpenXmlNames.w.customXml:
                        ReadInlineLevelCustomXmlElement(item, false);
                        break;
                    case OpenXmlNames.w.smartTag:
                        ReadSmartTag(item, false);
                        break;
                    case OpenXmlNames.w.sdt:
                        ReadInlineLevelStructuredDocumentTag(item);
                        break;
                    case OpenXmlNames.w.ins:
                        ReadRunTrackChange(item, CustomMarkupType.Ins, false);
                        break;
                    case OpenXmlNames.w.del:
                        ReadRunTrackChange(item, CustomMarkupType.Del, false);
                        break;
                    case OpenXmlNames.w.moveFrom:
                        ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
                        break;
                    case OpenXmlNames.w.moveTo:
                        ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
                        break;
                    case OpenXmlNames.w.proofErr:
                        //ignore
                        break;
                    default:
                        ReadPreservedInline(item, false);
                        break;
                }
            }

            if (read)
            {
                // Finishes the last run so GetLastInline returns the element's final inline; a
                // null start means the element added nothing and gets no markup.
                inlineContext.EndRun();
                Inline startInline = inlineContext.GetInline(startIndex);
                if (startInline != null)
                {
                    CustomMarkupHelper.Start(startInline, markup);
                    CustomMarkupHelper.End(inlineContext.GetLastInline(), markup);
                }
            }
        }

        /// <summary>
        /// Same start-index and end-run scheme as inline custom XML, building SmartTag markup from
        /// the element attributes and the raw w:smartTagPr.
        /// </summary>
        private void ReadSmartTag(XElement smartTagElement, bool read)
        {
            SmartTag markup = null;
            int startIndex = -1;

            if (read)
            {
                markup = new SmartTag
                {
                    Element = smartTagElement[OpenXmlNames.w.element],
                    Uri = smartTagElement[OpenXmlNames.w.uri],
                };

                inlineContext.EndRun();
                startIndex = inlineContext.NextInlineIndex;
            }

            foreach (XElement item in smartTagElement.GetElements(OpenXmlReaderHelper.FallbackSelector))
            {
                switch (item.Name)
                {
                    case OpenXmlNames.w.smartTagPr:
                        if (read)
                        {
                            markup.Properties = item.Xml;
                        }
                        break;
                    case OpenXmlNames.w.r:
                        ReadRun(item);
                        break;
                    case OpenXmlNames.w.bookmarkStart:
                        inlineContext.AddInline(ReadBookmarkStartEnd(item, true));
                        break;
                    case OpenXmlNames.w.bookmarkEnd:
                        inlineContext.AddInline(ReadBookmarkStartEnd(item, false));
                        break;
                    case OpenXmlNames.w.fldSimple:
                        ReadSimpleField(item);
                        break;
                    case OpenXmlNames.w.hyperlink:
                        ReadHyperlink(item);
                        break;
                    case OpenXmlNames.w.customXml:
                        ReadInlineLevelCustomXmlElement(item, false);
                        break;
                    case OpenXmlNames.w.smartTag:
                        ReadSmartTag(item, false);
                        break;
                    case OpenXmlNames.w.sdt:
                        ReadInlineLevelStructuredDocumentTag(item);
                        break;
                    case OpenXmlNames.w.ins:
                        ReadRunTrackChange(item, CustomMarkupType.Ins, false);
                        break;
                    case OpenXmlNames.w.del:
                        ReadRunTrackChange(item, CustomMarkupType.Del, false);
                        break;
                    case OpenXmlNames.w.moveFrom:
                        ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
                        break;
                    case OpenXmlNames.w.moveTo:
                        ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
                        break;
                    case OpenXmlNames.w.proofErr:
                        //ignore
                        break;
                    default:
                        ReadPreservedInline(item, false);
                        break;
                }
            }

            if (read)
            {
                inlineContext.EndRun();
                Inline startInline = inlineContext.GetInline(startIndex);
                if (startInline != null)
                {
                    CustomMarkupHelper.Start(startInline, markup);
                    CustomMarkupHelper.End(inlineContext.GetLastInline(), markup);
                }
            }
        }

        /// <summary>
        /// Reads an inline w:sdt into an InlineContentControl added to the current paragraph. The
        /// type is set after the loop, so it is RichText when no sdtPr appears. Preservation data
        /// and its relationships are attached only when preserving.
        /// </summary>
        private void ReadInlineLevelStructuredDocumentTag(XElement sdtElement)
        {
            PreservedOpenXmlFragment preservationData = new PreservedOpenXmlFragment();
            var ilcc = new InlineContentControl(Document);
            ContentControlType type = ContentControlType.RichText;

            foreach (XElement item in sdtElement.Elements)
            {
                switch (item.Name)
                {
                    case OpenXmlNames.w.sdtPr:
                        ilcc.Properties = new ContentControlProperties(ilcc);
                        ReadContentControlProperties(item, ilcc.Properties, preservationData, out type);
                        break;
                    case OpenXmlNames.w.sdtEndPr:
                        preservationData[OpenXmlNames.w.sdtEndPr] = item.Xml;
                        break;
                    case OpenXmlNames.w.sdtContent:
                        // The control's Inlines belong to the control, not a paragraph, so
                        // ReadInlines pushes them as the target while the content is read.
                        ReadInlines(item, ilcc.Inlines, null, null);
                        break;
                }
            }

            ilcc.ContentControlType = type;
            if (PreserveUnsupportedFeatures)
            {
                ilcc.Tag = preservationData;
                foreach (KeyValuePair<string, string> item in preservationData.elements)
                {
                    PreservePreservedElementRelationship(ilcc, item.Value);
                }
            }
            inlineContext.AddInline(ilcc);
        }

        /// <summary>
        /// With read true and a type other than del, the wrapper is kept as two preserved inlines:
        /// an opening tag of "&lt;w:" plus the element name with any id, author and date, such as
        /// &lt;w:ins w:id="3"&gt;, and a matching closing tag after the children. For del with read
        /// true the whole element is preserved and its children are not read. Every call in this
        /// class passes false, so ins, moveFrom and moveTo children become ordinary content and del
        /// content is left out.
        /// </summary>
        private void ReadRunTrackChange(XElement runTrackChangeElement, CustomMarkupType runTrackChangeType, bool read)
        {
            string runTrackChangeName = runTrackChangeElement.Name;
            if (read)
            {
                if (runTrackChangeType != CustomMarkupType.Del)
                {
                    System.Text.StringBuilder sb = new System.Text.StringBuilder();
                    sb.Append("<w:").Append(runTrackChangeName);
                    string val = runTrackChangeElement[OpenXmlNames.w.id];
                    if (!string.IsNullOrEmpty(val))
                    {
                        sb.Append(" w:id=\"").Append(val).Append("\"");
                    }
                    val = runTrackChangeElement[OpenXmlNames.w.author];
                    if (!string.IsNullOrEmpty(val))
                    {
                        sb.Append(" w:author=\"").Append(val).Append("\"");
                    }
                    val = runTrackChangeElement[OpenXmlNames.w.date];
                    if (!string.IsNullOrEmpty(val))
                    {
                        sb.Append(" w:date=\"").Append(val).Append("\"");
                    }
                    sb.Append(">");
                    ReadPreservedInline(sb.ToString(), false);
                }
                else
                {
                    ReadPreservedInline(runTrackChangeElement, false);
                }
            }

            // A del subtree is never walked for content; only the other types read their children.
            if (runTrackChangeType != CustomMarkupType.Del)
            {
                foreach (XElement item in runTrackChangeElement.GetElements(OpenXmlReaderHelper.FallbackSelector))
                {
                    switch (item.Name)
                    {
                        case OpenXmlNames.w.r:
                            ReadRun(item);
                            break;
                        case OpenXmlNames.w.bookmarkStart:
                            inlineContext.AddInline(ReadBookmarkStartEnd(item, true));
                            break;
                        case OpenXmlNames.w.bookmarkEnd:
                            inlineContext.AddInline(ReadBookmarkStartEnd(item, false));
                            break;
                        case OpenXmlNames.w.fldSimple:
                            ReadSimpleField(item);
                            break;
                        case OpenXmlNames.w.hyperlink:
                            ReadHyperlink(item);
                            break;
                        case OpenXmlNames.w.customXml:
                            ReadInlineLevelCustomXmlElement(item, false);
                            break;
                        case OpenXmlNames.w.smartTag:
                            ReadSmartTag(item, false);
                            break;
                        case OpenXmlNames.w.sdt:
                            ReadInlineLevelStructuredDocumentTag(item);
                            break;
                        case OpenXmlNames.w.ins:
                            ReadRunTrackChange(item, CustomMarkupType.Ins, false);
                            break;
                        case OpenXmlNames.w.del:
                            ReadRunTrackChange(item, CustomMarkupType.Del, false);
                            break;
                        case OpenXmlNames.w.moveFrom:
                            ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
                            break;
                        case OpenXmlNames.w.moveTo:
                            ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
                            break;
                        case OpenXmlNames.w.commentRangeStart:
                            inlineContext.AddInline(ReadCommentStart(item));
                            break;
                        case OpenXmlNames.w.commentRangeEnd:
                            inlineContext.AddInline(ReadCommentEnd(item));
                            break;
                        case OpenXmlNames.w.proofErr:
                            //ignore
                            break;
                        default:
                            ReadPreservedInline(item, false);
                            break;
                    }
                }
            }

            if (read && runTrackChangeType != CustomMarkupType.Del)
            {
                ReadPreservedInline("</w:" + runTrackChangeName + ">", false);
            }
        }

        /// <summary>
        /// The id is parsed with int.Parse, so a missing or non-numeric id throws; an id with no
        /// matching comment returns null.
        /// </summary>
        private CommentStart ReadCommentStart(XElement commentRangeStartElement)
        {
            int id = int.Parse(commentRangeStartElement[OpenXmlNames.w.id]);
            Comment comment = Document.Comments.GetById(id);
            if (comment == null)
                return null;

            var commentStart = new CommentStart(Document, comment);

            return commentStart;
        }

        private CommentEnd ReadCommentEnd(XElement commentRangeEndElement)
        {
            int id = int.Parse(commentRangeEndElement[OpenXmlNames.w.id]);
            Comment comment = Document.Comments.GetById(id);
            if (comment == null)
                return null;

            // Keeps the displacedByCustomXml attribute value as read.
            var commentEnd = new CommentEnd(Document, comment)
            {
                DisplacedByCustomXml = commentRangeEndElement[OpenXmlNames.w.displacedByCustomXml]
            };

            return commentEnd;
        }

        private void ReadPreservedInline(XElement inlineElement, bool isUnderRun)
        {
            ReadPreservedInline(inlineElement.Xml, isUnderRun);
        }

        /// <summary>
        /// Adds nothing unless unsupported features are preserved. With isUnderRun true the
        /// preserved inline first takes the current run's format through the inline context.
        /// </summary>
        private void ReadPreservedInline(string inlineElementXml, bool isUnderRun)
        {
            if (PreserveUnsupportedFeatures)
            {
                PreservedInline preservedInline = CreatePreservedInline(inlineElementXml, isUnderRun);
                if (isUnderRun) //might modify SDTs
                {
                    inlineContext.SetPreservedInlineFormat(preservedInline);
                }
                inlineContext.AddInline(preservedInline);
            }
        }

        /// <summary>
        /// Marks the XML's relationships as unsupported, wraps the XML in a PreservedInline whose
        /// tag remembers whether it sat inside a run, and records its relationships for writing
        /// back.
        /// </summary>
        private PreservedInline CreatePreservedInline(string inlineElementXml, bool isUnderRun)
        {
            UnsupportPreservedRelationships(inlineElementXml);
            var preservedInline = new PreservedInline(Document)
            {
                Tag = new PreservedInlineContent(isUnderRun, inlineElementXml)
            };
            PreservePreservedElementRelationship(preservedInline, inlineElementXml);
            return preservedInline;
        }

        /// <summary>
        /// Scans the preserved XML for relationship ids and records each one found in this part's
        /// relationships against fatherElement. Nothing is recorded unless Document.Tag holds a
        /// DocumentPreservationData, and unknown ids are skipped.
        /// </summary>
        public void PreservePreservedElementRelationship(Element fatherElement, string preservedXML)
        {
            object tag = Document.Tag;
            DocumentPreservationData preservationData = tag as DocumentPreservationData;

            if (preservationData != null)
            {
                OpenXmlReaderHelper.ReadElementRelationshipIds(preservedXML, (elementName, relationshipId) =>
                {
                    Relationship relationship;

                    if (Relationships.TryGetValue(relationshipId, out relationship))
                    {
                        preservationData.AddPreservedElementRelationship(fatherElement, relationshipId, relationship);
                    }
                });
            }
        }

        public void UnsupportPreservedRelationships(string preservedXml)
        {
            readContext.UnsupportPreservedRelationships(preservedXml, Relationships);
        }

        /// <summary>
        /// Reads w:r, possibly nested. Only the first child is checked for w:rPr: if present it is
        /// merged over a clone of the inherited format and becomes current; otherwise the inherited
        /// format, or a format with the default character style, is used and open table rows lose
        /// their hidden flag. skipNext drops the one w:t or w:delText after a custom-marked note
        /// reference, whose text has already become the note's custom mark.
        /// </summary>
        private void ReadRun(XElement runElement, CharacterFormat inheritedFormat = null)
        {
            bool first = true;
            bool skipNext = false;
            foreach (XElement item in runElement.Elements)
            {
                if (first)
                {
                    first = false;

                    if (item.Name == OpenXmlNames.w.rPr)
                    {
                        // The merged format becomes the inherited format for any nested w:r in
                        // this run.
                        inheritedFormat = ReadCharacterFormat(item, inheritedFormat);
                        inlineContext.SetCharacterFormat(inheritedFormat);
                        continue;
                    }

                    CharacterStyle charStyle = readContext.StyleDefinitions.GetCharacterStyle(null);
                    inlineContext.SetCharacterFormat(inheritedFormat ?? (charStyle != null ? new CharacterFormat { Style = charStyle } : null));

                    // A run without w:rPr clears the hidden flags here; a run with w:rPr does not.
                    SetTableRowHiddenStack();
                }

                switch (item.Name)
                {
                    case OpenXmlNames.w.delText:
                    case OpenXmlNames.w.t:
                        if (skipNext)
                        {
                            skipNext = false;
                            continue;
                        }
                        // w:delText is appended like w:t, so deleted run text reaches the
                        // paragraph through this path.
                        inlineContext.AppendText(item.Content);
                        break;
                    case OpenXmlNames.w.tab:
                        inlineContext.AddSpecialCharacter(SpecialCharacterType.Tab);
                        break;
                    case OpenXmlNames.w.cr:
                        inlineContext.AddSpecialCharacter(SpecialCharacterType.CarriageReturn);
                        break;
                    case OpenXmlNames.w.br:
                        // The w:type attribute picks the break kind.
                        inlineContext.AddSpecialCharacter(item[OpenXmlNames.w.type].ToInlineCharacterType());
                        break;
                    case OpenXmlNames.w.sym:
                        string fontName = item[OpenXmlNames.w.font];

                        // The w:sym character code and font are turned into text by
                        // SymbolCharToString and added as a symbol with that font.
                        inlineContext.AddSymbol(OpenXmlConvert.SymbolCharToString(item[OpenXmlNames.w.@char], fontName), fontName);
                        break;
                    case OpenXmlNames.mc.AlternateContent:
                        // Drawings go to DrawingReader with this reader as context; when the
                        // reader returns null the XML is preserved as a run-level inline.
                        ReadOrPreserveInline(item, element => DrawingReader.ReadAlternateContent(element, this), inheritedFormat);
                        break;
                    case OpenXmlNames.w.drawing:
                        ReadOrPreserveInline(item, element => DrawingReader.ReadDrawing(element, this), inheritedFormat);
                        break;
                    case OpenXmlNames.w.pict:
                    case OpenXmlNames.w.@object:
                        ReadOrPreserveInline(item, element => DrawingReader.ReadPict(element, this), inheritedFormat);
                        break;
                    case OpenXmlNames.w.fldChar:
                        ReadComplexFieldCharacter(item);
                        break;
                    case OpenXmlNames.w.instrText:
                        inlineContext.AppendInstructionText(item.Content);
                        break;
                    case OpenXmlNames.w.dayLong:
                        // Each of the six day, month and year elements becomes a DATE field whose
                        // instruction carries the matching date picture switch.
                        inlineContext.AddInline(new Field(Document, FieldType.Date, "\\@ \"dddd\"  \\* MERGEFORMAT"));
                        break;
                    case OpenXmlNames.w.dayShort:
                        inlineContext.AddInline(new Field(Document, FieldType.Date, "\\@ \"dd\"  \\* MERGEFORMAT"));
                        break;
                    case OpenXmlNames.w.monthLong:
                        inlineContext.AddInline(new Field(Document, FieldType.Date, "\\@ \"MMMM\"  \\* MERGEFORMAT"));
                        break;
                    case OpenXmlNames.w.monthShort:
                        inlineContext.AddInline(new Field(Document, FieldType.Date, "\\@ \"MM\"  \\* MERGEFORMAT"));
                        break;
                    case OpenXmlNames.w.yearLong:
                        inlineContext.AddInline(new Field(Document, FieldType.Date, "\\@ \"yyyy\"  \\* MERGEFORMAT"));
                        break;
                    case OpenXmlNames.w.yearShort:
                        inlineContext.AddInline(new Field(Document, FieldType.Date, "\\@ \"yy\"  \\* MERGEFORMAT"));
                        break;
                    case OpenXmlNames.w.softHyphen:
                        inlineContext.AppendCharacter('\u00AD');
                        break;
                    case OpenXmlNames.w.noBreakHyphen:
                        inlineContext.AppendCharacter('\u2011');
                        break;
                    case OpenXmlNames.w.r:
                        // A nested run starts from the format of its enclosing run.
                        ReadRun(item, inheritedFormat);
                        break;
                    case OpenXmlNames.w.separator:
                        inlineContext.AddSpecialCharacter(SpecialCharacterType.Separator);
                        break;
                    case OpenXmlNames.w.continuationSeparator:
                        inlineContext.AddSpecialCharacter(SpecialCharacterType.ContinuationSeparator);
                        break;
                    case OpenXmlNames.w.footnoteRef:
                    case OpenXmlNames.w.endnoteRef:
                        inlineContext.AddSpecialCharacter(SpecialCharacterType.NoteMark);
                        break;
                    case OpenXmlNames.w.footnoteReference:
                        // A true result means the following text element is skipped.
                        skipNext = ReadNote(NoteType.Footnote, item);
                        break;
                    case OpenXmlNames.w.endnoteReference:
                        skipNext = ReadNote(NoteType.Endnote, item);
                        break;
                    case OpenXmlNames.w.commentReference:
                        ReadCommentReference(item);
                        break;
                    case OpenXmlNames.w.ptab:
                        ReadAlignmentTab(item);
                        break;
                    case OpenXmlNames.w.lastRenderedPageBreak:
                        //ignore
                        break;
                    default:
                        // Unknown run content is preserved as run-level, so it takes on the run's
                        // format.
                        ReadPreservedInline(item, true);
                        break;
                }
            }
        }

        /// <summary>
        /// Builds an alignment tab from w:alignment; leader and relativeTo are set only when
        /// present and not empty.
        /// </summary>
        private void ReadAlignmentTab(XElement item)
        {
            var tab = new AlignmentTab(Document, item[OpenXmlNames.w.alignment].ToTabStopAlignment());

            if (!string.IsNullOrEmpty(item[OpenXmlNames.w.leader]))
            {
                tab.Leader = item[OpenXmlNames.w.leader].ToTabStopLeader();
            }

            if (!string.IsNullOrEmpty(item[OpenXmlNames.w.relativeTo]))
            {
                tab.RelativeTo = item[OpenXmlNames.w.relativeTo].ToTabPositioningBase();
            }

            inlineContext.AddAlignmentTab(tab);
        }

        /// <summary>
        /// The comment reference is always kept as a preserved run-level inline, whether or not
        /// preservation is on, and set on the matching comment when the id resolves. int.Parse
        /// throws on a missing or non-numeric id.
        /// </summary>
        private void ReadCommentReference(XElement item)
        {
            int id = int.Parse(item[OpenXmlNames.w.id]);
            var preservedRun = CreatePreservedInline(item.Xml, true);

            inlineContext.SetPreservedInlineFormat(preservedRun);
            inlineContext.AddInline(preservedRun);

            Comment comment = Document.Comments.GetById(id);
            if (comment != null)
            {
                comment.PreservedCommentReference = preservedRun;
            }
        }

        /// <summary>
        /// Clears the flag of every open row, including rows of outer tables that contain the
        /// current one.
        /// </summary>
        private void SetTableRowHiddenStack()
        {
            for (int i = 0; i < tableRowHiddenStack.Count; i++)
            {
                tableRowHiddenStack[i] = false;
            }
        }

        /// <summary>
        /// Adds the pending note with this id and removes it from the pending dictionary, so a
        /// second reference to the same id adds nothing. With customMarkFollows, the text of the
        /// first run in the note's first paragraph becomes CustomMark and that run is replaced by a
        /// NoteMark character with the run's format; an empty note gets " ". Returns true only in
        /// that case. The first block is cast to Paragraph and its first inline to Run.
        /// </summary>
        private bool ReadNote(NoteType noteType, XElement item)
        {
            Note note;
            var idAttr = item.GetAttribute<int>(OpenXmlNames.w.id);
            // GetAttribute returns a nullable; reading Value throws when w:id is missing.
            int noteId = idAttr.Value;
            IDictionary<int, Note> noteSource = noteType == NoteType.Footnote ? readContext.Footnotes : readContext.Endnotes;

            if (noteSource != null && noteSource.TryGetValue(noteId, out note))
            {
                noteSource.Remove(noteId);

                inlineContext.AddNote(note);

                if (item.GetAttribute<bool>(OpenXmlNames.w.customMarkFollows).GetValueOrDefault())
                {
                    Paragraph p;
                    if (note.Blocks.Count == 0 || (p = (Paragraph) note.Blocks[0]).Inlines.Count == 0)
                    {
                        note.CustomMark = " ";
                    }
                    else
                    {
                        Run run = (Run) p.Inlines[0];
                        note.CustomMark = run.Text;
                        p.Inlines[0] = new SpecialCharacter(Document, SpecialCharacterType.NoteMark)
                        {
                            CharacterFormat = run.CharacterFormat.Clone(),
                        };
                    }

                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Parses w:rPr over a clone of inheritedFormat, so the caller's format is not changed,
        /// resolves the character style, and fills a tracked former format when both the change and
        /// the revision object exist.
        /// </summary>
        private CharacterFormat ReadCharacterFormat(XElement item, CharacterFormat inheritedFormat = null)
        {
            string characterStyleId;
            CharacterFormat format;
            OpenXmlReaderHelper.CharacterFormatChange characterFormatChange;
            format = OpenXmlReaderHelper.ReadCharacterFormat(item, readContext.Theme, out characterStyleId,
                out characterFormatChange, inheritedFormat?.Clone());

            format.Style = readContext.StyleDefinitions.GetCharacterStyle(characterStyleId);
            if (characterFormatChange != null && format.FormatRevision != null)
            {
                format.FormatRevision.DocumentModel = Document;
                format.FormatRevision.CharacterFormat = new CharacterFormat(characterFormatChange.CharacterFormatData)
                {
                    Style = readContext.StyleDefinitions.GetCharacterStyle(characterFormatChange.StyleId)
                };
            }

            return format;
        }

        /// <summary>
        /// Complex fields span several runs: begin opens a field in the inline context, separate
        /// switches to the result, end closes it. On begin, w:ffData becomes form field data and
        /// the XML of all other children is joined into one string passed to BeginField. Other
        /// fldCharType values are ignored.
        /// </summary>
        private void ReadComplexFieldCharacter(XElement item)
        {
            string fldCharType = item[OpenXmlNames.w.fldCharType];
            switch (fldCharType)
            {
                case OpenXmlNames.w_ST_FldCharType.begin:
                    bool dirty = item.AttributeAsBoolean(OpenXmlNames.w.dirty, false);
                    bool locked = item.AttributeAsBoolean(OpenXmlNames.w.fldLock, false);
                    FormFieldData formFieldData = null;
                    string msString = string.Empty;

                    foreach (var ffDataChild in item.Elements)
                    {
                        if (ffDataChild.Name == OpenXmlNames.w.ffData)
                        {
                            formFieldData = ReadFormFieldData(ffDataChild);
                        }
                        else
                        {
                            msString += ffDataChild.Xml;
                        }
                    }

                    inlineContext.BeginField(dirty, locked, formFieldData, msString);
                    break;
                case OpenXmlNames.w_ST_FldCharType.end:
                    inlineContext.EndField();
                    break;
                case OpenXmlNames.w_ST_FldCharType.separate:
                    inlineContext.SeparateField();
                    break;
            }
        }

        /// <summary>
        /// Collects the common form field properties first and applies them to whichever of
        /// textInput, checkBox or ddList was read; the last one wins. With none of the three, null
        /// is returned and the common properties are dropped. A missing val counts as true for
        /// enabled and calcOnExit.
        /// </summary>
        private static FormFieldData ReadFormFieldData(XElement ffData)
        {
            FormFieldData formFieldData = null;
            string name = null, entryMacro = null, exitMacro = null, helpText = null, statusText = null;
            bool? enabled = null, calcOnExit = null, helpTextType = null, statusTextType = null;

            foreach (var item in ffData.Elements)
            {
                switch (item.Name)
                {
                    case OpenXmlNames.w.name:
                        name = item[OpenXmlNames.w.val];
                        break;
                    case OpenXmlNames.w.enabled:
                        enabled = item.AttributeAsBoolean(OpenXmlNames.w.val, true);
                        break;
                    case OpenXmlNames.w.calcOnExit:
                        calcOnExit = item.AttributeAsBoolean(OpenXmlNames.w.val, true);
                        break;
                    case OpenXmlNames.w.entryMacro:
                        entryMacro = item[OpenXmlNames.w.val];
                        break;
                    case OpenXmlNames.w.exitMacro:
                        exitMacro = item[OpenXmlNames.w.val];
                        break;
                    case OpenXmlNames.w.helpText:
                        // The help and status text types are true only when the type attribute
                        // equals autoText.
                        helpTextType = item[OpenXmlNames.w.type] == OpenXmlNames.w_ST_FFHelpTextType.autoText;
                        helpText = item[OpenXmlNames.w.val];
                        break;
                    case OpenXmlNames.w.statusText:
                        statusTextType = item[OpenXmlNames.w.type] == OpenXmlNames.w_ST_FFStatusTextType.autoText;
                        statusText = item[OpenXmlNames.w.val];
                        break;
                    case OpenXmlNames.w.textInput:
                        formFieldData = ReadFormTextData(item);
                        break;
                    case OpenXmlNames.w.checkBox:
                        formFieldData = ReadFormCheckBoxData(item);
                        break;
                    case OpenXmlNames.w.ddList:
                        formFieldData = ReadFormDropDownData(item);
                        break;
                }
            }


            if (formFieldData != null)
            {
                formFieldData.Name = name;
                formFieldData.EntryMacro = entryMacro;
                formFieldData.ExitMacro = exitMacro;
                formFieldData.HelpText = helpText;
                formFieldData.StatusText = statusText;
                // Nullable flags are applied only when their element appeared, so absent elements
                // keep the defaults of the form field data.
                if (enabled.HasValue) formFieldData.Enabled = enabled.Value;
                if (calcOnExit.HasValue) formFieldData.CalculateOnExit = calcOnExit.Value;
                if (helpTextType.HasValue) formFieldData.IsHelpTextAutoEntry = helpTextType.Value;
                if (statusTextType.HasValue) formFieldData.IsStatusTextAutoEntry = statusTextType.Value;
            }

            return formFieldData;
        }

        /// <summary>
        /// Reads text type, default value, maximum length and value format; other children are
        /// ignored.
        /// </summary>
        private static FormTextData ReadFormTextData(XElement textInput)
        {
            var textData = new FormTextData();

            foreach (var item in textInput.Elements)
            {
                switch (item.Name)
                {
                    case OpenXmlNames.w.type:
                        textData.TextType = OpenXmlConvert.ToFormTextType(item[OpenXmlNames.w.val]);
                        break;
                    case OpenXmlNames.w.@default:
                        textData.DefaultValue = item[OpenXmlNames.w.val];
                        break;
                    case OpenXmlNames.w.maxLength:
                        textData.MaximumLength = item.AttributeAsInt(OpenXmlNames.w.val);
                        break;
                    case OpenXmlNames.w.format:
                        textData.ValueFormat = item[OpenXmlNames.w.val];
                        break;
                }
            }

            return textData;
        }

        private static FormCheckBoxData ReadFormCheckBoxData(XElement checkBox)
        {
            var checkBoxData = new FormCheckBoxData();

            foreach (var item in checkBox.Elements)
            {
                switch (item.Name)
                {
                    case OpenXmlNames.w.size:
                        // Size is stored in half-points and halved: val 24 gives 12.
                        checkBoxData.Size = (double?)item.AttributeAsInt(OpenXmlNames.w.val) / 2;
                        break;
                    case OpenXmlNames.w.@default:
                        // A missing val counts as true for both default and checked.
                        checkBoxData.DefaultValue = item.AttributeAsBoolean(OpenXmlNames.w.val, true);
                        break;
                    case OpenXmlNames.w.@checked:
                        checkBoxData.Value = item.AttributeAsBoolean(OpenXmlNames.w.val, true);
                        break;
                }
            }

            return checkBoxData;
        }

        /// <summary>
        /// Items are added in document order, so the selected and default indexes refer to
        /// positions in that order.
        /// </summary>
        private static FormDropDownData ReadFormDropDownData(XElement ddList)
        {
            var dropDownData = new FormDropDownData();

            foreach (var item in ddList.Elements)
            {
                switch (item.Name)
                {
                    case OpenXmlNames.w.result:
                        dropDownData.SelectedItemIndex = item.AttributeAsInt(OpenXmlNames.w.val);
                        break;
                    case OpenXmlNames.w.@default:
                        dropDownData.DefaultItemIndex = item.AttributeAsInt(OpenXmlNames.w.val);
                        break;
                    case OpenXmlNames.w.listEntry:
                        dropDownData.Items.Add(item[OpenXmlNames.w.val]);
                        break;
                }
            }

            return dropDownData;
        }

        /// <summary>
        /// Re-parses the element's XML as a standalone root and runs the reader on it. A drawing
        /// result gets a clone of the run's format; a hyperlink result is opened and closed at
        /// once; anything else is added as an inline. A null result keeps the original XML as a
        /// run-level preserved inline.
        /// </summary>
        private void ReadOrPreserveInline(XElement element, Func<XElement, Inline> inlineReader, CharacterFormat characterFormat = null)
        {
            string xml = element.Xml;

            XElement.Root(xml, (e =>
            {
                Inline inline = inlineReader(e);

                if (inline != null)
                {
                    DrawingElement drawing;

                    if ((drawing = inline as DrawingElement) != null && characterFormat != null)
                    {
                        drawing.CharacterFormat = characterFormat.Clone();
                    }

                    if (inline.ElementType == ElementType.Hyperlink)
                    {
                        inlineContext.AddHyperlink((Hyperlink)inline);
                        inlineContext.EndHyperlink();
                    }
                    else
                    {
                        inlineContext.AddInline(inline);
                    }
                }
                else
                {
                    ReadPreservedInline(xml, true);
                }
            }));
        }

        /// <summary>
        /// Returns null when no name resolves, for an unknown end id or for a start that was
        /// skipped, so the caller gets no bookmark element.
        /// </summary>
        private Inline ReadBookmarkStartEnd(XElement item, bool isBookmarkStart)
        {
            string bookmarkName = isBookmarkStart ? ReadBookmarkStartName(item) : ReadBookmarkEndName(item);
            if (string.IsNullOrEmpty(bookmarkName))
                return null;

            if (isBookmarkStart == false)
            {
                return new BookmarkEnd(Document, bookmarkName);
            }

            return new BookmarkStart(Document, bookmarkName);
        }

        /// <summary>
        /// Registers a start's id and name the first time the id is seen. A repeated id or the name
        /// "_GoBack" returns null and is not registered, so its end also resolves to nothing; a
        /// repeated id keeps the first name.
        /// </summary>
        private string ReadBookmarkStartName(XElement item)
        {
            int bookmarkId = item.AttributeAsInt(OpenXmlNames.w.id);
            string bookmarkName = item[OpenXmlNames.w.name];

            if (!BookmarkIdToName.ContainsKey(bookmarkId) && bookmarkName != "_GoBack")
            {
                BookmarkIdToName.Add(bookmarkId, bookmarkName);
                return bookmarkName;
            }

            return null;
        }

        private string ReadBookmarkEndName(XElement item)
        {
            int bookmarkId = item.AttributeAsInt(OpenXmlNames.w.id);

            string bookmarkName;
            return BookmarkIdToName.TryGetValue(bookmarkId, out bookmarkName) ? bookmarkName : null;
        }

        /// <summary>
        /// Without an r:id the link is a bookmark link whose destination is the w:anchor. With one,
        /// the destination is the resolved relationship target, followed by "#" and the anchor when
        /// there is one. External targets are recorded in SupportedParts. When the destination is
        /// empty, the children are read into the current paragraph with no hyperlink.
        /// </summary>
        private void ReadHyperlink(XElement hyperlinkElement)
        {
            string relId = hyperlinkElement[OpenXmlNames.r.id];
            bool isBookmarkLink = string.IsNullOrEmpty(relId);
            string destinationAnchor = hyperlinkElement[OpenXmlNames.w.anchor];
            string destinationUrl = isBookmarkLink ? destinationAnchor : (ReadContext.RelativeDocumentRelsToAbsolute(Relationships[relId]) + (string.IsNullOrEmpty(destinationAnchor) ? null : "#" + destinationAnchor));

            if (string.IsNullOrEmpty(destinationUrl) == false)
            {
                var hyperlink = new Hyperlink(Document, destinationUrl)
                {
                    IsBookmarkLink = isBookmarkLink,
                    ScreenTip = hyperlinkElement[OpenXmlNames.w.tooltip],
                    TargetFrame = hyperlinkElement[OpenXmlNames.w.tgtFrame]
                };

                if (isBookmarkLink == false)
                {
                    if (!SupportedParts.ContainsKey(destinationUrl))
                        SupportedParts.Add(destinationUrl, true);
                }

                inlineContext.AddHyperlink(hyperlink);
                // The display content is read into the hyperlink's own DisplayInlines between
                // AddHyperlink and EndHyperlink.
                ReadInlines(hyperlinkElement, hyperlink.DisplayInlines, null, null);
                inlineContext.EndHyperlink();
            }
            else
            {
                ReadInlines(hyperlinkElement, null, null, null);
            }
        }

        /// <summary>
        /// Builds a field from the w:instr text with its dirty and locked flags. Field types that
        /// TableOfEntries supports become a block-level TableOfEntries appended to the current
        /// blocks instead of an inline field; in both cases the children are read into the field's
        /// ResultInlines.
        /// </summary>
        private void ReadSimpleField(XElement fieldElement)
        {
            bool dirty = fieldElement.AttributeAsBoolean(OpenXmlNames.w.dirty, false);
            bool locked = fieldElement.AttributeAsBoolean(OpenXmlNames.w.fldLock, false);

            Field field = OpenXmlReaderHelper.CreateFieldFromInstructionString(Document, fieldElement[OpenXmlNames.w.instr], dirty, locked);
            if (TableOfEntries.SupportedFieldTypes.Contains(field.FieldType))
            {
                blockContext.Blocks.Add(new TableOfEntries(Document, field.FieldType, field.GetInstructionText())
                {
                    IsDirty = field.IsDirty,
                    IsLocked = field.IsLocked,
                });
            }
            else
            {
                inlineContext.AddInline(field);
            }

            ReadInlines(fieldElement, field.ResultInlines, null, null);
        }

        /// <summary>
        /// Pending text frames are attached first: to the last block if it is a paragraph,
        /// otherwise to a new empty paragraph. Rows, grid, properties and markers are then read,
        /// trailing rows without cells are removed, and the table is appended to the current
        /// blocks. The loop stops when the paragraph limit ends reading.
        /// </summary>
        private void ReadTable(XElement tableElement)
        {
            if (blockContext.HasTextFrames)
            {
                if (blockContext.Blocks.Count > 0 && blockContext.Blocks[blockContext.Blocks.Count - 1].ElementType == ElementType.Paragraph)
                {
                    blockContext.ClearTextFrames((Paragraph) blockContext.Blocks[blockContext.Blocks.Count - 1], false);
                }
                else
                {
                    //If table comes after a textframe, add an empty paragraph to be the starting point of the next block:
                    blockContext.ClearTextFrames(new Paragraph(Document), true);
                }
            }

            inlineContext.BeginTableOrBlockContentControl();

            Table table = new Table(Document, false);
            TableReadMergeContext readMergeContext = new TableReadMergeContext();
            bool tableRowsAddedToTable = false;
            
            foreach (XElement item in tableElement.Elements)
            {
                if (paragraphCounter == -1)
                    break;
                switch (item.Name)
                {
                    case OpenXmlNames.w.tblPr:
                        // Set only when w:tblPr is seen; without it the table gets the default
                        // table style after the loop.
                        tableRowsAddedToTable = true;
                        TableFormat tableFormat = OpenXmlReaderHelper.ReadTableFormat(item, false, out var tableStyleId,
                            out var styleOptions, out var tableMetadata, out var tableFormatChange, 
                            out var tablePropertiesExceptionsStyleId, out var tablePropertiesExceptionsStyleOptions);
                        
                        // When the helper returns no format, the table's existing format gets the
                        // style and options.
                        if (tableFormat != null)
                            table.TableFormat = tableFormat;
                        else
                            tableFormat = table.TableFormat;

                        tableFormat.Style = readContext.StyleDefinitions.GetTableStyle(tableStyleId);
                        // Style options apply only when the style id resolved to a style.
                        if (tableFormat.Style != null)
                            tableFormat.StyleOptions = styleOptions;
                        
                        if (tableMetadata != null)
                            table.Metadata = tableMetadata;

                        // A tracked table property change stores the former format with its own
                        // style, resolved from the exception style id, and options only when that
                        // style exists.
                        if (tableFormat?.FormatRevision != null)
                        {
                            tableFormat.FormatRevision.DocumentModel = table.Document;
                            tableFormat.FormatRevision.TableFormat = tableFormatChange;
                            tableFormat.FormatRevision.RevisedElement = table;

                            tableFormatChange.Style = readContext.StyleDefinitions.GetTableStyle(tablePropertiesExceptionsStyleId);
                            if (tableFormatChange.Style != null)
                            {
                                tableFormatChange.StyleOptions = tablePropertiesExceptionsStyleOptions;
                            }
                        }
                        break;
                    case OpenXmlNames.w.tblGrid:
                        foreach (XElement tblGridChild in item.Elements)
                        {
                            switch (tblGridChild.Name)
                            {
                                case OpenXmlNames.w.gridCol:
                                    table.Columns.Add(OpenXmlReaderHelper.ReadTableColumn(tblGridChild));
                                    break;
                                case OpenXmlNames.w.tblGridChange:
                                    // w:tblGridChange holds the former grid, read into a column
                                    // revision.
                                    TableColumnCollectionRevision columnsRevision = new TableColumnCollectionRevision();
                                    OpenXmlReaderHelper.ReadRevisionAttributes(tblGridChild, columnsRevision);

                                    foreach (var e in tblGridChild.Elements)
                                    {
                                        foreach (var c in OpenXmlReaderHelper.ReadTableColumns(e))
                                            columnsRevision.Columns.Add(c);
                                    }

                                    table.ColumnsRevision = columnsRevision;
                                    break;
                            }
                        }
                        break;
                    case OpenXmlNames.w.tr:
                        ReadTableRow(item, readMergeContext, table.Rows);
                        break;
                    case OpenXmlNames.w.bookmarkStart:
                        inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, true), true);
                        break;
                    case OpenXmlNames.w.bookmarkEnd:
                        // Moves the last paragraph into the last cell of the last row only when
                        // the bookmark end was accepted, that paragraph has no parent, and the
                        // table has a row with at least one cell.
                        if (inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, false), false) && inlineContext.LastParagraph != null && inlineContext.LastParagraph.Parent == null && table.Rows.Count > 0)
                        {
                            // this is weird and isn't specified in spec, but LO writes table end bookmark
                            // to the last paragraph in the table
                            RalsaLin.Document.Tables.TableRow lastRow = table.Rows[table.Rows.Count - 1];

                            if (lastRow.Cells.Count > 0)
                            {
                                lastRow.Cells[lastRow.Cells.Count - 1].Blocks.Add(inlineContext.LastParagraph);
                            }
                        }
                        break;
                    case OpenXmlNames.w.customXml:
                        ReadRowLevelCustomXmlElement(item, readMergeContext, table.Rows, PreserveUnsupportedFeatures);
                        break;
                    case OpenXmlNames.w.sdt:
                        ReadRowLevelStructuredDocumentTag(item, readMergeContext, table.Rows, PreserveUnsupportedFeatures);
                        break;
                    case OpenXmlNames.w.ins:
                        ReadRunTrackChange(item, CustomMarkupType.Ins, false);
                        break;
                    case OpenXmlNames.w.del:
                        ReadRunTrackChange(item, CustomMarkupType.Del, false);
                        break;
                    case OpenXmlNames.w.moveFrom:
                        ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
                        break;
                    case OpenXmlNames.w.moveTo:
                        ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
                        break;
                    case OpenXmlNames.w.commentRangeStart:
                        inlineContext.AddHigherLevelInline(ReadCommentStart(item), true);
                        break;
                    case OpenXmlNames.w.commentRangeEnd:
                        inlineContext.AddHigherLevelInline(ReadCommentEnd(item), false);
                        break;
                    case OpenXmlNames.w.permStart:
                    case OpenXmlNames.w.permEnd:
                        if (PreserveUnsupportedFeatures)
                        {
                            // Permission markers between rows are kept as raw XML on the table's
                            // preservation data, created when first needed.
                            TablePreservationData preservationData = table.Tag as TablePreservationData;
                            if (preservationData == null)
                            {
                                preservationData = new TablePreservationData();
                                table.Tag = preservationData;
                            }

                            preservationData.RangePermissions.Add(item.Xml);
                        }
                        break;
                }
            }
            
            if (!tableRowsAddedToTable)
            {
                table.TableFormat.Style = readContext.StyleDefinitions.GetTableStyle(null);
            }

            // Only trailing rows without cells are removed, stopping at the first row from the end
            // that has cells: rows with cell counts [2, 0, 3, 0, 0] keep the first three.
            for (int i = table.Rows.Count - 1; i >= 0; i--)
            {
                if (table.Rows[i].Cells.Count > 0)
                    break;
                table.Rows.RemoveAt(i);
            }

            this.Blocks.Add(table);
        }

        /// <summary>
        /// Pushes a hidden flag for the row, reads its properties, cells and markers, advances the
        /// merge context, ends the row in the inline context and adds the row. A row marked hidden
        /// is made visible when its flag was cleared while it was open; the flag is then popped.
        /// </summary>
        private void ReadTableRow(XElement tableRowElement, TableReadMergeContext mergeContext, TableRowCollection rows)
        {
            TableRow row = new TableRow(Document);

            tableRowHiddenStack.Add(true);

            foreach (XElement item in tableRowElement.Elements)
            {
                if (paragraphCounter == -1) {
                    break;
                }
                switch (item.Name)
                {
                    case OpenXmlNames.w.trPr:
                        TableRowFormat rowFormatRevision;
                        // A tracked row property change comes back through rowFormatRevision and
                        // is linked to the row below.
                        var rowFormat = OpenXmlReaderHelper.ReadTableRowFormat(item, out rowFormatRevision);
                        if (rowFormat != null)
                        {
                            row.RowFormat = rowFormat;
                        }

                        if (row.Revision != null)
                        {
                            row.Revision.RevisedElement = row;
                        }

                        if (rowFormat?.RowFormatRevision != null)
                        {
                            rowFormat.RowFormatRevision.DocumentModel = row.Document;
                            rowFormat.RowFormatRevision.RowFormat = rowFormatRevision;
                            rowFormat.RowFormatRevision.RevisedElement = row;
                        }

                        break;
                    case OpenXmlNames.w.tblPrEx:
                        var rowOverrideFormat = OpenXmlReaderHelper.ReadTableOverrideFormat(item);
                        // Row-level table property exceptions replace the row override only when
                        // the helper returns one.
                        if (rowOverrideFormat != null) row.TableOverrideFormat = rowOverrideFormat;
                        break;
                    case OpenXmlNames.w.tc:
                        ReadTableCell(item, mergeContext, row.Cells);
                        break;
                    case OpenXmlNames.w.bookmarkStart:
                        inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, true), true);
                        break;
                    case OpenXmlNames.w.bookmarkEnd:
                        // Same last-paragraph handling as at table level, using this row's last
                        // cell.
                        if (inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, false), false) && inlineContext.LastParagraph != null && inlineContext.LastParagraph.Parent == null && row.Cells.Count > 0)
                        {
                            // this is weird and isn't specified in spec, but LO writes row end bookmark
                            // to the last paragraph in the row
                            row.Cells[row.Cells.Count - 1].Blocks.Add(inlineContext.LastParagraph);
                        }
                        break;
                    case OpenXmlNames.w.customXml:
                        ReadCellLevelCustomXmlElement(item, mergeContext, row.Cells, PreserveUnsupportedFeatures);
                        break;
                    case OpenXmlNames.w.sdt:
                        ReadCellLevelStructuredDocumentTag(item, mergeContext, row.Cells);
                        break;
                    case OpenXmlNames.w.ins:
                        ReadRunTrackChange(item, CustomMarkupType.Ins, false);
                        break;
                    case OpenXmlNames.w.del:
                        ReadRunTrackChange(item, CustomMarkupType.Del, false);
                        break;
                    case OpenXmlNames.w.moveFrom:
                        ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
                        break;
                    case OpenXmlNames.w.moveTo:
                        ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
                        break;
                    case OpenXmlNames.w.commentRangeStart:
                        inlineContext.AddHigherLevelInline(ReadCommentStart(item), true);
                        break;
                    case OpenXmlNames.w.commentRangeEnd:
                        inlineContext.AddHigherLevelInline(ReadCommentEnd(item), false);
                        break;
                    case OpenXmlNames.w.permStart:
                    case OpenXmlNames.w.permEnd:
                        if (PreserveUnsupportedFeatures)
                        {
                            // Permission markers inside the row go to its preservation data,
                            // created when first needed.
                            TableRowPreservationData rowPreservationData = row.Tag as TableRowPreservationData;
                            if (rowPreservationData == null)
                            {
                                rowPreservationData = new TableRowPreservationData();
                                row.Tag = rowPreservationData;
                            }

                            rowPreservationData.RangePermissions.Add(item.Xml);
                        }
                        break;
                }
            }

            // The merge context must advance to the next row before the row is closed in the
            // inline context and stored.
            mergeContext.NextRow();
            inlineContext.EndTableRow();
            rows.Add(row);

            // Example: trPr marks the row hidden; a visible paragraph mark or a run without w:rPr
            // read inside it clears the flag, so Hidden is reset to false. If nothing cleared it,
            // the row stays hidden.
            bool containRunAlwaysVisible = tableRowHiddenStack[tableRowHiddenStack.Count - 1];
            if(row.RowFormat.Hidden == true && containRunAlwaysVisible == false)
                row.RowFormat.Hidden = false;
            tableRowHiddenStack.RemoveAt(tableRowHiddenStack.Count - 1);
        }

        /// <summary>
        /// Row-level custom XML: rows are read normally, and with read true the markup spans from
        /// the first row produced to the last row in the collection. Nested custom XML and content
        /// controls are read without markup.
        /// </summary>
        private void ReadRowLevelCustomXmlElement(XElement customXmlElement, TableReadMergeContext mergeContext, TableRowCollection rows, bool read)
        {
            CustomXml markup = null;
            TableRow first = null;

            if (read)
            {
                markup = new CustomXml
                {
                    Element = customXmlElement[OpenXmlNames.w.element],
                    Uri = customXmlElement[OpenXmlNames.w.uri],
                };
            }

            foreach (XElement item in customXmlElement.Elements)
            {
                switch (item.Name)
                {
                    case OpenXmlNames.w.customXmlPr:
                        if (read)
                        {
                            markup.Properties = item.Xml;
                        }
                        break;
                    case OpenXmlNames.w.tr:
                        ReadTableRow(item, mergeContext, rows);
                        if (read && first == null)
                        {
                            first = rows[rows.Count - 1];
                            CustomMarkupHelper.Start(first, markup);
                        }
                        break;
                    case OpenXmlNames.w.bookmarkStart:
                        inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, true), true);
                        break;
                    case OpenXmlNames.w.bookmarkEnd:
                        inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, false), false);
                        break;
                    case OpenXmlNames.w.customXml:
                        ReadRowLevelCustomXmlElement(item, mergeContext, rows, false);
                        break;
                    case OpenXmlNames.w.sdt:
                        ReadRowLevelStructuredDocumentTag(item, mergeContext, rows, false);
                        break;
                    case OpenXmlNames.w.ins:
                        ReadRunTrackChange(item, CustomMarkupType.Ins, false);
                        break;
                    case OpenXmlNames.w.del:
                        ReadRunTrackChange(item, CustomMarkupType.Del, false);
                        break;
                    case OpenXmlNames.w.moveFrom:
                        ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
                        break;
                    case OpenXmlNames.w.moveTo:
                        ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
                        break;
                }
            }

            if (read && first != null)
            {
                CustomMarkupHelper.End(rows[rows.Count - 1], markup);
            }
        }

        /// <summary>
        /// Row-level w:sdt: rows inside are read into the table, and with read true the raw sdtPr
        /// and sdtEndPr XML go on a StructuredDocumentTag markup that spans from the first row read
        /// to the last row.
        /// </summary>
        private void ReadRowLevelStructuredDocumentTag(XElement sdtElement, TableReadMergeContext mergeContext, TableRowCollection rows, bool read)
        {
            StructuredDocumentTag markup = null;
            TableRow start = null;

            if (read)
            {
                markup = new StructuredDocumentTag();
            }

            foreach (XElement item in sdtElement.Elements)
            {
                switch (item.Name)
                {
                    case OpenXmlNames.w.sdtPr:
                        if (read)
                        {
                            markup.Properties = item.Xml;
                        }
                        break;
                    case OpenXmlNames.w.sdtEndPr:
                        if (read)
                        {
                            markup.EndCharacterProperties = item.Xml;
                        }
                        break;
                    case OpenXmlNames.w.sdtContent:
                        ReadRowLevelStructuredDocumentTagContent(item, ref start, markup, mergeContext, rows);
                        break;
                }
            }

            if (read && start != null)
            {
                CustomMarkupHelper.End(rows[rows.Count - 1], markup);
            }
        }

        /// <summary>
        /// start is passed by reference so only the first row produced opens the markup, even
        /// across several content elements.
        /// </summary>
        private void ReadRowLevelStructuredDocumentTagContent(XElement sdtContentElement, ref TableRow start, StructuredDocumentTag markup, TableReadMergeContext mergeContext, TableRowCollection rows)
        {
            foreach (XElement item in sdtContentElement.Elements)
            {
                switch (item.Name)
                {
                    case OpenXmlNames.w.tr:
                        ReadTableRow(item, mergeContext, rows);
                        if (markup != null && start == null)
                        {
                            start = rows[rows.Count - 1];
                            CustomMarkupHelper.Start(start, markup);
                        }
                        break;
                    case OpenXmlNames.w.bookmarkStart:
                        inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, true), true);
                        break;
                    case OpenXmlNames.w.bookmarkEnd:
                        inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, false), false);
                        break;
                    case OpenXmlNames.w.customXml:
                        ReadRowLevelCustomXmlElement(item, mergeContext, rows, false);
                        break;
                    case OpenXmlNames.w.sdt:
                        ReadRowLevelStructuredDocumentTag(item, mergeContext, rows, false);
                        break;
                    case OpenXmlNames.w.ins:
                        ReadRunTrackChange(item, CustomMarkupType.Ins, false);
                        break;
                    case OpenXmlNames.w.del:
                        ReadRunTrackChange(item, CustomMarkupType.Del, false);
                        break;
                    case OpenXmlNames.w.moveFrom:
                        ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
                        break;
                    case OpenXmlNames.w.moveTo:
                        ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
                        break;
                }
            }
        }

        /// <summary>
        /// Reads one w:tc. The cell is created lazily by GetOrAddTableCell, when tcPr has a format
        /// or when the first content block appears. If the merge context says this cell continues a
        /// merge, the context advances now and the true return stops the loop, so the cell's
        /// content is not read; mergeContextNextCell then prevents a second advance.
        /// </summary>
        private void ReadTableCell(XElement tableCellElement, TableReadMergeContext mergeContext, TableCellCollection cells)
        {
            RalsaLin.Document.Tables.TableCell cell = null;
            MergeState mergeState = default(MergeState);
            bool mergeContextNextCell = true;

            Func<XElement, bool> tcPrElementReader = (tcPrElement) =>
            {
                TableCellFormat revision;
                var cellFormat = OpenXmlReaderHelper.ReadTableCellFormat(tcPrElement, out mergeState, out revision);

                // Implements MSO behavior: if CellMerge element appears after the cells that it should merge,
                // the latest changes are discarded.
                if (mergeContext.IsContinuingMerge(mergeState, cellFormat, () => OpenXmlReaderHelper.GetOrAddTableCell(cells, ref cell)))
                {
                    mergeContext.NextCell(mergeState);
                    mergeContextNextCell = false;
                    return true;
                }

                // A cell format read from tcPr forces the cell to exist so the format has
                // somewhere to go.
                if (cellFormat != null)
                {
                    OpenXmlReaderHelper.GetOrAddTableCell(cells, ref cell).CellFormat = cellFormat;
                }

                if (cellFormat?.CellFormatRevision != null)
                {
                    // Here cell is set, since a non-null format created it just above.
                    cellFormat.CellFormatRevision.DocumentModel = cell.Document;
                    cellFormat.CellFormatRevision.CellFormat = revision;
                    cellFormat.CellFormatRevision.RevisedElement = cell;
                }

                return false;
            };

            // Cell content uses the shared block loop, with tcPr as the property element and the
            // cell's blocks created on first content.
            ReadBlocks(tableCellElement, () => OpenXmlReaderHelper.GetOrAddTableCell(cells, ref cell).Blocks, OpenXmlNames.w.tcPr, tcPrElementReader);
            // A trailing empty paragraph with default formatting is dropped; see
            // RemoveLastParagraphIfNecessary.
            RemoveLastParagraphIfNecessary(cell);

            if (cell?.Revision != null)
            {
                cell.Revision.RevisedElement = cell;
            }

            // Advances the merge context once per cell unless the merge branch already did.
            if (mergeContextNextCell)
                mergeContext.NextCell(mergeState);
        }

        /// <summary>
        /// Cell-level custom XML: cells are read into the row, and with read true the markup spans
        /// from the first cell produced to the last cell.
        /// </summary>
        private void ReadCellLevelCustomXmlElement(XElement customXmlElement, TableReadMergeContext mergeContext, TableCellCollection cells, bool read)
        {
            CustomXml markup = null;
            RalsaLin.Document.Tables.TableCell first = null;

            if (read)
            {
                markup = new CustomXml
                {
                    Element = customXmlElement[OpenXmlNames.w.element],
                    Uri = customXmlElement[OpenXmlNames.w.uri],
                };
            }

            foreach (XElement item in customXmlElement.Elements)
            {
                switch (item.Name)
                {
                    case OpenXmlNames.w.customXmlPr:
                        if (read)
                        {
                            markup.Properties = item.Xml;
                        }
                        break;
                    case OpenXmlNames.w.tc:
                        ReadTableCell(item, mergeContext, cells);
                        if (read && first == null)
                        {
                            first = cells[cells.Count - 1];
                            CustomMarkupHelper.Start(first, markup);
                        }
                        break;
                    case OpenXmlNames.w.bookmarkStart:
                        inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, true), true);
                        break;
                    case OpenXmlNames.w.bookmarkEnd:
                        inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, false), false);
                        break;
                    case OpenXmlNames.w.customXml:
                        ReadCellLevelCustomXmlElement(item, mergeContext, cells, false);
                        break;
                    case OpenXmlNames.w.sdt:
                        ReadCellLevelStructuredDocumentTag(item, mergeContext, cells);
                        break;
                    case OpenXmlNames.w.ins:
                        ReadRunTrackChange(item, CustomMarkupType.Ins, false);
                        break;
                    case OpenXmlNames.w.del:
                        ReadRunTrackChange(item, CustomMarkupType.Del, false);
                        break;
                    case OpenXmlNames.w.moveFrom:
                        ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
                        break;
                    case OpenXmlNames.w.moveTo:
                        ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
                        break;
                }
            }

            if (read && first != null)
            {
                CustomMarkupHelper.End(cells[cells.Count - 1], markup);
            }
        }

        /// <summary>
        /// Cell-level w:sdt: cells inside are read into the row, then all blocks of the first such
        /// cell are moved into a BlockContentControl that becomes that cell's only block. Other
        /// cells in the same control keep their content unwrapped; when no cell was read, the
        /// control is not added anywhere.
        /// </summary>
        private void ReadCellLevelStructuredDocumentTag(XElement sdtElement, TableReadMergeContext mergeContext, TableCellCollection cells)
        {
            RalsaLin.Document.Tables.TableCell start = null;
            PreservedOpenXmlFragment preservationData = new PreservedOpenXmlFragment();
            var bcc = new BlockContentControl(Document);
            ContentControlType type = ContentControlType.RichText;

            foreach (XElement item in sdtElement.Elements)
            {
                switch (item.Name)
                {
                    case OpenXmlNames.w.sdtPr:
                        bcc.Properties = new ContentControlProperties(bcc);
                        ReadContentControlProperties(item, bcc.Properties, preservationData, out type);
                        break;
                    case OpenXmlNames.w.sdtEndPr:
                        preservationData[OpenXmlNames.w.sdtEndPr] = item.Xml;
                        break;
                    case OpenXmlNames.w.sdtContent:
                        ReadCellLevelStructuredDocumentTagContent(item, ref start, mergeContext, cells);
                        break;
                }
            }

            bcc.ContentControlType = type;
            if (PreserveUnsupportedFeatures)
            {
                bcc.Tag = preservationData;
                foreach (KeyValuePair<string, string> item in preservationData.elements)
                {
                    PreservePreservedElementRelationship(bcc, item.Value);
                }
            }
            if (start != null)
            {
                // Moves blocks from the front one at a time, keeping their order inside the
                // control.
                while (start.Blocks.Count > 0)
                {
                    var item = start.Blocks[0];
                    start.Blocks.RemoveAt(0);
                    bcc.Blocks.Add(item);
                }
                start.Blocks.Add(bcc);
            }
        }

        /// <summary>
        /// Reads the content of a cell-level w:sdt; start is set to the first cell added so the
        /// caller knows which cell to wrap.
        /// </summary>
        private void ReadCellLevelStructuredDocumentTagContent(XElement sdtContentElement, ref RalsaLin.Document.Tables.TableCell start, TableReadMergeContext mergeContext, TableCellCollection cells)
        {
            foreach (XElement item in sdtContentElement.Elements)
            {
                switch (item.Name)
                {
                    case OpenXmlNames.w.tc:
                        ReadTableCell(item, mergeContext, cells);
                        if (start == null && cells.Count > 0)
                        {
                            start = cells[cells.Count - 1];
                        }
                        break;
                    case OpenXmlNames.w.bookmarkStart:
                        inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, true), true);
                        break;
                    case OpenXmlNames.w.bookmarkEnd:
                        inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, false), false);
                        break;
                    case OpenXmlNames.w.customXml:
                        ReadCellLevelCustomXmlElement(item, mergeContext, cells, false);
                        break;
                    case OpenXmlNames.w.sdt:
                        ReadCellLevelStructuredDocumentTag(item, mergeContext, cells);
                        break;
                    case OpenXmlNames.w.ins:
                        ReadRunTrackChange(item, CustomMarkupType.Ins, false);
                        break;
                    case OpenXmlNames.w.del:
                        ReadRunTrackChange(item, CustomMarkupType.Del, false);
                        break;
                    case OpenXmlNames.w.moveFrom:
                        ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
                        break;
                    case OpenXmlNames.w.moveTo:
                        ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
                        break;
                }
            }
        }

        /// <summary>
        /// Removes the cell's last paragraph only when it is the sole block or follows a block that
        /// is not a paragraph, has no inlines and has default formatting. [Table, empty paragraph]
        /// becomes [Table]; [paragraph "a", empty paragraph] is unchanged; a lone empty paragraph
        /// leaves the cell with no blocks.
        /// </summary>
        private void RemoveLastParagraphIfNecessary(RalsaLin.Document.Tables.TableCell cell)
        {
            if (cell != null && cell.Blocks.Count > 0 && cell.Blocks[cell.Blocks.Count - 1].ElementType == ElementType.Paragraph)
            {
                if (cell.Blocks.Count == 1 || cell.Blocks[cell.Blocks.Count - 2].ElementType != ElementType.Paragraph)
                {
                    // remove last paragraph which in fact contains section properties only
                    Paragraph lastParagraph = cell.Blocks.Cast<Paragraph>(cell.Blocks.Count - 1);
                    // The default-format test uses the default paragraph style, so a paragraph
                    // with any explicit formatting is kept.
                    if (lastParagraph.Inlines.Count == 0 && lastParagraph.HasDefaultFormat(readContext.StyleDefinitions.GetParagraphStyle(null)))
                    {
                        cell.Blocks.RemoveAt(cell.Blocks.Count - 1);
                    }
                }
            }
        }

        public Picture ReadPictureStream(string rid)
        {
            // Picture ids are resolved against this part's relationships.
            return readContext.ReadPictureStream(rid, Relationships);
        }

        /// <summary>
        /// Related to w:txbxContent.
        /// </summary>
        public TextBox ReadTextBoxBlocks(XElement textbox)
        {
            // Reads only the first w:txbxContent. The TextBox is created by the blocks creator
            // when the first child is read, so the result is null if there is no txbxContent or if
            // it has no children.
            TextBox textBox = null;

            foreach (XElement item in textbox.Elements)
            {
                if (item.Name == OpenXmlNames.w.txbxContent)
                {
                    ReadBlocks(item, () => (textBox = new TextBox(Document)).Blocks, null, null);
                    break;
                }
            }

            return textBox;
        }

        /// <summary>
        /// Holds the formatting of the first altchunk.
        /// </summary>
        internal sealed class AltChunkFormat
        {
            /// <summary>
            /// Filled with clones of the first chunk document's defaults, view options and write
            /// protection; nothing in this class reads them back.
            /// </summary>
            public CharacterFormat DefaultCharacterFormat { get; set; }

            public ParagraphFormat DefaultParagraphFormat { get; set; }

            public ViewOptions ViewOptions { get; set; }

            public WriteProtection WriteProtection { get; set; }
        }
    }
}
