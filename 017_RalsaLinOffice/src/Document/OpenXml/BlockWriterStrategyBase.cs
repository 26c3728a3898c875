/*
 * Writes the block content of a WordprocessingML part as XML through an XWriter: paragraphs with
 * their inlines, tables, tables of entries and content controls, along with the part's
 * relationships file. Subclasses supply GetPreservedRels and call WriteBlocks for the body, and
 * WriteRels for the matching .rels part. Several pieces of state are shared across calls.
 * paragraphCounter counts down once per paragraph, and at -1 all further output stops.
 * Table-of-entries flags make the next written paragraph open a field and a later one close it. A
 * per-row hidden flag is set while a row's cells are written, and a stack of inline contexts
 * tracks the open revision wrapper. Hyperlink and picture relationships are added to the shared
 * rels list while writing, so they reach the .rels part only if WriteRels runs after the body has
 * been written.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using RalsaLin.Office.OpenXml.Xml;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.OpenXml.Preservation;
using RalsaLin.Office.Document.CustomMarkups;
using RalsaLin.Office.OpenXml;
using RalsaLin.Office.Document.OpenXml.Packaging;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Document.OpenXml.Drawing;

namespace RalsaLin.Office.Document.OpenXml
{
    /// <summary>
    /// Besides writing blocks, this object is the IDrawingWriterContext handed to
    /// DrawingWriter.Write, which calls back into it for ids, pictures, charts, VML shape types and
    /// text box content.
    /// </summary>
    internal abstract class BlockWriterStrategyBase : IDrawingWriterContext
    {
        protected readonly WriteContext writeContext;
        /// <summary>
        /// Maps each trimmed hyperlink address to the relationship id generated for it, so that
        /// repeated links to one address share a single relationship. The same dictionary is also
        /// passed to writeContext.SavePictureStream.
        /// </summary>
        private readonly IDictionary<string, string> pathToRid = new Dictionary<string, string>();
        /// <summary>
        /// Relationships gathered for this part, supplied by the caller and appended to while
        /// writing. An entry with a null key gets a generated "rIdN" id in WriteModelRels.
        /// </summary>
        private readonly IList<KeyValuePair<string, Relationship>> rels;
        /// <summary>
        /// Framed text boxes whose content WriteParagraphOrTextFrame has already written as
        /// standalone paragraphs. WriteInlines skips these so they are not also written as
        /// drawings.
        /// </summary>
        private readonly IList<TextBox> textBoxFrames = new List<TextBox>();
        /// <summary>
        /// Paragraphs still allowed before the limit handler runs. WriteBlocks decrements it per
        /// paragraph, and the value -1 makes WriteBlocks, WriteTableRow and WriteTableCell write
        /// nothing more.
        /// </summary>
        private int paragraphCounter;
        /// <summary>
        /// Field instruction of a pending table of entries, set by WriteTableOfEntries. The next
        /// WriteInlines call consumes it by writing the field's begin, instruction and separate
        /// runs at the start of that paragraph.
        /// </summary>
        private string toeInstructionText;
        /// <summary>
        /// Dirty and locked flags that go with toeInstructionText onto the field's begin run. Both
        /// are reset to false once that run is written.
        /// </summary>
        private bool isToeDirty;
        private bool isToeLocked;
        /// <summary>
        /// Set after a table of entries' entries are written. The next WriteInlines call writes the
        /// field's end run first, or WriteEndOfTableOfEntries writes an empty paragraph to carry
        /// it.
        /// </summary>
        private bool writeToeEnd;
        /// <summary>
        /// True only while the cells of a row whose format has Hidden set to true are written. It
        /// is passed to every character format write and adds a hidden format to drawing runs and
        /// unformatted field-character runs.
        /// </summary>
        private bool isParentRowHidden = false;


        /// <summary>
        /// paragraphCounter is the number of paragraphs that may be written before the limit
        /// handling in WriteBlocks applies.
        /// </summary>
        protected BlockWriterStrategyBase(WriteContext writeContext, IList<KeyValuePair<string, Relationship>> rels, int paragraphCounter)
        {
            this.writeContext = writeContext;
            this.rels = rels;
            this.paragraphCounter = paragraphCounter;
        }


        protected PackageWriter PackageWriter { get { return writeContext.PackageWriter; } }
        protected DocumentModel Document { get { return writeContext.Document; } }
        protected IDictionary<Style, string> StyleToStyleId { get { return writeContext.StyleDefinitions.Styles; } }
        public IDictionary<string, string> VmlShapeTypes { get { return writeContext.VmlShapeTypes; } }
        public IList<KeyValuePair<string, Relationship>> Relationships { get { return rels; } }
        public Stream Stream { get { return writeContext.PackageWriter.Stream; } }
        protected IDictionary<string, Tuple<int, bool>> BookmarkNameToId { get { return writeContext.BookmarkNameToId; } }
        protected DrawingIdManager DrawingIdManager { get { return writeContext.DrawingIdManager; } }
        protected Paragraph EmptyParagraph { get { return writeContext.EmptyParagraph; } }
        protected TableRow EmptyTableRow { get { return writeContext.EmptyTableRow; } }
        protected TableRow DefaultTableRow { get { return writeContext.DefaultTableRow; } }
        protected TableCell DefaultTableCell { get { return writeContext.DefaultTableCell; } }
        protected Stack<Action> PostponedActions { get { return writeContext.PostponedActions; } }
        protected int ParagraphCounter { get { return paragraphCounter; } }
        protected DocumentPreservationData Preservation { get { return writeContext.Preservation; } }


        /// <summary>
        /// Returns the relationships preserved from loading for the part holding the given blocks.
        /// Callers accept null here and treat it as having none.
        /// </summary>
        protected abstract ReadOnlyDictionary<string, Relationship> GetPreservedRels(BlockCollection blocks);

        /// <summary>
        /// Preserved relationships are looked up through the chart's outermost block ancestor, so
        /// the chart part can be saved with ids that fit this part.
        /// </summary>
        string IDrawingWriterContext.WriteExcelChart(Chart chart)
        {
            return writeContext.SaveChart(chart, rels, GetPreservedRels((Element)chart));
        }


        #region Write Rels

        /// <summary>
        /// Creates "/word/_rels/&lt;fileName&gt;.rels" unless there is nothing to write. Preserved
        /// relationships whose targets still exist are written first. Model relationships follow,
        /// except those whose target an internal preserved relationship already covers, and their
        /// generated ids avoid every preserved id used.
        /// </summary>
        protected void WriteRels(string fileName, BlockCollection blocks)
        {
            ReadOnlyDictionary<string, Relationship> preservedRels = GetPreservedRels(blocks);
            // The part is skipped only when both sources are empty. For example, with no model
            // rels and a null or empty preserved set, no part is created. One model rel alone
            // still produces the file.
            if (rels.Count == 0)
            {
                if (preservedRels == null || preservedRels.Count == 0)
                    return;
            }

            PackageWriter.CreatePart(
                "/word/_rels/" + fileName + ".rels",
                "application/vnd.openxmlformats-package.relationships+xml",
                stream =>
                {
                    using (XWriter writer = new XWriter(stream))
                    {
                        writer.WriteStartElement("Relationships");
                        writer.WriteAttribute("xmlns",
                                              "http://schemas.openxmlformats.org/package/2006/relationships");

                        Dictionary<string, object> ids;
                        Dictionary<string, object> writtenRels = WritePreservedRels(writer, blocks, out ids,
                                                                                    r => PackageWriter.TargetExists(
                                                                                        r, "/word/" + fileName,
                                                                                        this.Preservation));
                        WriteModelRels(writer, writtenRels, ids);

                        writer.WriteEndElement();
                    }
                },
                isRelsExistingStrategyFragile: true
                );
        }

        /// <summary>
        /// Resolves preserved relationships for a nested element through the collection of its
        /// outermost Block ancestor. It returns the empty dictionary when there is no such ancestor
        /// or when the subclass returns null.
        /// </summary>
        private ReadOnlyDictionary<string, Relationship> GetPreservedRels(Element element)
        {
            Block block = GetHighestLevelBlock(element);
            return block != null
                    ? GetPreservedRels(block.ParentCollection) ?? ReadOnlyDictionary<string, Relationship>.Empty
                    : ReadOnlyDictionary<string, Relationship>.Empty;
        }

        /// <summary>
        /// Walks the Parent chain up to the root and keeps the last Block seen, which is the
        /// outermost one. The element itself is never a candidate, and the result is null when no
        /// ancestor is a Block.
        /// </summary>
        private Block GetHighestLevelBlock(Element element)
        {
            Block result = null;
            while (element.Parent != null)
            {
                element = element.Parent;
                Block block = element as Block;
                if (block != null)
                    result = block;
            }
            return result;
        }

        /// <summary>
        /// Writes each preserved relationship that passes relationshipExists. ids receives the key
        /// of every written relationship, and the returned dictionary receives only the targets of
        /// internal ones. Both are null when the subclass has no preserved set, which
        /// WriteModelRels treats as "nothing to avoid".
        /// </summary>
        private Dictionary<string, object> WritePreservedRels(XWriter writer, BlockCollection blocks,
                                                              out Dictionary<string, object> ids,
                                                              Predicate<Relationship> relationshipExists)
        {
            ReadOnlyDictionary<string, Relationship> preservedRels = GetPreservedRels(blocks);
            if (preservedRels == null)
            {
                ids = null;
                return null;
            }

            ids = new Dictionary<string, object>();
            Dictionary<string, object> writtenRels = new Dictionary<string, object>();
            foreach (var rel in preservedRels)
            {
                if (relationshipExists(rel.Value))
                {
                    // Ids are recorded for external relationships too, so generated ids never
                    // reuse them. Targets are recorded only for internal ones, so model
                    // relationships to an external address are never dropped as duplicates.
                    ids.Add(rel.Key, null);
                    if (!rel.Value.IsExternal)
                        writtenRels.Add(rel.Value.Target, null);
                    OpenXmlWriterHelper.WriteRelationship(writer, rel.Key, rel.Value.Target, rel.Value.Type, rel.Value.IsExternal);
                }
            }
            return writtenRels;
        }

        /// <summary>
        /// A model relationship whose target matches an internal preserved target is skipped. An
        /// existing key is written as it stands, and a null key is replaced by the next free "rId"
        /// number. The counter i persists across the loop, so two generated ids never coincide.
        /// </summary>
        private void WriteModelRels(XWriter writer, Dictionary<string, object> writtenRels,
                                    Dictionary<string, object> usedIds)
        {
            int i = 0;

            foreach (var rel in Relationships)
            {
                if (writtenRels != null && writtenRels.ContainsKey(rel.Value.Target))
                    continue;

                string id = rel.Key;
                if (id == null)
                {
                    // Example: with usedIds holding rId1 and rId3, the first null-key relationship
                    // gets rId2 and the second gets rId4, because the loop steps past rId3.
                    for (; ; )
                    {
                        id = "rId" + ++i;
                        if (usedIds == null || !usedIds.ContainsKey(id))
                            break;
                    }
                }

                OpenXmlWriterHelper.WriteRelationship(writer, id, rel.Value.Target, rel.Value.Type, rel.Value.IsExternal);
            }
        }

        #endregion Write Rels


        /// <summary>
        /// Writes each block in order and wraps it in any custom markup that starts or ends on it.
        /// sectPrWriter is passed only to the last block, and only when that block is a paragraph,
        /// so section properties land in the final paragraph mark.
        /// </summary>
        protected void WriteBlocks(XWriter writer, BlockCollection blocks,
                                   Action<XWriter> sectPrWriter)
        {
            int blockIndex = 0;

            foreach (Block block in blocks)
            {
                // A counter of -1 means the paragraph limit stopped output, so the remaining
                // blocks are dropped.
                if (paragraphCounter == -1)
                    break;

                CustomMarkupElement custom = block.CustomMarkup;
                if (custom != null && (custom.Ranges & CustomMarkupRanges.Start) != 0 && block.IsCustomMarkupValid)
                    WriteStartCustomMarkup(writer, custom.Markup);

                switch (block.ElementType)
                {
                    case ElementType.Paragraph:
                        // Post-decrement, so the check fires on the paragraph that sees 0.
                        // Example: starting at 20, the first 20 paragraphs take the counter to 0,
                        // and the 21st takes it to -1 and calls the limit handler.
                        if (paragraphCounter-- == 0)
                        {
                            switch (ComponentInfo.OnLimitReached(Document))
                            {
                                // With Stop, the counter stays at -1, so the next iteration
                                // breaks. Before that, a table cell whose first block is this
                                // paragraph gets an empty paragraph so the cell is not left empty.
                                // If this is the last block and there are section properties, an
                                // empty paragraph carries them. Each continue here skips the end
                                // custom markup and blockIndex++.
                                case FreeLimitReachedAction.Stop:
                                    if (block.Parent is TableCell && block.ParentCollection.Count > 0 &&
                                        block.ParentCollection[0] == block)
                                    {
                                        WriteParagraph(writer, EmptyParagraph, null);
                                        continue;
                                    }
                                    if (blockIndex != blocks.Count - 1 || sectPrWriter == null)
                                        continue;
                                    WriteParagraph(writer, EmptyParagraph, sectPrWriter);
                                    continue;
                                // The extra decrement moves the counter to -2, and from there it
                                // only falls further. It can never be 0 or -1 again, so every
                                // later paragraph is written and the handler is not called again.
                                case FreeLimitReachedAction.ContinueAsTrial:
                                    paragraphCounter--;
                                    break;
                                default:
                                    throw new FreeLimitReachedException(
                                        "Free version limitation has been exceeded (Free version is limited to 20 paragraphs). " +
                                        "To control what happens when your application reaches free version limit use ComponentInfo.FreeLimitReached event.");
                            }
                        }

                        WriteParagraphOrTextFrame(writer, (Paragraph)block, blockIndex == blocks.Count - 1 ? sectPrWriter : null);
                        break;
                    case ElementType.Table:
                        // A table or table of entries directly after a table of entries gets no
                        // paragraph to carry the pending field end, so an empty paragraph is
                        // written for it first.
                        WriteEndOfTableOfEntries(writer);

                        WriteTable(writer, (Table)block);
                        break;
                    case ElementType.TableOfEntries:
                        WriteEndOfTableOfEntries(writer);

                        WriteTableOfEntries(writer, (TableOfEntries)block);
                        break;
                    case ElementType.BlockContentControl:
                        WriteBlockLevelStructuredDocumentTag(writer, (BlockContentControl)block);
                        break;
                }

                custom = block.CustomMarkup;
                if (custom != null && (custom.Ranges & CustomMarkupRanges.End) != 0 && block.IsCustomMarkupValid)
                    WriteEndCustomMarkup(writer, custom.Markup.MarkupType);

                blockIndex++;
            }

            // Closes a table-of-entries field that ended as the last block of this collection.
            WriteEndOfTableOfEntries(writer);
        }

        /// <summary>
        /// With entries, the field's instruction is stored so the first paragraph written
        /// afterwards opens the field. Then the entries are written, and writeToeEnd makes the next
        /// paragraph close the field. Without entries, the field alone is written in a new
        /// paragraph with the same dirty and locked flags.
        /// </summary>
        private void WriteTableOfEntries(XWriter writer, TableOfEntries toe)
        {
            if (toe.Entries.Count > 0)
            {
                // The instruction is the field type keyword, followed by a space and the
                // instruction text only when that text is non-empty.
                toeInstructionText = OpenXmlConvert.FromFieldType(toe.FieldType) +
                    (!string.IsNullOrEmpty(toe.InstructionText) ? " " + toe.InstructionText : string.Empty);
                isToeDirty = toe.IsDirty;
                isToeLocked = toe.IsLocked;

                WriteBlocks(writer, toe.Entries, null);
                writeToeEnd = true;
            }
            else
            {
                WriteParagraph(writer,
                               new Paragraph(Document,
                                   new Field(Document, toe.FieldType, toe.InstructionText)
                                   {
                                       IsDirty = toe.IsDirty,
                                       IsLocked = toe.IsLocked
                                   }),
                               null);
            }
        }

        /// <summary>
        /// Writes EmptyParagraph to hold the pending field end. Its WriteInlines call emits the end
        /// run and clears writeToeEnd, and the assignment below also covers the case where it is
        /// already cleared.
        /// </summary>
        private void WriteEndOfTableOfEntries(XWriter writer)
        {
            if (writeToeEnd)
            {
                WriteParagraph(writer, EmptyParagraph, null);
                writeToeEnd = false;
            }
        }

        /// <summary>
        /// Block-level content controls recurse into WriteBlocks, so their paragraphs also count
        /// against paragraphCounter. They get no section properties.
        /// </summary>
        private void WriteBlockLevelStructuredDocumentTag(XWriter writer, BlockContentControl block)
        {
            WriteStructuredDocumentTag(writer, block, () => WriteBlocks(writer, block.Blocks, null));
        }

        /// <summary>
        /// Emits sdt, then sdtPr, then any preserved sdtEndPr, then sdtContent with the content
        /// from contentWriter. When no preserved fragment exists, an empty one is used so the
        /// lookups below need no null checks.
        /// </summary>
        private void WriteStructuredDocumentTag(XWriter writer, IContentControlInternal contentControl,
                                                Action contentWriter)
        {
            writer.WriteStartElement("w:sdt");

            PreservedOpenXmlFragment preservationData = contentControl.PreservationData as PreservedOpenXmlFragment
                ?? new PreservedOpenXmlFragment();

            WriteContentControlProperties(writer, contentControl.Properties, contentControl.ContentControlType,
                                          preservationData);
            if (!string.IsNullOrEmpty(preservationData["sdtEndPr"]))
                writer.WriteRaw(preservationData["sdtEndPr"]);
            writer.WriteStartElement("w:sdtContent");
            contentWriter();
            writer.WriteEndElement();

            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes sdtPr from the model properties. The type-specific element is written between the
        /// common settings and any preserved child elements, which are raw XML stored under keys
        /// starting with "sdtPr/".
        /// </summary>
        private void WriteContentControlProperties(XWriter writer, ContentControlProperties properties,
                                                   ContentControlType contentControlType,
                                                   PreservedOpenXmlFragment preservationData)
        {
            writer.WriteStartElement("w:sdtPr");

            // The control's own character format is written only when one is set, and it is
            // compared against the document's empty format data.
            if (properties.CharacterFormat != null)
                OpenXmlWriterHelper.WriteCharacterFormat(writer, properties.CharacterFormat.Data, Document.FormatCache.EmptyCharacterFormatData, StyleToStyleId, isParentRowHidden);
            if (!string.IsNullOrEmpty(properties.Title))
                writer.WriteElement("w:alias", "w:val", properties.Title);
            if (!string.IsNullOrEmpty(properties.Tag))
                writer.WriteElement("w:tag", "w:val", properties.Tag);
            if (properties.Id != null)
                writer.WriteElement("w:id", "w:val", properties.Id);

            WriteContentControlLock(writer, properties);

            if (properties.RemoveWhenEdited)
                writer.WriteElement("w:temporary");
            if (!properties.Color.IsEmpty)
                writer.WriteElement("w15:color", "w:val", OpenXmlConvert.FromColor(properties.Color, false));
            // BoundingBox writes nothing. StartEndTag maps to "tags", and every other mode maps to
            // "hidden".
            if (properties.DisplayMode != ContentControlDisplayMode.BoundingBox)
                writer.WriteElement("w15:appearance", "w15:val",
                                    properties.DisplayMode == ContentControlDisplayMode.StartEndTag ? "tags" : "hidden");
            // Rich text controls get the binding in the w15 namespace, and all others use w.
            if (properties.XmlMapping != null)
                WriteDataBinding(writer, properties.XmlMapping, contentControlType == ContentControlType.RichText);
            if (properties.IsShowingPlaceholderText)
                writer.WriteElement("w:showingPlcHdr");

            WriteContentControlPlaceholder(writer, properties.PlaceholderGlossaryEntry);

            writer.WriteStartElement(ConvertContentControlType(contentControlType));
            WriteTypeSpecificContentControlProperties(writer, properties, contentControlType, preservationData);
            writer.WriteEndElement();

            foreach (KeyValuePair<string, string> preservedElement in preservationData.GetWithPrefix("sdtPr/"))
                writer.WriteRaw(preservedElement.Value);

            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes one dataBinding element with prefix mappings, XPath and store item id taken from
        /// the mapping. The caller chooses the w15 or w prefix.
        /// </summary>
        public void WriteDataBinding(XWriter xWriter, XmlMapping propertiesXmlMapping, bool useNewerXmlSchema)
        {
            xWriter.WriteStartElement((useNewerXmlSchema ? "w15" : "w") + ":dataBinding");
            xWriter.WriteAttribute("w:prefixMappings", propertiesXmlMapping.PrefixMappings);
            xWriter.WriteAttribute("w:xpath", propertiesXmlMapping.XPath);
            xWriter.WriteAttribute("w:storeItemID", propertiesXmlMapping.StoreItemId);
            xWriter.WriteEndElement();
        }

        /// <summary>
        /// No lock writes nothing. Both locks give "sdtContentLocked", editing alone gives
        /// "contentLocked", and deleting alone gives "sdtLocked".
        /// </summary>
        private void WriteContentControlLock(XWriter writer, ContentControlProperties properties)
        {
            if (!properties.LockEditing && !properties.LockDeleting)
                return;

            writer.WriteStartElement("w:lock");
            string value;
            if (properties.LockEditing && properties.LockDeleting)
                value = "sdtContentLocked";
            else if (properties.LockEditing)
                value = "contentLocked";
            else
                value = "sdtLocked";
            writer.WriteAttribute("w:val", value);
            writer.WriteEndElement();
        }

        private void WriteContentControlPlaceholder(XWriter writer, GlossaryEntry entry)
        {
            if (entry == null)
                return;

            writer.WriteStartElement("w:placeholder");
            writer.WriteElement("w:docPart", "w:val", entry.Name);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Names the element that marks the control type inside sdtPr. A type not listed throws
        /// ArgumentOutOfRangeException, which aborts writing the control.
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
        /// Fills the type element the caller has already opened. Attributes such as multiLine and
        /// lastValue are written before WriteListItems adds child elements, because XML attributes
        /// must precede children. Types with no case here get an empty element.
        /// </summary>
        private void WriteTypeSpecificContentControlProperties(
            XWriter writer, ContentControlProperties properties, ContentControlType contentControlType,
            PreservedOpenXmlFragment preservationData)
        {
            switch (contentControlType)
            {
                case ContentControlType.PlainText:
                    if (properties.Multiline)
                        writer.WriteAttribute("w:multiLine", true);
                    break;
                case ContentControlType.DocPartObj:
                case ContentControlType.BuildingBlockGallery:
                    WriteDocPart(writer, properties);
                    break;
                case ContentControlType.CheckBox:
                    WriteCheckbox(writer, properties);
                    break;
                case ContentControlType.ComboBox:
                    // lastValue is not a model property. It is carried over from preservation data
                    // and written only when present.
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

        private void WriteDocPart(XWriter writer, ContentControlProperties properties)
        {
            if (!string.IsNullOrEmpty(properties.Gallery))
                writer.WriteElement("w:docPartGallery", "w:val", properties.Gallery);
            if (!string.IsNullOrEmpty(properties.Category))
                writer.WriteElement("w:docPartCategory", "w:val", properties.Category);
            // Unique is written only when true, passed as a boolean value.
            if (properties.Unique)
                writer.WriteElement("w:docPartUnique", "w:val", properties.Unique);
        }

        /// <summary>
        /// The checked state is always written as "1" or "0", followed by both the checked and the
        /// unchecked symbol.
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
            // The symbol's character code is written as uppercase hexadecimal, so a code of 9746
            // becomes "2612". The font is added only when a name is set.
            writer.WriteAttribute("w14:val", checkBoxSymbol.Character.ToString("X"));
            if (!string.IsNullOrEmpty(checkBoxSymbol.FontName))
                writer.WriteAttribute("w14:font", checkBoxSymbol.FontName);
            writer.WriteEndElement();
        }

        private void WriteListItems(XWriter writer, IEnumerable<ContentControlListItem> listItems)
        {
            foreach (ContentControlListItem listItem in listItems)
            {
                writer.WriteStartElement("w:listItem");
                writer.WriteAttribute("w:displayText", listItem.DisplayName);
                writer.WriteAttribute("w:value", listItem.Value);
                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// A default DateTime means no date, and then fullDate is omitted. Any other value is
        /// converted to UTC and formatted with a trailing "Z". The storage format and calendar
        /// elements are always written.
        /// </summary>
        private void WriteDate(XWriter writer, ContentControlProperties properties)
        {
            if (properties.Date != default(DateTime))
                writer.WriteAttribute("w:fullDate", properties.Date.ToUniversalTime().ToString("yyyy-MM-ddTHH:mm:ssZ"));
            if (!string.IsNullOrEmpty(properties.DateDisplayFormat))
                writer.WriteElement("w:dateFormat", "w:val", properties.DateDisplayFormat);
            if (properties.DateLocale != null)
                writer.WriteElement("w:lid", "w:val", properties.DateLocale.Name);
            writer.WriteElement("w:storeMappedDataAs", "w:val",
                                OpenXmlConvert.FromDateStorageFormat(properties.DateStorageFormat));
            writer.WriteElement("w:calendar", "w:val", OpenXmlConvert.FromCalendarType(properties.DateCalendarType));
        }

        private void WriteRepeatingSection(XWriter writer, ContentControlProperties properties)
        {
            if (!string.IsNullOrEmpty(properties.SectionTitle))
                writer.WriteElement("w15:sectionTitle", "w15:val", properties.SectionTitle);
            // The lock is written only when set, and its value is passed as a boolean.
            if (properties.LockAddDeleteSection)
                writer.WriteElement("w15:doNotAllowInsertDeleteSection", "w15:val", properties.LockAddDeleteSection);
        }



        /// <summary>
        /// Scans the paragraph's leading inlines while they are text boxes with a frame format. For
        /// each one that OpenXmlWriterHelper.CheckTextFrame accepts, its blocks are written first
        /// as separate paragraphs and the box is recorded in textBoxFrames so WriteInlines will not
        /// write it again. The text box's blocks are cast to Paragraph.
        /// </summary>
        private void WriteParagraphOrTextFrame(XWriter writer, Paragraph paragraph,
                                               Action<XWriter> sectPrWriter)
        {
            TextBox textBox = null;
            foreach (Inline inline in paragraph.Inlines)
            {
                if (inline.ElementType != ElementType.TextBox)
                    break;
                if ((textBox = (TextBox)inline).TextFrameFormat == null)
                    break;
                if (OpenXmlWriterHelper.CheckTextFrame(textBox))
                {
                    textBoxFrames.Add(textBox);
                    foreach (Block block in textBox.Blocks)
                    {
                        WriteParagraph(writer, (Paragraph)block, null);
                    }
                }
            }

            // textBox holds the last text box inspected. If the scan found none, or stopped on one
            // without a frame format, the host paragraph is written as usual.
            if (textBox == null || textBox.TextFrameFormat == null)
                WriteParagraph(writer, paragraph, sectPrWriter);
            else
            {
                // A host paragraph whose only inline is a frame is dropped, because the frame's
                // paragraphs replace it. It is kept whenever it has other inlines or must carry
                // section properties.
                if (paragraph.Inlines.Count != 1 || sectPrWriter != null)
                    WriteParagraph(writer, paragraph, sectPrWriter);
            }
            // Paragraphs inside an unframed text box are written while the enclosing paragraph's
            // inlines are still being written. Clearing the list there would let later framed
            // boxes of the enclosing paragraph be written a second time as drawings.
            if (paragraph.Parent != null && paragraph.Parent.ElementType == ElementType.TextBox)
            {
                if (((TextBox)paragraph.Parent).TextFrameFormat != null)
                    textBoxFrames.Clear();
            }
            else
                textBoxFrames.Clear();
        }
        /// <summary>
        /// Writes one w:p. The paragraph mark's format comes first, including list, section,
        /// conditional table style, frame and revision data, and the inlines follow. A trailing
        /// bookmark end marked IsAfterParagraph is written after the closing tag. Each paragraph
        /// reports one completed task to the progress tracker.
        /// </summary>
        protected void WriteParagraph(XWriter writer, Paragraph paragraph, Action<XWriter> sectPrWriter)
        {
            writer.WriteStartElement("w:p");
            // The id is written as eight uppercase hex digits, so an Id of 255 becomes "000000FF".
            if (writeContext.WriteParagraphIds)
                writer.WriteAttribute("w14:paraId", paragraph.Id.ToString("X8"));

            ParagraphFormatData paragraphFormatData = OpenXmlUtilities.GetFormatData<ParagraphFormatData>(paragraph);
            CharacterFormatData characterFormatData =
                OpenXmlUtilities.GetFormatData<CharacterFormatData>(paragraph);

            //Paragraph mark
            ParagraphFormat paragraphFormat = paragraph.ParagraphFormat;
            OpenXmlWriterHelper.WriteParagraphFormat(writer, paragraphFormatData,
                                                     paragraphFormat.LineSpacingRule, paragraph.@listFormatData,
                                                     sectPrWriter, writeContext, characterFormatData,
                                                     paragraph.Document.FormatCache.EmptyCharacterFormatData,
                                                     isParentRowHidden,
                                                     OpenXmlWriterHelper.GenerateCnfStyle(
                                                         paragraph.Parent as TableCell),
                                                     ((paragraph.Parent as TextBox)?.TextFrameFormat),
                                                     paragraph.ParagraphFormatRevision);

            WriteInlines(writer, paragraph.Inlines, false);
            writer.WriteEndElement();

            // WriteInlines skips this bookmark end inside the paragraph, so the bookmark closes
            // after the paragraph mark.
            if (paragraph.Inlines.Count > 0)
            {
                Inline lastInline = paragraph.Inlines[paragraph.Inlines.Count - 1];
                if (paragraph.Inlines.Count > 0 && lastInline.ElementType == ElementType.BookmarkEnd)
                {
                    BookmarkEnd bookmarkEnd = (BookmarkEnd)lastInline;
                    if (bookmarkEnd.IsAfterParagraph)
                        WriteBookmarkEnd(writer, bookmarkEnd);
                }
            }
            writeContext.ProgressTracker.TaskCompleted();
        }

        /// <summary>
        /// Overridable hook with an empty body in this class.
        /// </summary>
        protected virtual void WriteSectionProperties(XWriter writer)
        {
        }



        /// <summary>
        /// One context is pushed per WriteInlines call. Nested inline lists, such as field
        /// instructions and results, hyperlink text and inline content controls, each track their
        /// own revision wrapper, so an inner list never closes an outer wrapper.
        /// </summary>
        private Stack<InlineWriteContext> inlineWriteContexts = new Stack<InlineWriteContext>();

        private void WriteInlines(XWriter writer, InlineCollection inlines, bool instrText)
        {
            inlineWriteContexts.Push(new InlineWriteContext());

            // First paragraph after a table of entries starts: begin, instruction text and
            // separate runs precede its own inlines. The state is cleared so this happens once.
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
            // First paragraph after a table of entries' entries closes the field before its own
            // content.
            if (writeToeEnd)
            {
                WriteFieldCharRun(writer, "end", false, false, null, null, null);
                writeToeEnd = false;
            }

            foreach (Inline inline in inlines)
            {
                CustomMarkupElement custom = inline.CustomMarkup;
                if (custom != null && (custom.Ranges & CustomMarkupRanges.Start) != 0 && inline.IsCustomMarkupValid)
                    WriteStartCustomMarkup(writer, custom.Markup);

                // Consecutive inlines whose revisions match in type, date and author share one
                // wrapper element. A change or end closes it, and an inline without a revision
                // also closes it.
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
                        TextBox textBox = (TextBox)inline;
                        if (textBox.TextFrameFormat == null || !textBoxFrames.Contains(textBox))
                            WriteDrawingElement(writer, textBox);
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
                        BookmarkEnd bookmarkEnd = (BookmarkEnd)inline;
                        // Only a bookmark end that is the last inline of a paragraph and marked
                        // IsAfterParagraph is deferred to WriteParagraph. Every other bookmark end
                        // is written here.
                        if (inline.Parent.ElementType != ElementType.Paragraph || inline != inlines[inlines.Count - 1] || !bookmarkEnd.IsAfterParagraph)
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

                custom = inline.CustomMarkup;
                if (custom != null && (custom.Ranges & CustomMarkupRanges.End) != 0 && inline.IsCustomMarkupValid)
                    WriteEndCustomMarkup(writer, custom.Markup.MarkupType);
            }

            // Closes a revision wrapper still open after the last inline, so elements stay
            // balanced within this list.
            WriteRevisionStartOrEnd(writer, null);

            inlineWriteContexts.Pop();
        }

        /// <summary>
        /// Writes a positional tab as its own run, with the run's character format and the
        /// alignment, leader and positioning base converted to their attribute values.
        /// </summary>
        private void WriteAlignmentTab(XWriter writer, AlignmentTab alignmentTab)
        {
            writer.WriteStartElement("w:r");
            OpenXmlWriterHelper.WriteCharacterFormat(writer, OpenXmlUtilities.GetFormatData<CharacterFormatData>(alignmentTab), alignmentTab.Document.FormatCache.EmptyCharacterFormatData, StyleToStyleId, isParentRowHidden);
            writer.WriteStartElement("w:ptab");
            writer.WriteAttribute("w:alignment", OpenXmlConvert.FromTabStopAlignment(alignmentTab.Alignment));
            writer.WriteAttribute("w:leader", OpenXmlConvert.FromTabStopLeader(alignmentTab.Leader));
            writer.WriteAttribute("w:relativeTo", OpenXmlConvert.FromTabPositioningBase(alignmentTab.RelativeTo));
            writer.WriteEndElement();
            writer.WriteEndElement();
        }

        /// <summary>
        /// Cases: no revision and no open group writes nothing. An open group with no revision
        /// closes it. A revision that differs from the open group closes it and opens a new one. A
        /// revision matching the open group leaves it open. A revision with no open group opens
        /// one.
        /// </summary>
        private void WriteRevisionStartOrEnd(XWriter writer, Revision inlineRevision)
        {
            InlineWriteContext inlineContext = inlineWriteContexts.Peek();
            if (inlineRevision == null && inlineContext.CurrentRevisionGroup == null)
                return;

            if (inlineContext.CurrentRevisionGroup != null)
            {
                if (inlineRevision == null)
                {
                    WriteEndInlineRevision(writer, inlineContext.CurrentRevisionGroup);
                    inlineContext.CurrentRevisionGroup = null;
                }
                else if (!AreMainRevisionAttributesEqual(inlineRevision, inlineContext.CurrentRevisionGroup) ||
                    !AreMainRevisionAttributesEqual(inlineRevision.PreservedOuterRevisions, inlineContext.CurrentRevisionGroup.PreservedOuterRevisions))
                {
                    WriteEndInlineRevision(writer, inlineContext.CurrentRevisionGroup);

                    WriteStartInlineRevision(writer, inlineRevision);
                    inlineContext.CurrentRevisionGroup = inlineRevision;
                }
            }
            else if (inlineRevision != null)
            {
                WriteStartInlineRevision(writer, inlineRevision);
                inlineContext.CurrentRevisionGroup = inlineRevision;
            }
        }

        /// <summary>
        /// Lists are equal only with the same count and pairwise equal items at each index, so an
        /// empty list equals an empty list.
        /// </summary>
        private static bool AreMainRevisionAttributesEqual(IList<Revision> revisions1, IList<Revision> revisions2)
        {
            if (revisions1.Count != revisions2.Count)
                return false;

            for (int i = 0; i < revisions1.Count; i++)
            {
                if (!AreMainRevisionAttributesEqual(revisions1[i], revisions2[i]))
                    return false;
            }

            return true;
        }

        /// <summary>
        /// Only type, date and author are compared. Any other attribute of a later revision in a
        /// matching run of inlines is not written, because the group keeps the first revision.
        /// </summary>
        private static bool AreMainRevisionAttributesEqual(Revision revision1, Revision revision2)
        {
            return
                revision1.RevisionType == revision2.RevisionType &&
                revision1.Date == revision2.Date &&
                revision1.Author == revision2.Author;
        }

        /// <summary>
        /// Outer revisions are opened last-first, so the list's last item becomes the outermost
        /// element and the main revision element is innermost. All of them stay open until
        /// WriteEndInlineRevision.
        /// </summary>
        private void WriteStartInlineRevision(XWriter writer, Revision revision)
        {
            foreach (Revision outerRevision in revision.PreservedOuterRevisions.Reverse())
            {
                WriteStartInlineRevisionElement(writer, outerRevision);
            }

            WriteStartInlineRevisionElement(writer, revision);
        }

        /// <summary>
        /// The element is left open. Its attributes must be written before any content goes inside
        /// it.
        /// </summary>
        private void WriteStartInlineRevisionElement(XWriter writer, Revision revision)
        {
            writer.WriteStartElement("w:" + OpenXmlConvert.FromRevisionType(revision.RevisionType));
            OpenXmlWriterHelper.WriteRevisionAttributes(writer, revision);
        }

        /// <summary>
        /// Closes the main revision element plus one element per preserved outer revision, matching
        /// what WriteStartInlineRevision opened. Example: two outer revisions means three closes.
        /// </summary>
        private void WriteEndInlineRevision(XWriter writer, Revision revision)
        {
            for (int i = 0; i < (revision.PreservedOuterRevisions.Count + 1); i++)
            {
                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// The element name comes from the start/end and from/to flags. The id is always written,
        /// author only when set, date only when not default (formatted without a zone suffix), and
        /// name only on starts.
        /// </summary>
        private void WriteMoveRange(XWriter writer, MoveRangeSeparator moveRange)
        {
            writer.WriteStartElement("w:" + OpenXmlConvert.FromMoveRangeAttributes(moveRange.IsStart, moveRange.IsFrom));
            writer.WriteAttribute("w:id", moveRange.Id);
            if (moveRange.Author != null)
                writer.WriteAttribute("w:author", moveRange.Author);
            if (moveRange.Date != default(DateTime))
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
        /// Besides the range end, writes a run holding the comment reference mark with the
        /// "CommentReference" run style. This places the mark right after the commented range.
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

        private void WriteInlineLevelStructuredDocumentTag(XWriter writer, InlineContentControl inline)
        {
            WriteStructuredDocumentTag(writer, inline, () =>
            {
                if (inline.Inlines.Count > 0)
                    WriteInlines(writer, inline.Inlines, false);
                else
                    WriteRun(writer, new Run(Document), false);
            });
        }

        /// <summary>
        /// Inlines whose tag is not PreservedInlineContent are dropped. Content that sat inside a
        /// run is rewrapped in a new run with the inline's character format, and its XML is passed
        /// through DrawingIdManager.EnsureUniqueId. Other content is written as stored.
        /// </summary>
        private void WritePreservedInline(XWriter writer, PreservedInline preservedInline)
        {
            PreservedInlineContent tag = preservedInline.Tag as PreservedInlineContent;
            if (tag == null)
                return;

            if (tag.IsUnderRun)
            {
                writer.WriteStartElement("w:r");
                OpenXmlWriterHelper.WriteCharacterFormat(writer, OpenXmlUtilities.GetFormatData<CharacterFormatData>(preservedInline), preservedInline.Document.FormatCache.EmptyCharacterFormatData, StyleToStyleId, isParentRowHidden);
                writer.WriteRaw(DrawingIdManager.EnsureUniqueId(preservedInline));
                writer.WriteEndElement();
            }
            else
                writer.WriteRaw(tag.Content);
        }

        /// <summary>
        /// Runs with null or empty text produce no output. instrText is true inside field
        /// instructions, and the deleted flag comes from IsDeletedRun; both are handed to
        /// WriteRunText.
        /// </summary>
        private void WriteRun(XWriter writer, Run run, bool instrText)
        {
            if (string.IsNullOrEmpty(run.Text))
                return;

            writer.WriteStartElement("w:r");
            OpenXmlWriterHelper.WriteCharacterFormat(writer, OpenXmlUtilities.GetFormatData<CharacterFormatData>(run), run.Document.FormatCache.EmptyCharacterFormatData, StyleToStyleId, isParentRowHidden);
            OpenXmlWriterHelper.WriteRunText(writer, run.Text, instrText, IsDeletedRun(run));
            writer.WriteEndElement();
        }

        /// <summary>
        /// A run counts as deleted when its own revision is a deletion, or when any Field on its
        /// ancestor chain has a deletion revision. For example, an unmarked run inside a deleted
        /// field's result is treated as deleted.
        /// </summary>
        private static bool IsDeletedRun(Run run)
        {
            if (run.Revision?.RevisionType == RevisionType.Delete)
                return true;
            Element element = run.Parent;
            while (element != null)
            {
                var field = element as Field;
                if (field != null)
                {
                    if (field.Revision?.RevisionType == RevisionType.Delete)
                        return true;
                }
                element = element.Parent;
            }
            return false;
        }

        /// <summary>
        /// Every drawing is wrapped in its own run with the element's character format.
        /// DrawingWriter calls back into this object for ids, pictures and charts.
        /// </summary>
        private void WriteDrawingElement(XWriter writer, DrawingElement drawingElement)
        {
            writer.WriteStartElement("w:r");
            OpenXmlWriterHelper.WriteCharacterFormat(writer, OpenXmlUtilities.GetFormatData<CharacterFormatData>(drawingElement), drawingElement.Document.FormatCache.EmptyCharacterFormatData, StyleToStyleId, isParentRowHidden);
            WriteHiddenIfNeeded(writer);
            DrawingWriter.Write(writer, drawingElement, this);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Adds a format with only Hidden set, so content in a hidden row stays hidden even when it
        /// has no character format of its own.
        /// </summary>
        private void WriteHiddenIfNeeded(XWriter writer)
        {
            if (isParentRowHidden)
                OpenXmlWriterHelper.WriteCharacterFormat(writer, new CharacterFormatData { Hidden = true }, null, StyleToStyleId, isParentRowHidden);
        }

        private void WriteSpecialCharacter(XWriter writer, SpecialCharacter specialCharacter)
        {
            writer.WriteStartElement("w:r");
            OpenXmlWriterHelper.WriteCharacterFormat(writer, OpenXmlUtilities.GetFormatData<CharacterFormatData>(specialCharacter), specialCharacter.Document.FormatCache.EmptyCharacterFormatData, StyleToStyleId, isParentRowHidden);
            OpenXmlWriterHelper.WriteInlineCharacter(writer, specialCharacter);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Only the first start for a name is written. Ids come from the dictionary's count, which
        /// is shared across the write context, so the third distinct bookmark gets id 2. The second
        /// tuple item records whether the end has been written.
        /// </summary>
        private void WriteBookmarkStart(XWriter writer, BookmarkStart bookmarkStart)
        {
            Tuple<int, bool> info;
            if (BookmarkNameToId.TryGetValue(bookmarkStart.Name, out info))
                return;
            info = Tuple.Create(BookmarkNameToId.Count, false);
            BookmarkNameToId.Add(bookmarkStart.Name, info);
            writer.WriteStartElement("w:bookmarkStart");
            writer.WriteAttribute("w:id", info.Item1);
            writer.WriteAttribute("w:name", bookmarkStart.Name);
            writer.WriteEndElement();
        }

        /// <summary>
        /// An end is written only if its start was already written and no end for that name has
        /// been written yet. Ends for unknown names and repeated ends produce nothing.
        /// </summary>
        private void WriteBookmarkEnd(XWriter writer, BookmarkEnd bookmarkEnd)
        {
            Tuple<int, bool> info;
            if (BookmarkNameToId.TryGetValue(bookmarkEnd.Name, out info))
            {
                if (!info.Item2)
                {
                    BookmarkNameToId[bookmarkEnd.Name] = Tuple.Create(info.Item1, true);
                    writer.WriteElement("w:bookmarkEnd", "w:id", info.Item1);
                }
            }
        }



        /// <summary>
        /// File links are written as fields via ConvertHyperlinkToField. Bookmark links use the
        /// address as a w:anchor attribute, and all other addresses go through an external
        /// relationship id.
        /// </summary>
        private void WriteHyperlink(XWriter writer, Hyperlink hyperlink)
        {
            if (hyperlink.IsFileLink)
                WriteField(writer, OpenXmlWriterHelper.ConvertHyperlinkToField(hyperlink));
            else
            {
                writer.WriteStartElement("w:hyperlink");
                if (hyperlink.IsBookmarkLink)
                    writer.WriteAttribute("w:anchor", hyperlink.Address);
                else
                    writer.WriteAttribute("r:id", GetHyperlinkRid(hyperlink.Address));

                if (!string.IsNullOrEmpty(hyperlink.ScreenTip))
                    writer.WriteAttribute("w:tooltip", hyperlink.ScreenTip);
                if (!string.IsNullOrEmpty(hyperlink.TargetFrame))
                    writer.WriteAttribute("w:tgtFrame", hyperlink.TargetFrame);

                WriteInlines(writer, hyperlink.DisplayInlines, false);
                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// Addresses are trimmed before lookup, so " x" and "x" share one id. New ids are numbered
        /// from the dictionary count, giving gemHypRid1, gemHypRid2 and so on. The id is stored as
        /// the key of the relationship, so WriteModelRels keeps it unchanged.
        /// </summary>
        private string GetHyperlinkRid(string address)
        {
            address = address.Trim();

            string id;
            if (pathToRid.TryGetValue(address, out id))
                return id;

            id = "gemHypRid" + (pathToRid.Count + 1);
            pathToRid.Add(address, id);

            const string relType = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/hyperlink";
            Relationships.Add(new KeyValuePair<string, Relationship>(id, new Relationship(address, relType, true)));
            return id;
        }

        /// <summary>
        /// Nothing is written for a FieldNone with no instruction. A field continuing from the
        /// previous paragraph skips begin, instruction and separate, because that paragraph wrote
        /// them. A field continuing into the next paragraph gets a separate but no end.
        /// DisplayBarcode results are never written.
        /// </summary>
        private void WriteField(XWriter writer, Field field)
        {
            if (field.FieldType != FieldType.FieldNone || field.InstructionInlines.Count > 0)
            {
                if (!IsFieldBrokenFromThePreviousParagraph(field))
                {
                    WriteFieldCharRun(writer, "begin", field.IsDirty, field.IsLocked, field.FormData,
                                      field.PreservedCustomData, field);
                    WriteFieldType(writer, field);
                    WriteInlines(writer, field.InstructionInlines, true);
                    // A separate run is written before an empty result when the field continues,
                    // so the next paragraph's part can start inside the result.
                    if (field.ResultInlines.Count > 0 || IsFieldBrokenIntoNextParagraph(field))
                        WriteFieldCharRun(writer, "separate", false, false, null, null, field);
                }

                if (field.ResultInlines.Count > 0 && field.FieldType != FieldType.DisplayBarcode)
                    WriteInlines(writer, field.ResultInlines, false);

                if (!IsFieldBrokenIntoNextParagraph(field))
                    WriteFieldCharRun(writer, "end", false, false, null, null, field);
            }
        }

        /// <summary>
        /// True when the paragraph just before this field's paragraph, in the same collection, ends
        /// with a Field flagged IsContinuedIntoNextParagraph. A first paragraph, a non-paragraph
        /// predecessor or a field outside a paragraph gives false.
        /// </summary>
        private bool IsFieldBrokenFromThePreviousParagraph(Field field)
        {
            var paragraph = field?.Parent as Paragraph;
            if (paragraph == null)
                return false;
            var collection = paragraph.ParentCollection;
            if (collection == null)
                return false;
            int index = collection.IndexOf(paragraph);
            var previousParagraph = index == 0 ? null : collection[index - 1] as Paragraph;
            if (previousParagraph == null)
                return false;
            var lastField = previousParagraph.Inlines.Count == 0 ? null : previousParagraph.Inlines[previousParagraph.Inlines.Count - 1] as Field;
            if (lastField == null)
                return false;
            return lastField.IsContinuedIntoNextParagraph;
        }

        /// <summary>
        /// True only when the field is flagged as continuing, its paragraph has a next sibling
        /// paragraph, and that paragraph's first inline is a Field. A last paragraph or a non-field
        /// first inline gives false, so the end run is still written.
        /// </summary>
        private static bool IsFieldBrokenIntoNextParagraph(Field field)
        {
            var paragraph = field?.Parent as Paragraph;
            if (paragraph == null)
                return false;
            if (!field.IsContinuedIntoNextParagraph)
                return false;
            var collection = paragraph.ParentCollection;
            if (collection == null)
                return false;
            int index = collection.IndexOf(paragraph);
            var nextParagraph = (index == collection.Count - 1) ? null : collection[index + 1] as Paragraph;
            if (nextParagraph == null)
                return false;
            if (nextParagraph.Inlines.Count == 0 || nextParagraph.Inlines[0].ElementType != ElementType.Field)
                return false;

            return true;
        }

        /// <summary>
        /// Writes a run holding one fldChar. A formatProvider contributes its character format.
        /// Without one, as for table-of-entries field characters, only the hidden-row format may be
        /// added. Dirty and lock attributes appear only when true, and form field data and
        /// preserved raw XML go inside the fldChar.
        /// </summary>
        private void WriteFieldCharRun(XWriter writer, string fieldCharType, bool isDirty, bool isLocked,
                                       FormFieldData formData, string preservedCustomData, IFormatProvider<CharacterFormatData> formatProvider)
        {
            writer.WriteStartElement("w:r");
            if (formatProvider != null)
                OpenXmlWriterHelper.WriteCharacterFormat(writer, OpenXmlUtilities.GetFormatData<CharacterFormatData>(formatProvider), Document.FormatCache.EmptyCharacterFormatData, StyleToStyleId, isParentRowHidden);
            else
                WriteHiddenIfNeeded(writer);
            writer.WriteStartElement("w:fldChar");
            writer.WriteAttribute("w:fldCharType", fieldCharType);
            if (isDirty)
                writer.WriteAttribute("w:dirty", isDirty);
            if (isLocked)
                writer.WriteAttribute("w:fldLock", isLocked);
            if (formData != null)
                WriteFormFieldData(writer, formData);
            if (!string.IsNullOrEmpty(preservedCustomData))
                writer.WriteRaw(preservedCustomData);
            writer.WriteEndElement();
            writer.WriteEndElement();
        }

        /// <summary>
        /// The field type keyword is followed by a space as instruction text, so the instruction
        /// inlines written next continue after it. FieldNone writes nothing here.
        /// </summary>
        private void WriteFieldType(XWriter writer, Field field)
        {
            if (field.FieldType != FieldType.FieldNone)
            {
                writer.WriteStartElement("w:r");
                OpenXmlWriterHelper.WriteCharacterFormat(writer, OpenXmlUtilities.GetFormatData<CharacterFormatData>(field), Document.FormatCache.EmptyCharacterFormatData, StyleToStyleId, isParentRowHidden);
                OpenXmlWriterHelper.WriteRunText(writer, OpenXmlConvert.FromFieldType(field.FieldType) + " ", true, false);
                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// The name is always written, with an empty value when null, and the enabled and
        /// calcOnExit flags are always written. Help and status texts appear only when non-empty,
        /// and the type-specific block is chosen from the form data's FieldType.
        /// </summary>
        private static void WriteFormFieldData(XWriter writer, FormFieldData formData)
        {
            writer.WriteStartElement("w:ffData");
            writer.WriteElement("w:name", "w:val", formData.Name ?? string.Empty);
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

        private static void WriteFormFieldDataHelpStatusText(XWriter writer, bool isHelp, string text,
                                                             bool isTextAutoEntry)
        {
            writer.WriteStartElement("w:" + (isHelp ? "helpText" : "statusText"));
            writer.WriteAttribute("w:type", isTextAutoEntry ? "autoText" : "text");
            writer.WriteAttribute("w:val", text);
            writer.WriteEndElement();
        }

        private static void WriteFormTextData(XWriter writer, FormTextData formData)
        {
            writer.WriteStartElement("w:textInput");
            if (formData.TextType != FormTextType.RegularText)
                writer.WriteElement("w:type", "w:val", OpenXmlConvert.FromFormTextType(formData.TextType));
            if (!string.IsNullOrEmpty(formData.DefaultValue))
                writer.WriteElement("w:default", "w:val", formData.DefaultValue);
            // int.MaxValue means no maximum, so the element is omitted.
            if (formData.MaximumLength != int.MaxValue)
                writer.WriteElement("w:maxLength", "w:val", formData.MaximumLength);
            if (!string.IsNullOrEmpty(formData.ValueFormat))
                writer.WriteElement("w:format", "w:val", formData.ValueFormat);
            writer.WriteEndElement();
        }

        private static void WriteFormCheckBoxData(XWriter writer, FormCheckBoxData formData)
        {
            writer.WriteStartElement("w:checkBox");
            // A set size is doubled and rounded, so 10.5 becomes 21. With no size, sizeAuto is
            // written instead.
            if (formData.Size != null)
                writer.WriteElement("w:size", "w:val", (int)Math.Round(formData.Size.Value * 2));
            else
                writer.WriteElement("w:sizeAuto");
            if (formData.DefaultValue)
                writer.WriteElement("w:default");
            if (formData.Value != null)
                writer.WriteElement("w:checked", "w:val", formData.Value.Value);
            writer.WriteEndElement();
        }

        private static void WriteFormDropDownData(XWriter writer, FormDropDownData formData)
        {
            writer.WriteStartElement("w:ddList");
            if (formData.SelectedItemIndex != null)
                writer.WriteElement("w:result", "w:val", formData.SelectedItemIndex.Value);
            // Index 0 is omitted. A selected index is written only when it has a value.
            if (formData.DefaultItemIndex != 0)
                writer.WriteElement("w:default", "w:val", formData.DefaultItemIndex);
            foreach (var item in formData.Items)
                writer.WriteElement("w:listEntry", "w:val", item);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Returns one more than the largest id, or 0 for no ids. With keys -1 and 0, the result is
        /// 1.
        /// </summary>
        private static int GetNoteId(IEnumerable<int> ids)
        {
            int maxId = -1;
            foreach (int id in ids)
            {
                if (id > maxId)
                    maxId = id;
            }
            return ++maxId;
        }

        /// <summary>
        /// Builds a paragraph holding only the separator character, with no space after and single
        /// line spacing.
        /// </summary>
        private Paragraph CreateNoteSeparatorParagraph(SpecialCharacterType separatorType)
        {
            return new Paragraph(Document, new SpecialCharacter(Document, separatorType))
            {
                ParagraphFormat = { SpaceAfter = 0, LineSpacing = 1, LineSpacingRule = LineSpacingRule.Multiple }
            };
        }

        /// <summary>
        /// Notes kept hidden in settings are copied into a new dictionary, so added notes never
        /// change the settings. Otherwise the dictionary is seeded with the separator at -1 and the
        /// continuation separator at 0, so the first real note gets id 1.
        /// </summary>
        private Dictionary<int, Note> CreateNoteDictionary(NoteType noteType)
        {
            Dictionary<int, Tuple<Note, bool>> hiddenNotes = noteType == NoteType.Footnote
                                                                 ? Document.Settings.Footnote.HiddenNotes
                                                                 : Document.Settings.Endnote.HiddenNotes;
            if (hiddenNotes != null)
                return hiddenNotes.ToDictionary(e => e.Key, e => e.Value.Item1);
            Dictionary<int, Note> result = new Dictionary<int, Note>();
            result.Add(-1, new Note(Document, noteType, CreateNoteSeparatorParagraph(SpecialCharacterType.Separator)));
            result.Add(0, new Note(Document, noteType, CreateNoteSeparatorParagraph(SpecialCharacterType.ContinuationSeparator)));
            return result;
        }

        /// <summary>
        /// The note dictionary for each type is created on first use and kept on the write context,
        /// so ids keep rising across all parts written with it. Note types other than footnote and
        /// endnote are skipped without output.
        /// </summary>
        private void WriteNote(XWriter writer, Note note)
        {
            string type;
            Dictionary<int, Note> notes;
            switch (note.NoteType)
            {
                case NoteType.Footnote:
                    type = "footnote";
                    if (writeContext.Footnotes == null)
                        writeContext.Footnotes = CreateNoteDictionary(note.NoteType);
                    notes = writeContext.Footnotes;
                    break;
                case NoteType.Endnote:
                    type = "endnote";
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
            writer.WriteStartElement("w:" + type + "Reference");
            // A custom mark sets customMarkFollows, and the mark text is then written in the same
            // run right after the reference.
            if (!string.IsNullOrEmpty(note.CustomMark))
                writer.WriteAttribute("w:customMarkFollows", 1);
            writer.WriteAttribute("w:id", id);
            writer.WriteEndElement();
            if (!string.IsNullOrEmpty(note.CustomMark))
                OpenXmlWriterHelper.WriteRunText(writer, note.CustomMark, false, false);
            writer.WriteEndElement();
        }



        /// <summary>
        /// Writes table format and grid, then the rows. A table with no rows gets DefaultTableRow
        /// so the tbl is not empty. Afterwards, EmptyTableRow is written while the merge context
        /// still reports pending merges. Preserved range permission XML comes last, before the
        /// closing tag.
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
                WriteTableRow(writer, DefaultTableRow, mergeContext);
            while (mergeContext.HasMerges)
                WriteTableRow(writer, EmptyTableRow, mergeContext);

            TablePreservationData preservationData = table.Tag as TablePreservationData;
            if (preservationData != null)
            {
                foreach (string rangePermission in preservationData.RangePermissions)
                    writer.WriteRaw(rangePermission);
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// Rows are skipped once the limit stopped output. isParentRowHidden is set from the row's
        /// Hidden format only while its cells are written and reset afterwards, so it never leaks
        /// to the next row or content. Cells go through the merge context, which supplies each
        /// cell's merge state.
        /// </summary>
        private void WriteTableRow(XWriter writer, TableRow row, TableWriteMergeContext mergeContext)
        {
            if (paragraphCounter == -1)
                return;

            CustomMarkupElement custom = row.CustomMarkup;
            if (custom != null && (custom.Ranges & CustomMarkupRanges.Start) != 0 && row.IsCustomMarkupValid)
                WriteStartCustomMarkup(writer, custom.Markup);

            writer.WriteStartElement("w:tr");

            TableOverrideFormatData tableOverrideFormatData = OpenXmlUtilities.GetFormatData<TableOverrideFormatData>(row);
            if (!tableOverrideFormatData.IsEmpty)
                OpenXmlWriterHelper.WriteTableOverrideFormat(writer, row.TableOverrideFormat,
                                                             tableOverrideFormatData);
            var tableRowFormatData = OpenXmlUtilities.GetFormatData<TableRowFormatData>(row);
            isParentRowHidden = tableRowFormatData.Hidden.HasValue && tableRowFormatData.Hidden.Value;
            OpenXmlWriterHelper.WriteTableRowFormat(writer, tableRowFormatData, Document.FormatCache.EmptyTableRowFormatData,
                                                    OpenXmlWriterHelper.GenerateCnfStyle(row), false);

            mergeContext.WriteTableCells(row,
                                         (cell, mergeState) => WriteTableCell(writer, cell, mergeState, true));

            isParentRowHidden = false;

            TableRowPreservationData preservationData = row.Tag as TableRowPreservationData;
            if (preservationData != null)
            {
                foreach (string rangePermission in preservationData.RangePermissions)
                    writer.WriteRaw(rangePermission);
            }

            writer.WriteEndElement();

            custom = row.CustomMarkup;
            if (custom != null && (custom.Ranges & CustomMarkupRanges.End) != 0 && row.IsCustomMarkupValid)
                WriteEndCustomMarkup(writer, custom.Markup.MarkupType);
        }

        /// <summary>
        /// A cell whose only block is a block content control is written as a cell-level sdt around
        /// the cell. Otherwise a w:tc is written with its format and merge state.
        /// </summary>
        private void WriteTableCell(XWriter writer, TableCell cell, MergeState mergeState, bool canBeInterpretedAsCellLevelSdt)
        {
            if (paragraphCounter == -1 || cell == null)
                return;

            CustomMarkupElement custom = cell.CustomMarkup;
            if (custom != null && (custom.Ranges & CustomMarkupRanges.Start) != 0 && cell.IsCustomMarkupValid)
                WriteStartCustomMarkup(writer, custom.Markup);

            if (canBeInterpretedAsCellLevelSdt && cell.Blocks.Count == 1 && cell.Blocks[0] is BlockContentControl)
                WriteCellLevelStructuredDocumentTag(writer, cell, mergeState, (BlockContentControl)cell.Blocks[0]);
            else
            {
                writer.WriteStartElement("w:tc");

                OpenXmlWriterHelper.WriteTableCellFormat(writer, cell, null, OpenXmlUtilities.GetFormatData<TableCellFormatData>(cell), mergeState, Document.FormatCache.EmptyTableCellFormatData,
                                                         OpenXmlWriterHelper.GenerateCnfStyle(cell), false);

                // A vertically continued cell does not write its blocks. It writes a single
                // paragraph based on the cell's first paragraph, using Clone(false) when that
                // paragraph has inlines, or EmptyParagraph when the cell has none.
                if (mergeState.VMerge != Merge.Continue)
                    WriteBlocks(writer, cell.Blocks, null);
                if (mergeState.VMerge == Merge.Continue)
                {
                    Paragraph paragraph = null;
                    foreach (Element element in cell.GetChildElements(true, ElementType.Paragraph))
                    {
                        paragraph = (Paragraph)element;
                        break;
                    }
                    if (paragraph == null)
                        paragraph = EmptyParagraph;
                    else if (paragraph.Inlines.Count > 0)
                        paragraph = paragraph.Clone(false);
                    WriteParagraphOrTextFrame(writer, paragraph, null);
                }
                else
                {
                    // A cell must end with a paragraph. An empty paragraph is added when the cell
                    // has no blocks, or when its last block is neither a paragraph nor a block
                    // content control ending in one. For example, a cell ending with a table gets
                    // one.
                    if (cell.Blocks.Count == 0 || cell.Blocks[cell.Blocks.Count - 1].ElementType != ElementType.Paragraph
                        &&
                        !(cell.Blocks[cell.Blocks.Count - 1] is BlockContentControl &&
                          ((BlockContentControl)cell.Blocks[cell.Blocks.Count - 1]).Blocks[
                            ((BlockContentControl)cell.Blocks[cell.Blocks.Count - 1]).Blocks.Count - 1] is Paragraph))
                    {
                        WriteParagraph(writer, EmptyParagraph, null);
                    }
                }
                writer.WriteEndElement();
            }

            custom = cell.CustomMarkup;
            if (custom != null && (custom.Ranges & CustomMarkupRanges.End) != 0 && cell.IsCustomMarkupValid)
                WriteEndCustomMarkup(writer, custom.Markup.MarkupType);
        }

        /// <summary>
        /// Builds a clone of the cell made with Clone(false) that holds deep clones of the
        /// control's blocks, and writes it as a plain cell inside the control's sdt. Passing false
        /// stops a single nested control in the clone from being treated as a cell-level sdt again.
        /// </summary>
        private void WriteCellLevelStructuredDocumentTag(XWriter writer, TableCell cell, MergeState mergeState,
                                                         BlockContentControl blockContentControl)
        {
            TableCell cellClone = cell.Clone(false);
            foreach (Block block in blockContentControl.Blocks)
            {
                cellClone.Blocks.Add(block.Clone(true));
            }

            WriteStructuredDocumentTag(writer, blockContentControl,
                                       () => WriteTableCell(writer, cellClone, mergeState, false));
        }



        /// <summary>
        /// Opens the markup elements and leaves them open for WriteEndCustomMarkup. A structured
        /// document tag opens two elements, sdt and sdtContent.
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
        /// Writes the uri and element attributes before any raw property XML, because attributes
        /// must precede child content. The element stays open.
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
        /// Stored property and end-character-property XML is written raw before sdtContent opens.
        /// Both sdt and sdtContent are left open.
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
        /// Attributes come before the raw properties, and the smartTag element stays open for its
        /// content.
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
        /// Closes sdtContent and sdt for a structured document tag. For every other type, closes
        /// the one element.
        /// </summary>
        private static void WriteEndCustomMarkup(XWriter writer, CustomMarkupType markupType)
        {
            if (markupType == CustomMarkupType.StructuredDocumentTag)
                writer.WriteEndElement();
            writer.WriteEndElement();
        }
        
        



        public int GetNextAvailableDrawingId()
        {
            return DrawingIdManager.GetNextAvailableId();
        }

        /// <summary>
        /// Pictures share pathToRid and rels with hyperlinks. Preserved relationships are looked up
        /// through the picture's outermost block ancestor.
        /// </summary>
        public string SavePictureStream(Picture picture)
        {
            return writeContext.SavePictureStream(picture, pathToRid, rels, GetPreservedRels((Element)picture));
        }

        /// <summary>
        /// Text box content goes through WriteBlocks, so it obeys the paragraph limit and
        /// text-frame handling. An empty collection still gets one empty w:p, so txbxContent is
        /// never empty.
        /// </summary>
        public void WriteTextBoxContentBlocks(XWriter writer, BlockCollection textBoxBlocks)
        {
            writer.WriteStartElement("w:txbxContent");
            if (textBoxBlocks.Count > 0)
            {
                WriteBlocks(writer, textBoxBlocks, null);
            }
            else
                writer.WriteElement("w:p");
            writer.WriteEndElement();
        }

        /// <summary>
        /// Revision currently open as a wrapper in one inline list. It is null when no wrapper is
        /// open.
        /// </summary>
        private class InlineWriteContext
        {
            public Revision CurrentRevisionGroup { get; set; }
        }
    }
}
