/*
 * Writes a document model's block collections as WordprocessingML through an XWriter: paragraphs,
 * tables, content controls, tables of entries and every inline kind, plus the relationships part
 * of the part being written. A derived class supplies preserved relationships through
 * GetPreservedRels and calls WriteBlocks. It should call WriteRels afterwards, because writing
 * hyperlinks, pictures and charts adds entries to the shared relationship list. WriteBlocks
 * recurses through tables, cells, content controls and text boxes, and WriteInlines turns inlines
 * into runs, fields, bookmarks, notes and revision wrappers. Several fields carry state between
 * these calls: the paragraph counter that can stop output, a pending table-of-entries field, the
 * framed text boxes already written, the hidden-row flag and a stack of open revision groups.
 * Bookmark ids, notes and drawing ids live on the shared WriteContext, so every writer using that
 * context numbers them consistently.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using RalsaLin.Collections;
using RalsaLin.Document.CustomMarkups;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.OpenXml.Drawing;
using RalsaLin.Document.OpenXml.Packaging;
using RalsaLin.Document.OpenXml.Preservation;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tables;
using RalsaLin.Document.Tracking;
using RalsaLin.OpenXml;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.OpenXml
{
    internal abstract class BlockWriterStrategyBase : IDrawingWriterContext
    {
        /// <summary>
        /// Per-save state shared with other writers: the package writer, document, style ids,
        /// bookmark map, notes, drawing ids, progress tracker and preservation data, all reached
        /// through the properties below.
        /// </summary>
        protected readonly WriteContext writeContext;
        /// <summary>
        /// Relationships of the part being written. Hyperlink, picture and chart writing append to
        /// it, and WriteModelRels writes it after the preserved relationships. An entry with a null
        /// key gets an rIdN id only when it is written.
        /// </summary>
        private readonly IList<KeyValuePair<string, Relationship>> rels;
        /// <summary>
        /// Paragraphs still allowed before ComponentInfo.OnLimitReached is consulted. It is
        /// decremented once per paragraph, and the value -1 means output has stopped; WriteBlocks,
        /// WriteTableRow and WriteTableCell check for that value.
        /// </summary>
        private int paragraphCounter;
        /// <summary>
        /// Maps trimmed hyperlink addresses to their relationship ids, so a repeated address reuses
        /// one relationship. The same map is handed to SavePictureStream, and its size sets the
        /// number in new hyperlink ids.
        /// </summary>
        private readonly IDictionary<string, string> pathToRid = new Dictionary<string, string>();
        /// <summary>
        /// Framed text boxes whose paragraphs were already written ahead of their host paragraph.
        /// WriteInlines checks this list so it does not write them a second time as drawings.
        /// </summary>
        private readonly IList<TextBox> textBoxFrames = new List<TextBox>();
        /// <summary>
        /// One entry per active WriteInlines call, so each inline collection, including nested ones
        /// in hyperlinks, fields and inline content controls, tracks its own open revision wrapper.
        /// </summary>
        private Stack<InlineWriteContext> inlineWriteContexts = new Stack<InlineWriteContext>();

        /// <summary>
        /// Returns the relationships preserved from the loaded file for the part that owns the
        /// given blocks. WritePreservedRels treats null differently from an empty map: null gives
        /// null id and target sets, while an empty map gives empty ones.
        /// </summary>
        protected abstract ReadOnlyDictionary<string, Relationship> GetPreservedRels(BlockCollection blocks);

        /// <summary>
        /// paragraphCounter is an int passed by value, so the count consumed while writing stays in
        /// this object and is readable afterwards only through ParagraphCounter.
        /// </summary>
        protected BlockWriterStrategyBase(WriteContext writeContext, IList<KeyValuePair<string, Relationship>> rels, int paragraphCounter)
        {
            this.writeContext = writeContext;
            this.rels = rels;
            this.paragraphCounter = paragraphCounter;
        }

        protected PackageWriter PackageWriter
        {
            get { return writeContext.PackageWriter; }
        }

        protected DocumentModel Document
        {
            get { return writeContext.Document; }
        }

        protected IDictionary<Style, string> StyleToStyleId
        {
            get { return writeContext.StyleDefinitions.Styles; }
        }

        public IDictionary<string, string> VmlShapeTypes
        {
            get { return writeContext.VmlShapeTypes; }
        }

        public IList<KeyValuePair<string, Relationship>> Relationships
        {
            get { return rels; }
        }

        public Stream Stream
        {
            get { return writeContext.PackageWriter.Stream; }
        }

        protected IDictionary<string, Tuple<int, bool>> BookmarkNameToId
        {
            get { return writeContext.BookmarkNameToId; }
        }

        protected DrawingIdManager DrawingIdManager
        {
            get { return writeContext.DrawingIdManager; }
        }

        protected Paragraph EmptyParagraph
        {
            get { return writeContext.EmptyParagraph; }
        }

        protected TableRow EmptyTableRow
        {
            get { return writeContext.EmptyTableRow; }
        }

        protected TableRow DefaultTableRow
        {
            get { return writeContext.DefaultTableRow; }
        }

        protected TableCell DefaultTableCell
        {
            get { return writeContext.DefaultTableCell; }
        }

        protected Stack<Action> PostponedActions
        {
            get { return writeContext.PostponedActions; }
        }

        protected int ParagraphCounter
        {
            get { return paragraphCounter; }
        }

        protected DocumentPreservationData Preservation
        {
            get { return writeContext.Preservation; }
        }

        /// <summary>
        /// Saves the chart through the WriteContext into this part's relationship list, passing the
        /// preserved relationships of the outermost block that holds the chart.
        /// </summary>
        string IDrawingWriterContext.WriteExcelChart(Chart chart)
        {
            return writeContext.SaveChart(chart, rels, GetPreservedRels(chart));
        }

        /// <summary>
        /// Writes /word/_rels/&lt;fileName&gt;.rels. No part is created when there are no model
        /// relationships and no preserved ones, for example a part with only plain text. Preserved
        /// relationships are written first, each only when PackageWriter.TargetExists confirms its
        /// target. Model relationships follow, except those whose target a preserved internal
        /// relationship already covers.
        /// </summary>
        protected void WriteRels(string fileName, BlockCollection blocks)
        {
            ReadOnlyDictionary<string, Relationship> preservedRelationships = GetPreservedRels(blocks);
            if (rels.Count == 0 && (preservedRelationships == null || preservedRelationships.Count == 0))
                return;
            PackageWriter.CreatePart("/word/_rels/" + fileName + ".rels",
                "application/vnd.openxmlformats-package.relationships+xml", (stream) =>
                {
                    using (var writer = new XWriter(stream))
                    {
                        writer.WriteStartElement("Relationships");
                        writer.WriteAttribute("xmlns", "http://schemas.openxmlformats.org/package/2006/relationships");
                        Dictionary<string, object> preservedRels;
                        // writtenRels receives the internal targets already written, and
                        // preservedRels the ids already taken; WriteModelRels uses both to skip
                        // duplicates and pick free ids.
                        var writtenRels = WritePreservedRels(writer, blocks, out preservedRels, (r) => PackageWriter.TargetExists(r, "/word/" + fileName, Preservation));
                        WriteModelRels(writer, writtenRels, preservedRels);

                        writer.WriteEndElement();
                    }
                }, true);
        }

        /// <summary>
        /// Finds preserved relationships for any element by climbing to its outermost Block
        /// ancestor and asking for those of that block's parent collection. Example: for a picture
        /// inside a paragraph in a table cell, the climb passes the paragraph, the cell and ends at
        /// the table, so the table's owning collection decides. An element with no Block ancestor,
        /// or a null answer, yields the empty map.
        /// </summary>
        private ReadOnlyDictionary<string, Relationship> GetPreservedRels(Element element)
        {
            Block highestLevelBlock = GetHighestLevelBlock(element);
            return highestLevelBlock != null ? (GetPreservedRels(highestLevelBlock.ParentCollection) ?? ReadOnlyDictionary<string, Relationship>.Empty) : ReadOnlyDictionary<string, Relationship>.Empty;
        }

        /// <summary>
        /// The climb starts at the parent, so the element itself is never returned. Every Block met
        /// on the way overwrites the result, which leaves the Block nearest the root, or null when
        /// there is none.
        /// </summary>
        private Block GetHighestLevelBlock(Element element)
        {
            Block result = null;
            while (element.Parent != null)
            {
                element = element.Parent;
                Block elementAsBlock = element as Block;
                if (elementAsBlock != null)
                    result = elementAsBlock;
            }
            return result;
        }

        /// <summary>
        /// Writes the preserved relationships that still have a target and returns the set of
        /// internal targets written; the out set holds the ids written. Both are null when there is
        /// no preserved map. External targets are not added to the returned set, so a model
        /// relationship to the same external address is still written.
        /// </summary>
        private Dictionary<string, object> WritePreservedRels(XWriter writer, BlockCollection blocks, out Dictionary<string, object> ids, Predicate<Relationship> relationshipExists)
        {
            ReadOnlyDictionary<string, Relationship> preservedRelationships = GetPreservedRels(blocks);
            if (preservedRelationships == null)
            {
                ids = null;
                return null;
            }
            ids = new Dictionary<string, object>();
            Dictionary<string, object> targets = new Dictionary<string, object>();
            foreach (var pair in preservedRelationships)
            {
                // A preserved relationship whose target is gone is dropped, and its id stays free
                // for model relationships to use.
                if (!relationshipExists(pair.Value))
                    continue;
                ids.Add(pair.Key, null);
                if (!pair.Value.IsExternal)
                    targets.Add(pair.Value.Target, null);
                OpenXmlWriterHelper.WriteRelationship(writer, pair.Key, pair.Value.Target, pair.Value.Type, pair.Value.IsExternal);
            }
            return targets;
        }

        /// <summary>
        /// Writes the relationships gathered while writing content. An entry with a key is written
        /// with that key as it stands. A null key gets the first rIdN not taken by a preserved id,
        /// and relIdCounter keeps rising across entries. Example: with preserved rId1 and rId2, the
        /// first keyless entry tries rId1, rId2, then takes rId3, and the next one takes rId4.
        /// </summary>
        private void WriteModelRels(XWriter writer, Dictionary<string, object> writtenRels, Dictionary<string, object> usedIds)
        {
            int relIdCounter = 0;
            foreach (var pair in Relationships)
            {
                if (writtenRels != null && writtenRels.ContainsKey(pair.Value.Target))
                    continue;
                string id = pair.Key;
                if (id == null)
                {
                    while (id == null || (usedIds != null && usedIds.ContainsKey(id)))
                        id = "rId" + (++relIdCounter);
                }
                OpenXmlWriterHelper.WriteRelationship(writer, id, pair.Value.Target, pair.Value.Type, pair.Value.IsExternal);
            }
        }

        /// <summary>
        /// Writes each block in order, wrapping it in the start and end of its custom markup when
        /// the markup is valid. Only the last block receives sectPrWriter, so section properties
        /// land in the final paragraph of the collection. Tables and tables of entries close a
        /// pending table-of-entries field first, and so does the end of the loop, so that field is
        /// never left open past this collection.
        /// </summary>
        protected void WriteBlocks(XWriter writer, BlockCollection blocks, Action<XWriter> sectPrWriter)
        {
            int blockIndex = 0;
            foreach (Block block in blocks)
            {
                // -1 means the paragraph limit was reached earlier with the Stop action, so no
                // further block of any collection is written.
                if (paragraphCounter == -1)
                    break;

                var customMarkup = block.CustomMarkup;
                if (customMarkup != null && ((customMarkup.Ranges & CustomMarkupRanges.Start) != 0) && block.IsCustomMarkupValid)
                    WriteStartCustomMarkup(writer, customMarkup.Markup);

                switch (block.ElementType)
                {
                    case ElementType.Paragraph:
                        // Post-decrement: the limit handling runs for the paragraph met while the
                        // counter is 0 and leaves the counter at -1. Example: a counter of 2
                        // writes two paragraphs, and the third triggers OnLimitReached.
                        if (paragraphCounter-- == 0)
                        {
                            switch (ComponentInfo.OnLimitReached(Document))
                            {
                                case FreeLimitReachedAction.Stop:
                                    // Stop writes no further content. A limited paragraph that is
                                    // the first block of a table cell is replaced by an empty
                                    // paragraph, so the cell still holds a paragraph.
                                    if (block.Parent is TableCell &&
                                        block.ParentCollection.Count > 0 && ReferenceEquals(block.ParentCollection[0], block))
                                    {
                                        WriteParagraph(writer, EmptyParagraph, null);
                                        continue;
                                    }

                                    // When the limited paragraph is the last block and section
                                    // properties must be written, an empty paragraph carries them
                                    // so they are not lost. Either way the next pass of the loop
                                    // ends at the -1 check.
                                    if (blockIndex == blocks.Count - 1 && sectPrWriter != null)
                                    {
                                        WriteParagraph(writer, EmptyParagraph, sectPrWriter);
                                    }
                                    continue;
                                // Decrementing again takes the counter from -1 to -2. From then on
                                // it only falls further, so neither the 0 check nor the -1 checks
                                // fire again, and the current paragraph and all later ones are
                                // written.
                                case FreeLimitReachedAction.ContinueAsTrial:
                                    paragraphCounter--;
                                    break;
                                // Any other action aborts the save with FreeLimitReachedException.
                                default:
                                    throw new FreeLimitReachedException("Free version limitation has been exceeded (Free version is limited to 20 paragraphs). To control what happens when your application reaches free version limit use ComponentInfo.FreeLimitReached event.");
                            }
                        }
                        // The paragraph may begin with framed text boxes, which
                        // WriteParagraphOrTextFrame writes as separate paragraphs first.
                        WriteParagraphOrTextFrame(writer, (Paragraph)block, blockIndex == blocks.Count - 1 ? sectPrWriter : null);
                        break;
                    case ElementType.Table:
                        // A pending table-of-entries end needs a paragraph to hold it. Before a
                        // table starts, an empty paragraph is written to carry that end.
                        WriteEndOfTableOfEntries(writer);
                        WriteTable(writer, (Table)block);
                        break;
                    case ElementType.TableOfEntries:
                        // Two tables of entries in a row also need the first field closed, in its
                        // own empty paragraph, before the second opens.
                        WriteEndOfTableOfEntries(writer);
                        WriteTableOfEntries(writer, (TableOfEntries)block);
                        break;
                    case ElementType.BlockContentControl:
                        // A block content control writes its blocks through a nested WriteBlocks,
                        // so the paragraph counter and custom markup rules apply inside it too.
                        WriteBlockLevelStructuredDocumentTag(writer, (BlockContentControl)block);
                        break;
                }

                customMarkup = block.CustomMarkup;
                if (customMarkup != null && ((customMarkup.Ranges & CustomMarkupRanges.End) != 0) && block.IsCustomMarkupValid)
                    WriteEndCustomMarkup(writer, customMarkup.Markup.MarkupType);

                blockIndex++;
            }
            // A table of entries that is the last block of this collection is closed here, in a
            // trailing empty paragraph.
            WriteEndOfTableOfEntries(writer);
        }

        /// <summary>
        /// Instruction text and flags of a table of entries waiting to be opened. The next
        /// WriteInlines call writes its begin, instruction and separate field characters, then
        /// clears all three fields.
        /// </summary>
        private string toeInstructionText;
        private bool isToeDirty;
        private bool isToeLocked;

        /// <summary>
        /// A table of entries with entries becomes one complex field spread over its entry
        /// paragraphs: the field start is staged for the first paragraph written, the entries are
        /// written, and writeToeEnd asks the following paragraph to carry the field end. Without
        /// entries it is written as one paragraph holding an equivalent Field inline with the same
        /// dirty and lock flags.
        /// </summary>
        private void WriteTableOfEntries(XWriter writer, TableOfEntries toe)
        {
            if (toe.Entries.Count > 0)
            {
                // The instruction is the field keyword, a space and the instruction text, or only
                // the keyword when the instruction text is null or empty.
                toeInstructionText = OpenXmlConvert.FromFieldType(toe.FieldType) + (!string.IsNullOrEmpty(toe.InstructionText) ? " " + toe.InstructionText : string.Empty);
                isToeDirty = toe.IsDirty;
                isToeLocked = toe.IsLocked;
                WriteBlocks(writer, toe.Entries, null);
                // Set only after the entries are written, so the WriteEndOfTableOfEntries call at
                // the end of the nested WriteBlocks does not close the field early.
                writeToeEnd = true;
            }
            else
            {
                // The Field receives the raw instruction text, and the WriteField path adds the
                // field keyword itself.
                WriteParagraph(writer, new Paragraph(Document, new Field(Document, toe.FieldType, toe.InstructionText) { IsDirty = toe.IsDirty, IsLocked = toe.IsLocked }), null);
            }
        }

        /// <summary>
        /// True while a table-of-entries field is still open. It is cleared when WriteInlines
        /// writes the end field character.
        /// </summary>
        private bool writeToeEnd;

        /// <summary>
        /// WriteParagraph reaches WriteInlines, which writes the end field character into this
        /// empty paragraph and already clears writeToeEnd; the assignment below repeats that.
        /// </summary>
        private void WriteEndOfTableOfEntries(XWriter writer)
        {
            if (writeToeEnd)
            {
                WriteParagraph(writer, EmptyParagraph, null);
                writeToeEnd = false;
            }
        }

        private void WriteBlockLevelStructuredDocumentTag(XWriter writer, BlockContentControl block)
        {
            WriteStructuredDocumentTag(writer, block, () => WriteBlocks(writer, block.Blocks, null));
        }

        /// <summary>
        /// Writes a w:sdt as properties, then w:sdtContent, then the content. Preserved raw end
        /// properties follow w:sdtPr.
        /// </summary>
        private void WriteStructuredDocumentTag(XWriter writer, IContentControlInternal contentControl, Action contentWriter)
        {
            writer.WriteStartElement("w:sdt");
            // Without preservation data an empty fragment is used, so the preserved lookups below
            // and in WriteContentControlProperties need no null checks.
            PreservedOpenXmlFragment preservedOpenXmlFragment = contentControl.PreservationData as PreservedOpenXmlFragment ?? new PreservedOpenXmlFragment();
            WriteContentControlProperties(writer, contentControl.Properties, contentControl.ContentControlType, preservedOpenXmlFragment);
            // Preserved raw end-character properties are placed after w:sdtPr and before
            // w:sdtContent.
            if (!String.IsNullOrEmpty(preservedOpenXmlFragment["sdtEndPr"]))
            {
                writer.WriteRaw(preservedOpenXmlFragment["sdtEndPr"]);
            }
            writer.WriteStartElement("w:sdtContent");
            // The caller's writer fills w:sdtContent, then both open elements are closed in
            // reverse order.
            contentWriter();
            writer.WriteEndElement();
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes w:sdtPr from the model in a fixed order. The modelled settings come first, then
        /// the type element with its type-specific content. Last come all preserved raw fragments
        /// whose key starts with sdtPr/, for settings the model does not hold. Optional settings
        /// are written only when set.
        /// </summary>
        private void WriteContentControlProperties(XWriter writer, ContentControlProperties properties, ContentControlType contentControlType, PreservedOpenXmlFragment preservationData)
        {
            writer.WriteStartElement("w:sdtPr");
            if (properties.CharacterFormat != null)
            {
                // The control's own character formatting is written as run properties inside
                // w:sdtPr, with the hidden-row flag of the enclosing row.
                OpenXmlWriterHelper.WriteCharacterFormat(writer, properties.CharacterFormat.Data, this.Document.FormatCache.EmptyCharacterFormatData, StyleToStyleId, isParentRowHidden);
            }
            if (!string.IsNullOrEmpty(properties.Title))
            {
                writer.WriteElement("w:alias", "w:val", properties.Title);
            }
            if (!string.IsNullOrEmpty(properties.Tag))
            {
                writer.WriteElement("w:tag", "w:val", properties.Tag);
            }
            // The id is written only when it has a value; a control without one gets no w:id.
            if (properties.Id.HasValue)
            {
                writer.WriteElement("w:id", "w:val", properties.Id);
            }
            WriteContentControlLock(writer, properties);
            if (properties.RemoveWhenEdited)
            {
                writer.WriteElement("w:temporary");
            }
            // An empty color writes nothing. Any other color goes into the w15 namespace through
            // OpenXmlConvert.FromColor.
            if (!properties.Color.IsEmpty)
            {
                writer.WriteElement("w15:color", "w:val", OpenXmlConvert.FromColor(properties.Color, false));
            }
            // BoundingBox is not written. StartEndTag becomes tags, and any other mode becomes
            // hidden.
            if (properties.DisplayMode != ContentControlDisplayMode.BoundingBox)
            {
                writer.WriteElement("w15:appearance", "w15:val", properties.DisplayMode == ContentControlDisplayMode.StartEndTag ? "tags" : "hidden");
            }
            if (properties.XmlMapping != null)
            {
                // Rich text controls get w15:dataBinding; every other type gets w:dataBinding.
                WriteDataBinding(writer, properties.XmlMapping, contentControlType == ContentControlType.RichText);
            }
            if (properties.IsShowingPlaceholderText)
            {
                writer.WriteElement("w:showingPlcHdr");
            }
            WriteContentControlPlaceholder(writer, properties.PlaceholderGlossaryEntry);
            // The type element is opened here, and WriteTypeSpecificContentControlProperties
            // writes its attributes and children before it closes.
            writer.WriteStartElement(ConvertContentControlType(contentControlType));
            WriteTypeSpecificContentControlProperties(writer, properties, contentControlType, preservationData);
            writer.WriteEndElement();
            // Preserved raw sdtPr children are appended after the type element, still inside
            // w:sdtPr.
            foreach (var customProperty in preservationData.GetWithPrefix("sdtPr/"))
            {
                writer.WriteRaw(customProperty.Value);
            }
            writer.WriteEndElement(); //w:sdtPr
        }

        /// <summary>
        /// Writes the mapping's prefix mappings, XPath and store item id as attributes of a single
        /// dataBinding element, in the namespace the caller picks.
        /// </summary>
        public void WriteDataBinding(XWriter xWriter, XmlMapping propertiesXmlMapping, bool useNewerXmlSchema)
        {
            xWriter.WriteStartElement((useNewerXmlSchema ? "w15" : "w") + ":dataBinding");
            xWriter.WriteAttribute("w:prefixMappings", propertiesXmlMapping.PrefixMappings);
            xWriter.WriteAttribute("w:xpath", propertiesXmlMapping.XPath);
            xWriter.WriteAttribute("w:storeItemID", propertiesXmlMapping.StoreItemId);
            xWriter.WriteEndElement(); ;
        }

        /// <summary>
        /// No element is written unless one lock is set. Both locks give sdtContentLocked, only
        /// editing gives contentLocked, and only deleting gives sdtLocked.
        /// </summary>
        private void WriteContentControlLock(XWriter writer, ContentControlProperties properties)
        {
            if (!properties.LockEditing && !properties.LockDeleting)
                return;
            writer.WriteStartElement("w:lock");
            string lockSettingValue;
            if (properties.LockEditing && properties.LockDeleting)
                lockSettingValue = "sdtContentLocked";
            else if (properties.LockEditing)
                lockSettingValue = "contentLocked";
            else
                lockSettingValue = "sdtLocked";
            writer.WriteAttribute("w:val", lockSettingValue);
            writer.WriteEndElement();
        }

        /// <summary>
        /// The placeholder is written as a reference by name to the glossary entry, inside
        /// w:placeholder/w:docPart.
        /// </summary>
        private void WriteContentControlPlaceholder(XWriter writer, GlossaryEntry entry)
        {
            if (entry == null)
                return;
            writer.WriteStartElement("w:placeholder");
            writer.WriteElement("w:docPart", "w:val", entry.Name);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Maps each control type to the element that marks it inside w:sdtPr. The checkbox uses
        /// the w14 namespace and the repeating section and its items use w15. An unmapped value
        /// throws ArgumentOutOfRangeException, so a new ContentControlType needs a case here.
        /// </summary>
        private string ConvertContentControlType(ContentControlType type)
        {
            switch (type)
            {
                case ContentControlType.RichText:
                    return "w:richText";
                case ContentControlType.PlainText:
                    return "w:text";
                case ContentControlType.Picture:
                    return "w:picture";
                case ContentControlType.BuildingBlockGallery:
                    return "w:docPartList";
                case ContentControlType.CheckBox:
                    return "w14:checkbox";
                case ContentControlType.ComboBox:
                    return "w:comboBox";
                case ContentControlType.DropDownList:
                    return "w:dropDownList";
                case ContentControlType.Date:
                    return "w:date";
                case ContentControlType.RepeatingSection:
                    return "w15:repeatingSection";
                case ContentControlType.RepeatingSectionItem:
                    return "w15:repeatingSectionItem";
                case ContentControlType.Equation:
                    return "w:equation";
                case ContentControlType.Citation:
                    return "w:citation";
                case ContentControlType.Bibliography:
                    return "w:bibliography";
                case ContentControlType.DocPartObj:
                    return "w:docPartObj";
                case ContentControlType.Group:
                    return "w:group";
                default:
                    throw new ArgumentOutOfRangeException("type", type, null);
            }
        }

        /// <summary>
        /// Writes into the type element the caller has already opened, so attributes must come
        /// before any child element. Types without a case here get an empty type element.
        /// </summary>
        private void WriteTypeSpecificContentControlProperties(XWriter writer, ContentControlProperties properties, ContentControlType contentControlType, PreservedOpenXmlFragment preservationData)
        {
            switch (contentControlType)
            {
                case ContentControlType.PlainText:
                    // Only a true Multiline value writes the attribute; false leaves it out.
                    if (properties.Multiline)
                        writer.WriteAttribute("w:multiLine", true);
                    break;
                case ContentControlType.BuildingBlockGallery:
                case ContentControlType.DocPartObj:
                    WriteDocPart(writer, properties);
                    break;
                case ContentControlType.CheckBox:
                    WriteCheckbox(writer, properties);
                    break;
                case ContentControlType.ComboBox:
                    // lastValue is not held by the model. It is taken from the preserved fragment
                    // and written before the list items, so it stays an attribute of the type
                    // element.
                    if (preservationData["comboBox/lastValue"] != null)
                        writer.WriteAttribute("w:lastValue", preservationData["comboBox/lastValue"]);
                    WriteListItems(writer, properties.ListItems);
                    break;
                case ContentControlType.DropDownList:
                    if (preservationData["dropDownList/lastValue"] != null)
                        writer.WriteAttribute("w:lastValue", preservationData["dropDownList/lastValue"]);
                    WriteListItems(writer, properties.ListItems);
                    break;
                case ContentControlType.Date:
                    WriteDate(writer, properties);
                    break;
                case ContentControlType.RepeatingSection:
                    WriteRepeatingSection(writer, properties);
                    break;
            }
        }

        /// <summary>
        /// Used for both gallery and doc part object controls. Gallery and category are written
        /// only when not empty, and Unique only when true.
        /// </summary>
        private void WriteDocPart(XWriter writer, ContentControlProperties properties)
        {
            if (!string.IsNullOrEmpty(properties.Gallery))
                writer.WriteElement("w:docPartGallery", "w:val", properties.Gallery);
            if (!string.IsNullOrEmpty(properties.Category))
                writer.WriteElement("w:docPartCategory", "w:val", properties.Category);
            if (properties.Unique)
                writer.WriteElement("w:docPartUnique", "w:val", properties.Unique);
        }

        /// <summary>
        /// The checked state is always written as 1 or 0, followed by both symbols, so a checkbox
        /// always carries its checked and unchecked state elements.
        /// </summary>
        private void WriteCheckbox(XWriter writer, ContentControlProperties properties)
        {
            writer.WriteElement("w14:checked", "w14:val", properties.Checked ? "1" : "0");
            WriteCheckboxSymbol(writer, properties.CheckedSymbol, "w14:checkedState");
            WriteCheckboxSymbol(writer, properties.UncheckedSymbol, "w14:uncheckedState");
        }

        private void WriteCheckboxSymbol(XWriter writer, CheckBoxSymbol checkBoxSymbol, string elementName)
        {
            writer.WriteStartElement(elementName);
            // The symbol is written as its character code in upper-case hexadecimal without
            // padding; for example 'X' (0x58) becomes 58.
            writer.WriteAttribute("w14:val", ((int)checkBoxSymbol.Character).ToString("X"));
            if (!string.IsNullOrEmpty(checkBoxSymbol.FontName))
                writer.WriteAttribute("w14:font", checkBoxSymbol.FontName);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Each item becomes one w:listItem with its display text and value, in the collection's
        /// order.
        /// </summary>
        private void WriteListItems(XWriter writer, IEnumerable<ContentControlListItem> listItems)
        {
            foreach (var listItem in listItems)
            {
                writer.WriteStartElement("w:listItem");
                writer.WriteAttribute("w:displayText", listItem.DisplayName);
                writer.WriteAttribute("w:value", listItem.Value);
                writer.WriteEndElement();
            }
        }

        private void WriteDate(XWriter writer, ContentControlProperties properties)
        {
            // DateTime.MinValue means no date. Any other value is converted to UTC and written
            // with a literal T and Z. For example, a local 10:00 in a UTC+2 zone is written as
            // 08:00:00Z.
            if (properties.Date != DateTime.MinValue)
                writer.WriteAttribute("w:fullDate", properties.Date.ToUniversalTime().ToString("yyyy-MM-ddTHH:mm:ssZ"));
            if (!string.IsNullOrEmpty(properties.DateDisplayFormat))
                writer.WriteElement("w:dateFormat", "w:val", properties.DateDisplayFormat);
            // The locale is written by its culture name.
            if (properties.DateLocale != null)
                writer.WriteElement("w:lid", "w:val", properties.DateLocale.Name);
            // Storage format and calendar are always written, even at their model defaults.
            writer.WriteElement("w:storeMappedDataAs", "w:val", OpenXmlConvert.FromDateStorageFormat(properties.DateStorageFormat));
            writer.WriteElement("w:calendar", "w:val", OpenXmlConvert.FromCalendarType(properties.DateCalendarType));
        }

        /// <summary>
        /// The title is written only when not empty, and the insert/delete lock only when set.
        /// </summary>
        private void WriteRepeatingSection(XWriter writer, ContentControlProperties properties)
        {
            if (!string.IsNullOrEmpty(properties.SectionTitle))
                writer.WriteElement("w15:sectionTitle", "w15:val", properties.SectionTitle);
            if (properties.LockAddDeleteSection)
                writer.WriteElement("w15:doNotAllowInsertDeleteSection", "w15:val", properties.LockAddDeleteSection);
        }

        /// <summary>
        /// Handles paragraphs whose leading inlines are framed text boxes. Each such frame is
        /// written in order as its own paragraphs before the host paragraph, and is recorded so the
        /// host's WriteInlines does not write it again as a drawing. The scan stops at the first
        /// inline that is not a text box, or at a text box without frame format.
        /// </summary>
        private void WriteParagraphOrTextFrame(XWriter writer, Paragraph paragraph, Action<XWriter> sectPrWriter)
        {
            TextBox textBox = null;
            foreach (Inline current in paragraph.Inlines)
            {
                if (current.ElementType != ElementType.TextBox)
                    break;
                textBox = (TextBox)current;
                // A text box without frame format ends the scan. textBox stays set to it, and
                // since it is not in textBoxFrames the host paragraph is written.
                if (textBox.TextFrameFormat == null)
                    break;
                // Only boxes that pass CheckTextFrame are written as frames, and every block
                // inside such a box must be a Paragraph or the cast throws. A box that fails the
                // check stays out of textBoxFrames, and WriteInlines writes it as a drawing.
                if (OpenXmlWriterHelper.CheckTextFrame(textBox))
                {
                    textBoxFrames.Add(textBox);
                    foreach (Block block in textBox.Blocks)
                    {
                        WriteParagraph(writer, (Paragraph)block, null);
                    }
                }
            }
            // The host paragraph is omitted only when its single inline is a framed text box whose
            // paragraphs were written above and it carries no section properties. In every other
            // case it is written, and
            // WriteInlines skips the frames recorded above.
            if (textBox == null || !textBoxFrames.Contains(textBox) || paragraph.Inlines.Count != 1 || sectPrWriter != null)
            {
                // Example: the inlines [framed box A] with no section properties write only A's
                // paragraphs. The inlines [framed box A, run] write A's paragraphs, then this
                // paragraph holding only the run.
                WriteParagraph(writer, paragraph, sectPrWriter);
            }
            // The record is kept while the paragraphs of an ordinary text box are written, because
            // that happens inside a host paragraph's WriteInlines. Clearing the list there would
            // drop frames that host still has to skip. In every other case the list is cleared
            // after the paragraph.
            if (paragraph.Parent == null ||
                paragraph.Parent.ElementType != ElementType.TextBox ||
                ((TextBox)paragraph.Parent).TextFrameFormat != null)
                textBoxFrames.Clear();
        }

        /// <summary>
        /// Writes one w:p with an optional w14:paraId and the paragraph properties. Those
        /// properties carry the section writer, a parent text box's frame format, the paragraph
        /// revision and a cnfStyle built from a parent cell. The inlines follow, then a trailing
        /// bookmark end that belongs after the paragraph. Each call reports one finished task to
        /// the progress tracker.
        /// </summary>
        protected void WriteParagraph(XWriter writer, Paragraph paragraph, Action<XWriter> sectPrWriter)
        {
            writer.WriteStartElement("w:p");
            if (writeContext.WriteParagraphIds)
                writer.WriteAttribute("w14:paraId", paragraph.Id.ToString("X8"));

            ParagraphFormatData paragraphFormatData = OpenXmlUtilities.GetFormatData<ParagraphFormatData>(paragraph);
            CharacterFormatData characterFormatData = OpenXmlUtilities.GetFormatData<CharacterFormatData>(paragraph);
            ParagraphFormat paragraphFormat = paragraph.ParagraphFormat;
            // The frame format is taken only when the paragraph sits directly in a text box; that
            // is the case for paragraphs written as frames by WriteParagraphOrTextFrame.
            TextFrameFormatData textFrameFormat = (paragraph.Parent as TextBox)?.TextFrameFormat;
            OpenXmlWriterHelper.WriteParagraphFormat(
                writer,
                paragraphFormatData,
                paragraphFormat.LineSpacingRule,
                paragraph.listFormatData,
                sectPrWriter,
                writeContext,
                characterFormatData,
                paragraph.Document.FormatCache.EmptyCharacterFormatData,
                isParentRowHidden,
                OpenXmlWriterHelper.GenerateCnfStyle(paragraph.Parent as TableCell),
                textFrameFormat,
                paragraph.ParagraphFormatRevision);

            WriteInlines(writer, paragraph.Inlines, false);

            writer.WriteEndElement();

            // A BookmarkEnd that is the last inline and marked IsAfterParagraph is written after
            // w:p closes. WriteInlines skips exactly this case, so the end appears once.
            if (paragraph.Inlines.Count > 0)
            {
                //Try to extract solely the last bookmark end that's after paragraph
                Inline lastInline = paragraph.Inlines[paragraph.Inlines.Count - 1];
                if (paragraph.Inlines.Count > 0 && lastInline.ElementType == ElementType.BookmarkEnd)
                {
                    var bookmarkEnd = (BookmarkEnd)lastInline;
                    if (bookmarkEnd.IsAfterParagraph)
                        WriteBookmarkEnd(writer, bookmarkEnd);
                }
            }
            writeContext.ProgressTracker.TaskCompleted();
        }

        /// <summary>
        /// Writes nothing here; a derived class can override it.
        /// </summary>
        protected virtual void WriteSectionProperties(XWriter writer)
        {
        }

        /// <summary>
        /// Writes the inlines of one collection. A fresh revision context is pushed first. At the
        /// end, any open revision wrapper is closed before the context is popped, so w:ins or w:del
        /// groups never cross collection boundaries. instrText reaches runs so that field
        /// instructions are written as instruction text.
        /// </summary>
        private void WriteInlines(XWriter writer, InlineCollection inlines, bool instrText)
        {
            inlineWriteContexts.Push(new InlineWriteContext());
            // A staged table-of-entries start is written before the first inline of the first
            // paragraph written after WriteTableOfEntries, as begin, the instruction run, then
            // separate. It is cleared at once so nested inline collections do not repeat it.
            if (toeInstructionText != null)
            {
                WriteFieldCharRun(writer, "begin", isToeDirty, isToeLocked, null, null, null);
                writer.WriteStartElement("w:r");
                OpenXmlWriterHelper.WriteRunText(writer, toeInstructionText, true, false);
                writer.WriteEndElement();
                WriteFieldCharRun(writer, "separate", false, false, null, null, null);
                toeInstructionText = null;
                isToeDirty = false;
                isToeLocked = false;
            }
            // A pending table-of-entries end goes at the very start of the next paragraph written,
            // before that paragraph's own inlines.
            if (writeToeEnd)
            {
                WriteFieldCharRun(writer, "end", false, false, null, null, null);
                writeToeEnd = false;
            }
            foreach (Inline inline in inlines)
            {
                var customMarkup = inline.CustomMarkup;
                if (customMarkup != null && ((customMarkup.Ranges & CustomMarkupRanges.Start) != 0) && inline.IsCustomMarkupValid)
                    WriteStartCustomMarkup(writer, customMarkup.Markup);

                // Called for every inline, including those without a revision, so a group opened
                // earlier is closed as soon as the revision changes or stops.
                WriteRevisionStartOrEnd(writer, inline.Revision);

                switch (inline.ElementType)
                {
                    case ElementType.Run:
                        WriteRun(writer, (Run)inline, instrText);
                        break;
                    case ElementType.SpecialCharacter:
                        WriteSpecialCharacter(writer, (SpecialCharacter)inline);
                        break;
                    case ElementType.TextBox:
                        var textBox = (TextBox)inline;
                        // Framed text boxes already written by WriteParagraphOrTextFrame are
                        // skipped. Every other text box, framed or not, becomes a drawing run.
                        if (textBox.TextFrameFormat == null || !textBoxFrames.Contains(textBox))
                        {
                            WriteDrawingElement(writer, textBox);
                        }
                        break;
                    case ElementType.Shape:
                    case ElementType.Group:
                    case ElementType.Picture:
                    case ElementType.Chart:
                        WriteDrawingElement(writer, (DrawingElement)inline);
                        break;
                    case ElementType.BookmarkStart:
                        WriteBookmarkStart(writer, (BookmarkStart)inline);
                        break;
                    case ElementType.BookmarkEnd:
                        var bookmarkEnd = (BookmarkEnd)inline;
                        // This is the same test WriteParagraph uses in reverse: a final
                        // after-paragraph bookmark end of a paragraph is left for WriteParagraph
                        // to write outside w:p.
                        if (inline.Parent.ElementType != ElementType.Paragraph || !ReferenceEquals(inline, inlines[inlines.Count - 1]) || !bookmarkEnd.IsAfterParagraph)
                            WriteBookmarkEnd(writer, bookmarkEnd);
                        break;
                    case ElementType.Field:
                        WriteField(writer, (Field)inline);
                        break;
                    case ElementType.Hyperlink:
                        WriteHyperlink(writer, (Hyperlink)inline);
                        break;
                    case ElementType.Note:
                        WriteNote(writer, (Note)inline);
                        break;
                    case ElementType.PreservedInline:
                        WritePreservedInline(writer, (PreservedInline)inline);
                        break;
                    case ElementType.InlineContentControl:
                        WriteInlineLevelStructuredDocumentTag(writer, (InlineContentControl)inline);
                        break;
                    case ElementType.CommentStart:
                        WriteCommentStart(writer, (CommentStart)inline);
                        break;
                    case ElementType.CommentEnd:
                        WriteCommentEnd(writer, (CommentEnd)inline);
                        break;
                    case ElementType.MoveRangeSeparator:
                        WriteMoveRange(writer, (MoveRangeSeparator)inline);
                        break;
                    case ElementType.AlignmentTab:
                        WriteAlignmentTab(writer, (AlignmentTab)inline);
                        break;
                }

                customMarkup = inline.CustomMarkup;
                if (customMarkup != null && ((customMarkup.Ranges & CustomMarkupRanges.End) != 0) && inline.IsCustomMarkupValid)
                    WriteEndCustomMarkup(writer, customMarkup.Markup.MarkupType);
            }
            // Closes a revision group still open after the last inline, since no later inline will
            // trigger it.
            WriteRevisionStartOrEnd(writer, null);
            this.inlineWriteContexts.Pop();
        }

        /// <summary>
        /// Writes an absolute-position tab as its own run carrying the tab's character format, with
        /// alignment, leader and the base it is positioned from.
        /// </summary>
        private void WriteAlignmentTab(XWriter writer, AlignmentTab alignmentTab)
        {
            writer.WriteStartElement("w:r");
            OpenXmlWriterHelper.WriteCharacterFormat(writer, OpenXmlUtilities.GetFormatData<CharacterFormatData>(alignmentTab), alignmentTab.Document.FormatCache.EmptyCharacterFormatData, StyleToStyleId, isParentRowHidden);
            writer.WriteStartElement("w:ptab");
            writer.WriteAttribute("w:alignment", OpenXmlConvert.FromTabStopAlignment(alignmentTab.Alignment));
            writer.WriteAttribute("w:leader", OpenXmlConvert.FromTabStopLeader(alignmentTab.Leader));
            writer.WriteAttribute("w:relativeTo", OpenXmlConvert.FromTabPositioningBase(alignmentTab.RelativeTo));
            writer.WriteEndElement(); //pTab
            writer.WriteEndElement(); //r
        }

        /// <summary>
        /// Keeps one open wrapper for each stretch of inlines whose revisions match by type, date
        /// and author, including their preserved outer revisions. Example: runs A and B both
        /// inserted at the same time by the same author, then run C without a revision. One wrapper
        /// is opened before A, nothing is written before B, and the wrapper closes before C. A
        /// differing revision closes the current wrapper and opens a new one.
        /// </summary>
        private void WriteRevisionStartOrEnd(XWriter writer, Revision inlineRevision)
        {
            var inlineWriteContext = inlineWriteContexts.Peek();
            if (inlineRevision == null && inlineWriteContext.CurrentRevisionGroup == null)
                return;
            if (inlineWriteContext.CurrentRevisionGroup != null)
            {
                if (inlineRevision == null)
                {
                    WriteEndInlineRevision(writer, inlineWriteContext.CurrentRevisionGroup);
                    inlineWriteContext.CurrentRevisionGroup = null;
                }
                else if (!AreMainRevisionAttributesEqual(inlineRevision, inlineWriteContext.CurrentRevisionGroup) ||
                         !AreMainRevisionAttributesEqual(inlineRevision.PreservedOuterRevisions, inlineWriteContext.CurrentRevisionGroup.PreservedOuterRevisions))
                {
                    WriteEndInlineRevision(writer, inlineWriteContext.CurrentRevisionGroup);
                    WriteStartInlineRevision(writer, inlineRevision);
                    inlineWriteContext.CurrentRevisionGroup = inlineRevision;
                }
            }
            else if (inlineRevision != null)
            {
                WriteStartInlineRevision(writer, inlineRevision);
                inlineWriteContext.CurrentRevisionGroup = inlineRevision;
            }
        }

        /// <summary>
        /// Lists are equal only at the same length with each pair equal in order; two empty lists
        /// are equal.
        /// </summary>
        private static bool AreMainRevisionAttributesEqual(IList<Revision> revisions1, IList<Revision> revisions2)
        {
            if (revisions1.Count != revisions2.Count) return false;
            for (int i = 0; i < revisions1.Count; i++)
            {
                if (!AreMainRevisionAttributesEqual(revisions1[i], revisions2[i]))
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Only type, date and author are compared; other revision data does not split a group.
        /// </summary>
        private static bool AreMainRevisionAttributesEqual(Revision revision1, Revision revision2)
        {
            return revision1.RevisionType == revision2.RevisionType && revision1.Date == revision2.Date && revision1.Author == revision2.Author;
        }

        /// <summary>
        /// Preserved outer revisions are opened in reverse list order, so the last one in the list
        /// is outermost and the inline's own revision is innermost. Example: outer [X, Y] opens Y,
        /// then X, then the own revision.
        /// </summary>
        private void WriteStartInlineRevision(XWriter writer, Revision revision)
        {
            foreach (var outerRevision in System.Linq.Enumerable.Reverse<Revision>(revision.PreservedOuterRevisions))
            {
                WriteStartInlineRevisionElement(writer, outerRevision);
            }
            WriteStartInlineRevisionElement(writer, revision);
        }

        private void WriteStartInlineRevisionElement(XWriter writer, Revision revision)
        {
            writer.WriteStartElement("w:" + OpenXmlConvert.FromRevisionType(revision.RevisionType));
            OpenXmlWriterHelper.WriteRevisionAttributes(writer, revision);
        }

        /// <summary>
        /// Closes the own element plus one for each preserved outer revision, the same count
        /// WriteStartInlineRevision opened for this revision.
        /// </summary>
        private void WriteEndInlineRevision(XWriter writer, Revision revision)
        {
            for (int i = 0; i < revision.PreservedOuterRevisions.Count + 1; i++)
            {
                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// The element name comes from the start/end and from/to flags. The author is omitted when
        /// null. The date is written as given, without a zone suffix, and omitted at
        /// DateTime.MinValue. Only start elements carry the name.
        /// </summary>
        private void WriteMoveRange(XWriter writer, MoveRangeSeparator moveRange)
        {
            writer.WriteStartElement("w:" + OpenXmlConvert.FromMoveRangeAttributes(moveRange.IsStart, moveRange.IsFrom));
            writer.WriteAttribute("w:id", moveRange.Id);
            if (moveRange.Author != null)
                writer.WriteAttribute("w:author", moveRange.Author);
            if (moveRange.Date != DateTime.MinValue)
                writer.WriteAttribute("w:date", moveRange.Date.ToString("yyyy-MM-dd'T'HH:mm:ss"));
            if (moveRange.IsStart)
                writer.WriteAttribute("w:name", moveRange.Name);
            writer.WriteEndElement();
        }

        private void WriteCommentStart(XWriter writer, CommentStart commentStart)
        {
            writer.WriteStartElement("w:commentRangeStart");
            writer.WriteAttribute("w:id", commentStart.Comment.Id);
            writer.WriteEndElement();
        }

        /// <summary>
        /// After the range end, a run styled CommentReference holds a w:commentReference with the
        /// same comment id, which links the range to its comment.
        /// </summary>
        private void WriteCommentEnd(XWriter writer, CommentEnd commentEnd)
        {
            writer.WriteStartElement("w:commentRangeEnd");
            writer.WriteAttribute("w:id", commentEnd.Comment.Id);
            if (commentEnd.DisplacedByCustomXml != null)
                writer.WriteAttribute("w:displacedByCustomXml", commentEnd.DisplacedByCustomXml);
            writer.WriteEndElement();

            writer.WriteStartElement("w:r");
            writer.WriteStartElement("w:rPr");
            writer.WriteElement("w:rStyle", "w:val", "CommentReference");
            writer.WriteEndElement();
            writer.WriteElement("w:commentReference", "w:id", commentEnd.Comment.Id);
            writer.WriteEndElement();
        }

        /// <summary>
        /// An inline content control writes its inlines through a nested WriteInlines, so revision
        /// grouping inside it is separate from that of the enclosing paragraph.
        /// </summary>
        private void WriteInlineLevelStructuredDocumentTag(XWriter writer, InlineContentControl inline)
        {
            WriteStructuredDocumentTag(writer, inline, () =>
            {
                if(inline.Inlines.Count > 0)
                    WriteInlines(writer, inline.Inlines, false);
                else
                    WriteRun(writer, new Run(this.Document), false);
            });
        }

        /// <summary>
        /// Writes inline content kept raw from the loaded file; a Tag that is not
        /// PreservedInlineContent writes nothing.
        /// </summary>
        private void WritePreservedInline(XWriter writer, PreservedInline preservedInline)
        {
            PreservedInlineContent content = preservedInline.Tag as PreservedInlineContent;
            if (content == null) return;

            // Content that came from inside a run is wrapped in a new w:r with the inline's
            // character format. Its raw text passes through DrawingIdManager.EnsureUniqueId before
            // it is written.
            if (content.IsUnderRun)
            {
                writer.WriteStartElement("w:r");
                OpenXmlWriterHelper.WriteCharacterFormat(writer, OpenXmlUtilities.GetFormatData<CharacterFormatData>(preservedInline), preservedInline.Document.FormatCache.EmptyCharacterFormatData, StyleToStyleId, isParentRowHidden);
                writer.WriteRaw(DrawingIdManager.EnsureUniqueId(preservedInline));
                writer.WriteEndElement();
            }
            else
            {
                writer.WriteRaw(content.Content);
            }
        }

        /// <summary>
        /// Null or empty text writes nothing, not even formatting.
        /// </summary>
        private void WriteRun(XWriter writer, Run run, bool instrText)
        {
            if (string.IsNullOrEmpty(run.Text)) return;

            writer.WriteStartElement("w:r");
            OpenXmlWriterHelper.WriteCharacterFormat(writer, OpenXmlUtilities.GetFormatData<CharacterFormatData>(run), run.Document.FormatCache.EmptyCharacterFormatData, StyleToStyleId, isParentRowHidden);
            // The deleted state goes to WriteRunText together with instrText.
            OpenXmlWriterHelper.WriteRunText(writer, run.Text, instrText, IsDeletedRun(run));
            writer.WriteEndElement();
        }

        /// <summary>
        /// A run counts as deleted when its own revision is a deletion, or when any ancestor Field
        /// at any depth has a deletion revision. For example, text in the result of a deleted field
        /// counts as deleted.
        /// </summary>
        private static bool IsDeletedRun(Run run)
        {
            if (run.Revision?.RevisionType == RevisionType.Delete) return true;
            for (Element e = run.Parent; e != null; e = e.Parent)
            {
                if (e is Field field && field.Revision?.RevisionType == RevisionType.Delete)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Each drawing is wrapped in a run carrying its character format. DrawingWriter receives
        /// this object as its IDrawingWriterContext, which provides the picture, chart, drawing id
        /// and text box content methods of this class.
        /// </summary>
        private void WriteDrawingElement(XWriter writer, DrawingElement drawingElement)
        {
            writer.WriteStartElement("w:r");
            OpenXmlWriterHelper.WriteCharacterFormat(writer, OpenXmlUtilities.GetFormatData<CharacterFormatData>(drawingElement), drawingElement.Document.FormatCache.EmptyCharacterFormatData, StyleToStyleId, isParentRowHidden);
            DrawingWriter.Write(writer, drawingElement, this);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Field character runs without a formatting source use this: inside a hidden table row
        /// they get a hidden run property, and otherwise no run properties are written.
        /// </summary>
        private void WriteHiddenIfNeeded(XWriter writer)
        {
            if (isParentRowHidden)
            {
                OpenXmlWriterHelper.WriteCharacterFormat(writer, new CharacterFormatData { Hidden = true }, null, StyleToStyleId, isParentRowHidden);
            }
        }

        /// <summary>
        /// A special character is written as its own run with the character's format;
        /// WriteInlineCharacter writes the content.
        /// </summary>
        private void WriteSpecialCharacter(XWriter writer, SpecialCharacter specialCharacter)
        {
            writer.WriteStartElement("w:r");
            OpenXmlWriterHelper.WriteCharacterFormat(writer, OpenXmlUtilities.GetFormatData<CharacterFormatData>(specialCharacter), specialCharacter.Document.FormatCache.EmptyCharacterFormatData, StyleToStyleId, isParentRowHidden);
            OpenXmlWriterHelper.WriteInlineCharacter(writer, specialCharacter);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Ids are assigned in first-seen order from the size of the shared map, so the first
        /// bookmark of the save gets 0 and the next 1. A name already in the map is not written
        /// again, so a duplicate start is dropped.
        /// </summary>
        private void WriteBookmarkStart(XWriter writer, BookmarkStart bookmarkStart)
        {
            Tuple<int, bool> bookmarkMapping;
            if (BookmarkNameToId.TryGetValue(bookmarkStart.Name, out bookmarkMapping))
                return;

            bookmarkMapping = Tuple.Create(BookmarkNameToId.Count, false);
            BookmarkNameToId.Add(bookmarkStart.Name, bookmarkMapping);
            writer.WriteStartElement("w:bookmarkStart");
            writer.WriteAttribute("w:id", bookmarkMapping.Item1);
            writer.WriteAttribute("w:name", bookmarkStart.Name);
            writer.WriteEndElement();
        }

        /// <summary>
        /// An end is written only after its start and only once; Item2 records that it was written.
        /// An end whose start was never written is dropped.
        /// </summary>
        private void WriteBookmarkEnd(XWriter writer, BookmarkEnd bookmarkEnd)
        {
            Tuple<int, bool> bookmarkMapping;
            if (!BookmarkNameToId.TryGetValue(bookmarkEnd.Name, out bookmarkMapping) || bookmarkMapping.Item2)
                return;
            BookmarkNameToId[bookmarkEnd.Name] = Tuple.Create(bookmarkMapping.Item1, true);
            writer.WriteElement("w:bookmarkEnd", "w:id", bookmarkMapping.Item1);
        }

        /// <summary>
        /// File links are written as a field built from the hyperlink. Bookmark links use w:anchor.
        /// Any other address becomes a relationship referenced by r:id.
        /// </summary>
        private void WriteHyperlink(XWriter writer, Hyperlink hyperlink)
        {
            if (hyperlink.IsFileLink)
            {
                WriteField(writer, OpenXmlWriterHelper.ConvertHyperlinkToField(hyperlink));
            }
            else
            {
                writer.WriteStartElement("w:hyperlink");
                if (hyperlink.IsBookmarkLink)
                {
                    writer.WriteAttribute("w:anchor", hyperlink.Address);
                }
                else
                {
                    writer.WriteAttribute("r:id", GetHyperlinkRid(hyperlink.Address));
                }
                if (!string.IsNullOrEmpty(hyperlink.ScreenTip))
                {
                    writer.WriteAttribute("w:tooltip", hyperlink.ScreenTip);
                }
                if (!string.IsNullOrEmpty(hyperlink.TargetFrame))
                {
                    writer.WriteAttribute("w:tgtFrame", hyperlink.TargetFrame);
                }

                // The display inlines go through their own WriteInlines, so a revision group
                // cannot span the hyperlink boundary.
                WriteInlines(writer, hyperlink.DisplayInlines, false);
                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// Addresses are trimmed before lookup, so " a " and "a" share one relationship. A new id
        /// is the prefix plus the map's size plus one; for example, the first entry in an empty map
        /// gets gemHypRid1. The new relationship is added to this part's list with the hyperlink
        /// type.
        /// </summary>
        private string GetHyperlinkRid(string address)
        {
            address = address.Trim();
            string rid;
            if (pathToRid.TryGetValue(address, out rid))
                return rid;
            rid = "gemHypRid" + (pathToRid.Count + 1);
            pathToRid.Add(address, rid);
            Relationships.Add(new KeyValuePair<string, Relationship>(rid, new Relationship(address, "http://schemas.openxmlformats.org/officeDocument/2006/relationships/hyperlink", true)));
            return rid;
        }

        /// <summary>
        /// Writes a complex field as begin, a keyword run, the instruction inlines, separate, the
        /// result inlines and end. A field of type None with no instruction inlines writes nothing,
        /// not even its results.
        /// </summary>
        private void WriteField(XWriter writer, Field field)
        {
            if (field.FieldType != FieldType.None || field.InstructionInlines.Count > 0)
            {
                // When the previous paragraph ends with a field marked to continue, this field is
                // treated as its continuation. Begin, keyword and instruction are skipped, and
                // only results and the end are written.
                if (!IsFieldBrokenFromThePreviousParagraph(field))
                {
                    WriteFieldCharRun(writer, "begin", field.IsDirty, field.IsLocked, field.FormData, field.PreservedCustomData, field);
                    WriteFieldType(writer, field);

                    WriteInlines(writer, field.InstructionInlines, true);

                    // separate is written when there are results or when the field continues into
                    // the next paragraph, so the continuation's results follow a separator already
                    // written.
                    if (field.ResultInlines.Count > 0 || IsFieldBrokenIntoNextParagraph(field))
                        WriteFieldCharRun(writer, "separate", false, false, null, null, field);
                }
                // The results of DisplayBarcode fields are not written, although the separator may
                // be.
                if (field.ResultInlines.Count > 0 && field.FieldType != FieldType.DisplayBarcode)
                {
                    WriteInlines(writer, field.ResultInlines, false);
                }
                // A field continuing into the next paragraph leaves its end to the continuation.
                if (!IsFieldBrokenIntoNextParagraph(field))
                    WriteFieldCharRun(writer, "end", false, false, null, null, field);
            }
        }

        /// <summary>
        /// True when the field is a direct child of a paragraph whose previous sibling block is a
        /// paragraph ending with a Field marked IsContinuedIntoNextParagraph. This field's own
        /// position within its paragraph is not checked.
        /// </summary>
        private bool IsFieldBrokenFromThePreviousParagraph(Field field)
        {
            Paragraph parentParagraph = field?.Parent as Paragraph;
            if (parentParagraph == null) return false;
            var blockCollection = parentParagraph.ParentCollection;
            if (blockCollection == null) return false;
            int paragraphIndex = blockCollection.IndexOf(parentParagraph);
            Paragraph previousParagraph;
            if (paragraphIndex == 0 || !((previousParagraph = blockCollection[paragraphIndex - 1] as Paragraph) != null))
                return false;
            Field lastInlineField;
            if (previousParagraph.Inlines.Count == 0 || !((lastInlineField = previousParagraph.Inlines[previousParagraph.Inlines.Count - 1] as Field) != null))
                return false;
            return lastInlineField.IsContinuedIntoNextParagraph;
        }

        /// <summary>
        /// True only when the field is marked to continue and the next sibling block is a paragraph
        /// starting with a Field. Otherwise the field is closed normally even when marked, for
        /// example when its paragraph is the last block.
        /// </summary>
        private static bool IsFieldBrokenIntoNextParagraph(Field field)
        {
            Paragraph parentParagraph = field?.Parent as Paragraph;
            if (parentParagraph == null) return false;
            if (!field.IsContinuedIntoNextParagraph) return false;
            var blockCollection = parentParagraph.ParentCollection;
            if (blockCollection == null) return false;
            int paragraphIndex = blockCollection.IndexOf(parentParagraph);
            Paragraph nextParagraph;
            if (paragraphIndex >= blockCollection.Count - 1 || !((nextParagraph = blockCollection[paragraphIndex + 1] as Paragraph) != null))
                return false;
            if (nextParagraph.Inlines.Count == 0 || nextParagraph.Inlines[0].ElementType != ElementType.Field)
                return false;
            return true;
        }

        /// <summary>
        /// Writes one run holding a w:fldChar. The run takes the format of formatProvider when one
        /// is given, and otherwise only the hidden-row property. Form field data and preserved raw
        /// data go inside w:fldChar.
        /// </summary>
        private void WriteFieldCharRun(XWriter writer, string fieldCharType, bool isDirty, bool isLocked, FormFieldData formData, string preservedCustomData, IFormatProvider<CharacterFormatData> formatProvider)
        {
            writer.WriteStartElement("w:r");
            if (formatProvider != null)
            {
                OpenXmlWriterHelper.WriteCharacterFormat(writer, OpenXmlUtilities.GetFormatData<CharacterFormatData>(formatProvider), this.Document.FormatCache.EmptyCharacterFormatData, StyleToStyleId, isParentRowHidden);
            }
            else
            {
                WriteHiddenIfNeeded(writer);
            }
            writer.WriteStartElement("w:fldChar");
            writer.WriteAttribute("w:fldCharType", fieldCharType);
            // The dirty and lock flags are written only when true.
            if (isDirty)
                writer.WriteAttribute("w:dirty", isDirty);
            if (isLocked)
                writer.WriteAttribute("w:fldLock", isLocked);
            if (formData != null)
            {
                WriteFormFieldData(writer, formData);
            }
            if (!string.IsNullOrEmpty(preservedCustomData))
            {
                writer.WriteRaw(preservedCustomData);
            }
            writer.WriteEndElement();
            writer.WriteEndElement();
        }

        private void WriteFieldType(XWriter writer, Field field)
        {
            if (field.FieldType != FieldType.None)
            {
                writer.WriteStartElement("w:r");
                OpenXmlWriterHelper.WriteCharacterFormat(writer, OpenXmlUtilities.GetFormatData<CharacterFormatData>(field), this.Document.FormatCache.EmptyCharacterFormatData, StyleToStyleId, isParentRowHidden);
                OpenXmlWriterHelper.WriteRunText(writer, OpenXmlConvert.FromFieldType(field.FieldType) + " ", true, false);
                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// Name, enabled and calcOnExit are always written, and a null name becomes an empty value.
        /// Macros and texts are written only when set. The type-specific block comes last, chosen
        /// by the form data's field type.
        /// </summary>
        private static void WriteFormFieldData(XWriter writer, FormFieldData formData)
        {
            writer.WriteStartElement("w:ffData");
            writer.WriteElement("w:name", "w:val", formData.Name ?? String.Empty);
            writer.WriteElement("w:enabled", "w:val", formData.Enabled);
            writer.WriteElement("w:calcOnExit", "w:val", formData.CalculateOnExit);
            if (!string.IsNullOrEmpty(formData.EntryMacro))
                writer.WriteElement("w:entryMacro", "w:val", formData.EntryMacro);
            if (!string.IsNullOrEmpty(formData.ExitMacro))
                writer.WriteElement("w:exitMacro", "w:val", formData.ExitMacro);
            if (!string.IsNullOrEmpty(formData.HelpText))
                WriteFormFieldDataHelpStatusText(writer, true, formData.HelpText, formData.IsHelpTextAutoEntry);
            if (!string.IsNullOrEmpty(formData.StatusText))
                WriteFormFieldDataHelpStatusText(writer, false, formData.StatusText, formData.IsStatusTextAutoEntry);
            switch (formData.FieldType)
            {
                case FieldType.FormText:
                    WriteFormTextData(writer, (FormTextData)formData);
                    break;
                case FieldType.FormCheckBox:
                    WriteFormCheckBoxData(writer, (FormCheckBoxData)formData);
                    break;
                case FieldType.FormDropDown:
                    WriteFormDropDownData(writer, (FormDropDownData)formData);
                    break;
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// Help and status texts share one shape: the element name picks the kind, and w:type says
        /// whether the value is an auto text entry name or literal text.
        /// </summary>
        private static void WriteFormFieldDataHelpStatusText(XWriter writer, bool isHelp, string text, bool isTextAutoEntry)
        {
            writer.WriteStartElement("w:" + (isHelp ? "helpText" : "statusText"));
            writer.WriteAttribute("w:type", isTextAutoEntry ? "autoText" : "text");
            writer.WriteAttribute("w:val", text);
            writer.WriteEndElement();
        }

        private static void WriteFormTextData(XWriter writer, FormTextData formData)
        {
            writer.WriteStartElement("w:textInput");

            // Regular is the unwritten default text type.
            if (formData.TextType != FormTextType.Regular)
            {
                writer.WriteElement("w:type", "w:val", OpenXmlConvert.FromFormTextType(formData.TextType));
            }

            if (!string.IsNullOrEmpty(formData.DefaultValue))
            {
                writer.WriteElement("w:default", "w:val", formData.DefaultValue);
            }

            // int.MaxValue means no length limit and is not written.
            if (formData.MaximumLength != int.MaxValue)
            {
                writer.WriteElement("w:maxLength", "w:val", formData.MaximumLength);
            }

            if (!string.IsNullOrEmpty(formData.ValueFormat))
            {
                writer.WriteElement("w:format", "w:val", formData.ValueFormat);
            }
            writer.WriteEndElement();
        }

        private static void WriteFormCheckBoxData(XWriter writer, FormCheckBoxData formData)
        {
            writer.WriteStartElement("w:checkBox");
            // The size is doubled and rounded with Math.Round's default to-even rule: 10.5 gives
            // 21, while 10.25 gives 20.5, which rounds to 20. When no size is set, w:sizeAuto is
            // written instead.
            if (formData.Size.HasValue)
            {
                writer.WriteElement("w:size", "w:val", (int)Math.Round(formData.Size.Value * 2));
            }
            else
            {
                writer.WriteElement("w:sizeAuto");
            }
            if (formData.DefaultValue)
            {
                writer.WriteElement("w:default");
            }
            // The current checked state is written only when it has a value, separately from the
            // default.
            if (formData.Value.HasValue)
            {
                writer.WriteElement("w:checked", "w:val", formData.Value.Value);
            }
            writer.WriteEndElement();
        }

        private static void WriteFormDropDownData(XWriter writer, FormDropDownData formData)
        {
            writer.WriteStartElement("w:ddList");
            // The selected index is written only when set, and a default index of 0 is left out.
            if (formData.SelectedItemIndex.HasValue)
            {
                writer.WriteElement("w:result", "w:val", formData.SelectedItemIndex.Value);
            }
            if (formData.DefaultItemIndex != 0)
            {
                writer.WriteElement("w:default", "w:val", formData.DefaultItemIndex);
            }
            foreach (string item in formData.Items)
            {
                writer.WriteElement("w:listEntry", "w:val", item);
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// Returns one more than the largest key, or 0 when there are none. With the separator
        /// entries -1 and 0, the first note gets 1 and the next 2.
        /// </summary>
        private static int GetNoteId(IEnumerable<int> ids)
        {
            int maxId = -1;
            foreach (var id in ids)
            {
                if (id > maxId)
                    maxId = id;
            }

            return maxId + 1;
        }

        /// <summary>
        /// Builds a single-character paragraph with no space after it and single line spacing, used
        /// for the separator and continuation separator notes.
        /// </summary>
        private Paragraph CreateNoteSeparatorParagraph(SpecialCharacterType separatorType)
        {
            return new Paragraph(Document, new SpecialCharacter(Document, separatorType))
            {
                ParagraphFormat =
                {
                    SpaceAfter = 0,
                    LineSpacing = 1,
                    LineSpacingRule = LineSpacingRule.Multiple,
                }
            };
        }

        /// <summary>
        /// Starts the per-save note map. When the settings keep hidden notes, their ids and notes
        /// are copied so new notes are numbered after them. Otherwise ids -1 and 0 hold the
        /// separator and continuation separator paragraphs.
        /// </summary>
        private Dictionary<int, Note> CreateNoteDictionary(NoteType noteType)
        {
            var hiddenNotes = (noteType == NoteType.Footnote)
                ? Document.Settings.Footnote.HiddenNotes
                : Document.Settings.Endnote.HiddenNotes;

            if (hiddenNotes != null)
            {
                return hiddenNotes.ToDictionary(e => e.Key, e => e.Value.Item1);
            }

            var notes = new Dictionary<int, Note>();
            notes.Add(-1, new Note(Document, noteType, CreateNoteSeparatorParagraph(SpecialCharacterType.Separator)));
            notes.Add(0, new Note(Document, noteType, CreateNoteSeparatorParagraph(SpecialCharacterType.ContinuationSeparator)));
            return notes;
        }

        /// <summary>
        /// Footnotes and endnotes go into separate maps on the WriteContext, created on first use
        /// and shared across parts, so ids are unique per note type for the whole save. Other note
        /// types write nothing. A custom mark adds w:customMarkFollows and the mark text after the
        /// reference.
        /// </summary>
        private void WriteNote(XWriter writer, Note note)
        {
            string referenceSuffix;
            Dictionary<int, Note> notes;
            switch (note.NoteType)
            {
                case NoteType.Footnote:
                    referenceSuffix = "footnote";
                    if (writeContext.Footnotes == null)
                        writeContext.Footnotes = CreateNoteDictionary(note.NoteType);
                    notes = writeContext.Footnotes;
                    break;
                case NoteType.Endnote:
                    referenceSuffix = "endnote";
                    if (writeContext.Endnotes == null)
                        writeContext.Endnotes = CreateNoteDictionary(note.NoteType);
                    notes = writeContext.Endnotes;
                    break;
                default:
                    return;
            }
            int id = GetNoteId(notes.Keys);
            notes.Add(id, note);
            writer.WriteStartElement("w:r");
            OpenXmlWriterHelper.WriteCharacterFormat(writer, OpenXmlUtilities.GetFormatData<CharacterFormatData>(note), note.Document.FormatCache.EmptyCharacterFormatData, StyleToStyleId, isParentRowHidden);

            writer.WriteStartElement("w:" + referenceSuffix + "Reference");
            if (!string.IsNullOrEmpty(note.CustomMark))
            {
                writer.WriteAttribute("w:customMarkFollows", 1);
            }
            writer.WriteAttribute("w:id", id);
            writer.WriteEndElement();
            if (!string.IsNullOrEmpty(note.CustomMark))
            {
                OpenXmlWriterHelper.WriteRunText(writer, note.CustomMark, false, false);
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes w:tbl with its properties and grid, then the rows. It then keeps adding rows
        /// while merges are unfinished, and finally writes preserved range permissions.
        /// </summary>
        private void WriteTable(XWriter writer, Table table)
        {
            writer.WriteStartElement("w:tbl");
            OpenXmlWriterHelper.WriteTableFormat(writer, table, null, OpenXmlUtilities.GetFormatData<TableFormatData>(table), StyleToStyleId, false, false);
            OpenXmlWriterHelper.WriteTableGrid(writer, table.Columns, table.ColumnsRevision);

            TableWriteMergeContext mergeContext = new TableWriteMergeContext(DefaultTableCell);
            if (table.Rows.Count > 0)
            {
                foreach (TableRow row in table.Rows)
                    WriteTableRow(writer, row, mergeContext);
            }
            else
            {
                // A table without rows still gets one default row, so w:tbl always contains at
                // least one w:tr.
                WriteTableRow(writer, DefaultTableRow, mergeContext);
            }

            // Rows are added while the merge context reports unfinished merges, so cells merged
            // past the last row get rows to close in.
            while (mergeContext.HasMerges)
            {
                WriteTableRow(writer, EmptyTableRow, mergeContext);
            }


            TablePreservationData preservationData = table.Tag as TablePreservationData;
            if (preservationData != null)
            {
                foreach (string rangePermission in preservationData.RangePermissions)
                    writer.WriteRaw(rangePermission);
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// True while the cells of a row marked hidden are written; each character format written
        /// meanwhile receives it. It is reset after the row's cells.
        /// </summary>
        private bool isParentRowHidden = false;

        /// <summary>
        /// Writes one w:tr inside its custom markup. It writes the override format only when not
        /// empty, then the row format and the cells through the merge context, then preserved range
        /// permissions. It returns at once once the paragraph limit has stopped output.
        /// </summary>
        private void WriteTableRow(XWriter writer, TableRow row, TableWriteMergeContext mergeContext)
        {
            if (paragraphCounter == -1)
                return;

            var customMarkup = row.CustomMarkup;
            if (customMarkup != null && ((customMarkup.Ranges & CustomMarkupRanges.Start) != 0) && row.IsCustomMarkupValid)
                WriteStartCustomMarkup(writer, customMarkup.Markup);

            writer.WriteStartElement("w:tr");

            TableOverrideFormatData tableOverrideFormatData = OpenXmlUtilities.GetFormatData<TableOverrideFormatData>(row);
            if (!tableOverrideFormatData.IsEmpty)
            {
                OpenXmlWriterHelper.WriteTableOverrideFormat(writer, row.TableOverrideFormat, tableOverrideFormatData);
            }

            TableRowFormatData tableRowFormatData = OpenXmlUtilities.GetFormatData<TableRowFormatData>(row);
            isParentRowHidden = tableRowFormatData.Hidden != null && tableRowFormatData.Hidden.Value;
            OpenXmlWriterHelper.WriteTableRowFormat(writer, tableRowFormatData, this.Document.FormatCache.EmptyTableRowFormatData, OpenXmlWriterHelper.GenerateCnfStyle(row), false);

            // The merge context decides which cell and merge state each callback gets.
            // WriteTableCell ignores a null cell.
            mergeContext.WriteTableCells(
                row,
                (cell, mergeState) => WriteTableCell(writer, cell, mergeState, true)
            );
            isParentRowHidden = false;

            TableRowPreservationData preservationData = row.Tag as TableRowPreservationData;
            if (preservationData != null)
            {
                foreach (string rangePermission in preservationData.RangePermissions)
                    writer.WriteRaw(rangePermission);
            }

            writer.WriteEndElement(); //tr
            customMarkup = row.CustomMarkup;
            if (customMarkup != null && ((customMarkup.Ranges & CustomMarkupRanges.End) != 0) && row.IsCustomMarkupValid)
                WriteEndCustomMarkup(writer, customMarkup.Markup.MarkupType);
        }

        /// <summary>
        /// Writes one w:tc with its format and merge state. A cell holding a single block content
        /// control is written as a cell-level w:sdt instead. canBeInterpretedAsCellLevelSdt is
        /// false on the inner call, which stops that conversion from repeating.
        /// </summary>
        private void WriteTableCell(XWriter writer, TableCell cell, MergeState mergeState, bool canBeInterpretedAsCellLevelSdt)
        {
            if (paragraphCounter == -1 || cell == null)
                return;

            var customMarkup = cell.CustomMarkup;
            if (customMarkup != null && ((customMarkup.Ranges & CustomMarkupRanges.Start) != 0) && cell.IsCustomMarkupValid)
                WriteStartCustomMarkup(writer, customMarkup.Markup);

            if (canBeInterpretedAsCellLevelSdt && cell.Blocks.Count == 1 && cell.Blocks[0] is BlockContentControl blockContentControl)
            {
                WriteCellLevelStructuredDocumentTag(writer, cell, mergeState, blockContentControl);
                return;
            }
            writer.WriteStartElement("w:tc");
            OpenXmlWriterHelper.WriteTableCellFormat(writer, cell, null, OpenXmlUtilities.GetFormatData<TableCellFormatData>(cell), mergeState, this.Document.FormatCache.EmptyTableCellFormatData, OpenXmlWriterHelper.GenerateCnfStyle(cell), false);

            // A vertically continued cell does not write its blocks; only the paragraph chosen
            // below is written.
            if (mergeState.VMerge != Merge.Continue)
                WriteBlocks(writer, cell.Blocks, null);

            // For a continued cell, the first paragraph found among the cell's descendants is
            // used. A paragraph with inlines is replaced by its Clone(false) copy, and a cell
            // without paragraphs uses EmptyParagraph.
            if (mergeState.VMerge == Merge.Continue)
            {
                Paragraph firstParagraph = null;
                foreach (Element element in cell.GetChildElements(true, ElementType.Paragraph))
                {
                    firstParagraph = (Paragraph)element;
                    break;
                }
                if (firstParagraph == null)
                {
                    firstParagraph = EmptyParagraph;
                }
                else if (firstParagraph.Inlines.Count > 0)
                {
                    firstParagraph = firstParagraph.Clone(false);
                }
                WriteParagraphOrTextFrame(writer, firstParagraph, null);
            }
            else
            {
                // The cell is made to end with a paragraph. The last block counts when it is a
                // paragraph, or a block content control whose last block is a paragraph. Example:
                // a cell ending with a nested table gets an extra empty paragraph.
                bool endsWithParagraph = false;
                if (cell.Blocks.Count > 0)
                {
                    Block lastBlock = cell.Blocks[cell.Blocks.Count - 1];
                    BlockContentControl lastContentControl = lastBlock as BlockContentControl;
                    endsWithParagraph = lastBlock.ElementType == ElementType.Paragraph ||
                        (lastContentControl != null && lastContentControl.Blocks.Count > 0 && lastContentControl.Blocks[lastContentControl.Blocks.Count - 1] is Paragraph);
                }
                if (!endsWithParagraph)
                    WriteParagraph(writer, EmptyParagraph, null);
            }
            writer.WriteEndElement();
            customMarkup = cell.CustomMarkup;
            if (customMarkup != null && ((customMarkup.Ranges & CustomMarkupRanges.End) != 0) && cell.IsCustomMarkupValid)
                WriteEndCustomMarkup(writer, customMarkup.Markup.MarkupType);
        }

        /// <summary>
        /// Builds a Clone(false) copy of the cell and fills it with deep clones of the control's
        /// blocks. The written w:tc then holds the control's content directly, while the control's
        /// properties wrap the whole cell. The model's cell and control are not changed.
        /// </summary>
        private void WriteCellLevelStructuredDocumentTag(XWriter writer, TableCell cell, MergeState mergeState, BlockContentControl blockContentControl)
        {
            TableCell cellClone = cell.Clone(false);
            foreach (var block in blockContentControl.Blocks)
            {
                cellClone.Blocks.Add(block.Clone(true));
            }
            WriteStructuredDocumentTag(writer, blockContentControl, () => WriteTableCell(writer, cellClone, mergeState, false));
        }

        /// <summary>
        /// Opens the wrapper element of a custom markup range, which WriteEndCustomMarkup later
        /// closes.
        /// </summary>
        private static void WriteStartCustomMarkup(XWriter writer, CustomMarkup markup)
        {
            switch (markup.MarkupType)
            {
                case CustomMarkupType.CustomXml:
                    WriteCustomXmlElement(writer, (CustomXml)markup);
                    break;
                case CustomMarkupType.StructuredDocumentTag:
                    WriteStructuredDocumentTag(writer, (StructuredDocumentTag)markup);
                    break;
                case CustomMarkupType.SmartTag:
                    WriteSmartTag(writer, (SmartTag)markup);
                    break;
            }
        }

        /// <summary>
        /// Leaves w:customXml open after its attributes and raw properties, so the marked content
        /// is written inside it.
        /// </summary>
        private static void WriteCustomXmlElement(XWriter writer, CustomXml customXml)
        {
            writer.WriteStartElement("w:customXml");
            if (!string.IsNullOrEmpty(customXml.Uri))
                writer.WriteAttribute("w:uri", customXml.Uri);
            if (!string.IsNullOrEmpty(customXml.Element))
                writer.WriteAttribute("w:element", customXml.Element);
            if (!string.IsNullOrEmpty(customXml.Properties))
                writer.WriteRaw(customXml.Properties);
        }

        /// <summary>
        /// Opens w:sdt with its raw properties, then w:sdtContent, and leaves both open. That is
        /// why WriteEndCustomMarkup closes two elements for this type.
        /// </summary>
        private static void WriteStructuredDocumentTag(XWriter writer, StructuredDocumentTag sdt)
        {
            writer.WriteStartElement("w:sdt");
            if (!string.IsNullOrEmpty(sdt.Properties))
                writer.WriteRaw(sdt.Properties);
            if (!string.IsNullOrEmpty(sdt.EndCharacterProperties))
                writer.WriteRaw(sdt.EndCharacterProperties);
            writer.WriteStartElement("w:sdtContent");
        }

        /// <summary>
        /// Leaves w:smartTag open after its attributes and raw properties, so the tagged content is
        /// written inside it.
        /// </summary>
        private static void WriteSmartTag(XWriter writer, SmartTag smartTag)
        {
            writer.WriteStartElement("w:smartTag");
            if (!string.IsNullOrEmpty(smartTag.Uri))
                writer.WriteAttribute("w:uri", smartTag.Uri);
            if (!string.IsNullOrEmpty(smartTag.Element))
                writer.WriteAttribute("w:element", smartTag.Element);
            if (!string.IsNullOrEmpty(smartTag.Properties))
                writer.WriteRaw(smartTag.Properties);
        }

        /// <summary>
        /// Structured document tags close w:sdtContent and w:sdt; the other types close their
        /// single wrapper element.
        /// </summary>
        private static void WriteEndCustomMarkup(XWriter writer, CustomMarkupType markupType)
        {
            if (markupType == CustomMarkupType.StructuredDocumentTag)
            {
                writer.WriteEndElement();
            }
            writer.WriteEndElement();
        }

        public int GetNextAvailableDrawingId()
        {
            return DrawingIdManager.GetNextAvailableId();
        }

        /// <summary>
        /// Saves the picture through the WriteContext with this part's address map and relationship
        /// list, and with the preserved relationships of the picture's outermost block.
        /// </summary>
        public string SavePictureStream(Picture picture)
        {
            return writeContext.SavePictureStream(picture, pathToRid, rels, GetPreservedRels(picture));
        }

        /// <summary>
        /// Text box content is written through WriteBlocks, so the paragraph limit and framing
        /// rules apply inside it. An empty text box still gets one empty w:p inside w:txbxContent.
        /// </summary>
        public void WriteTextBoxContentBlocks(XWriter writer, BlockCollection textBoxBlocks)
        {
            writer.WriteStartElement("w:txbxContent");
            if (textBoxBlocks.Count > 0)
                WriteBlocks(writer, textBoxBlocks, null);
            else
                writer.WriteElement("w:p");
            writer.WriteEndElement();
        }

        /// <summary>
        /// The revision whose w:ins or w:del element, with its preserved outer elements, is
        /// currently open in one WriteInlines call; null when none is open.
        /// </summary>
        private class InlineWriteContext
        {
            public Revision CurrentRevisionGroup { get; set; }
        }
    }
}
