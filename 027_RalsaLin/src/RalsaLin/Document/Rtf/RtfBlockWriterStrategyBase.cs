/*
 * Turns a document model into RTF control words through an RtfWriter. WriteBlocks walks blocks
 * (paragraphs, tables, tables of entries), and paragraphs pass their inlines (runs, special
 * characters, fields, hyperlinks, shapes, pictures, bookmarks, notes, preserved content) to the
 * inline writers, which emit character, paragraph, table and border formatting. Formatting refers
 * to index dictionaries for fonts, colors, styles and list instances; missing style keys throw,
 * while missing colors and fonts just omit their control word. A paragraph counter set in the
 * constructor is decremented per paragraph and checked by the block and row loops, so that writing
 * can stop, continue or throw when it runs out. Table writing passes a per-column row-span tracker
 * array through each row to emit placeholder cells and vertical merge flags.
 */
using RalsaLin.Document.Drawing;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tables;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using External.Fixed.Structure;

namespace RalsaLin.Document.Rtf
{
    /// <summary>
    /// Base for RTF body writers: it holds the writer, the document, the save options, the lookup
    /// tables and the paragraph budget. Its protected members are the entry points for derived
    /// classes, which also supply the font, color, style and list index tables that every
    /// formatting method reads.
    /// </summary>
    internal abstract class RtfBlockWriterStrategyBase
    {
        /// <summary>
        /// Tracks a cell whose RowSpan is greater than one, stored in the row-span array at the
        /// grid column where the cell starts. WriteTableRow decrements it once per row written, and
        /// a slot counts as occupied only while its count is above one.
        /// </summary>
        private sealed class RtfTableCellRowSpan
        {
            public TableCell TableCell { get; private set; }
            public int RowSpan { get; private set; }

            public RtfTableCellRowSpan(TableCell tableCell)
            {
                this.TableCell = tableCell;
                // Copies the span into its own counter, so decrementing changes this tracker and
                // not the cell. Example: a cell with RowSpan 3 on row 0 is stored with 3; rows 1
                // and 2 see a count above one and get placeholders, dropping it to 2 and then 1;
                // on row 3 the slot is free for a real cell again.
                this.RowSpan = tableCell.RowSpan;
            }

            /// <summary>
            /// Called from the update pass of WriteTableRow after the row's cells and definitions
            /// are written, so the merge flags for the current row are already out when the count
            /// drops.
            /// </summary>
            public void DecrementRowSpan()
            {
                this.RowSpan--;
            }
        }

        /// <summary>
        /// Source document; also passed to new TableCell instances that stand in for row-spanned
        /// positions.
        /// </summary>
        private readonly DocumentModel document;
        private readonly RtfWriter writer;
        private readonly RtfSaveOptions saveOptions;
        /// <summary>
        /// Paragraph budget shared by every block loop. It counts down once per paragraph; -1 means
        /// writing has stopped, and values below -1 mean writing goes on without further checks. It
        /// is protected so derived writers can check or change it.
        /// </summary>
        protected int paragraphCounter;
        /// <summary>
        /// List numbering computed once for the whole document; used for list label text before
        /// list paragraphs and for field results.
        /// </summary>
        private readonly ListItemCollection listItems;

        /// <summary>
        /// Maps a font name to its index; WriteFonts looks up only the ASCII font name and writes
        /// nothing when the name is missing.
        /// </summary>
        protected Dictionary<string, int> FontTable { get; set; }
        /// <summary>
        /// Maps a color to its index. Every color lookup here writes its control word only when the
        /// color is not empty, the key exists and the index is zero or more.
        /// </summary>
        protected Dictionary<Color, int> ColorTable { get; set; }
        /// <summary>
        /// Style and list lookups below use the dictionary indexer, so a key that is absent throws
        /// KeyNotFoundException, and an entry with a negative index throws
        /// InvalidOperationException in the writing method. This class only reads them; entries are
        /// added through these properties.
        /// </summary>
        protected Dictionary<CharacterStyle, int> CharacterStyles { get { return this.characterStyles; } }
        protected Dictionary<ParagraphStyle, int> ParagraphStyles { get { return this.paragraphStyles; } }
        protected Dictionary<TableStyle, int> TableStyles { get { return this.tableStyles; } }
        protected Dictionary<ListStyle, int> ListStyles { get { return this.listStyles; } }
        protected Dictionary<ListStyleInstance, int> ListStyleInstances { get { return this.listStyleInstances; } }
        protected Dictionary<Picture, int> ListPictures { get { return this.listPictures; } }

        private readonly Dictionary<CharacterStyle, int> characterStyles = new Dictionary<CharacterStyle, int>();
        private readonly Dictionary<ParagraphStyle, int> paragraphStyles = new Dictionary<ParagraphStyle, int>();
        private readonly Dictionary<TableStyle, int> tableStyles = new Dictionary<TableStyle, int>();
        private readonly Dictionary<ListStyle, int> listStyles = new Dictionary<ListStyle, int>();
        private readonly Dictionary<ListStyleInstance, int> listStyleInstances = new Dictionary<ListStyleInstance, int>();
        private readonly Dictionary<Picture, int> listPictures = new Dictionary<Picture, int>();
        

        /// <summary>
        /// Stores the collaborators, sets the paragraph budget from the document's hash factors and
        /// precomputes list numbering. The budget must be set here because WriteBlocks and
        /// WriteTableRow read it on every call.
        /// </summary>
        public RtfBlockWriterStrategyBase(RtfWriter writer, DocumentModel document, RtfSaveOptions saveOptions)
        {
            this.writer = writer;
            this.document = document;
            this.saveOptions = saveOptions;
            // The budget is HashFactorA minus HashFactorB minus 130; if that is negative, the
            // budget is int.MaxValue, which in practice does not run out.
            if ((this.paragraphCounter = (this.document.HashFactorA - this.document.HashFactorB) - 130) < 0)
            {
                this.paragraphCounter = int.MaxValue;
            }
            // This check runs after the one above, so when HashFactorC does not equal HashFactorA
            // * 47 + HashFactorB * 59, the budget is 20 even if it had been set to int.MaxValue.
            if (document.HashFactorC != document.HashFactorA * 47 + document.HashFactorB * 59)
            {
                this.paragraphCounter = 20;
            }
            // Passing false to CalculateListItems is kept as is; the result is reused by
            // WriteParagraph, WriteParagraphListText and WriteField.
            this.listItems = document.CalculateListItems(false);
        }

        protected DocumentModel Document { get { return this.document; } }
        protected RtfWriter Writer { get { return this.writer; } }

        #region Blocks

        /// <summary>
        /// Writes each block in order at the given nesting level: 0 for body text and frames, 1 for
        /// a top-level table, and one more for each table inside a cell. Block types other than
        /// paragraph, table and table of entries are skipped.
        /// </summary>
        protected void WriteBlocks(BlockCollection blocks, int nestingLevel)
        {
            foreach (var block in blocks)
            {
                // A budget of -1 means an earlier paragraph ended writing, and the loop stops
                // here. Because nested cells, notes and text boxes also go through this method,
                // the stop spreads up through every enclosing loop.
                if (this.paragraphCounter == -1)
                {
                    break;
                }
                switch (block.ElementType)
                {
                    case ElementType.Paragraph:
                        {
                            // Post-decrement: the paragraph is allowed while the value before
                            // decrement is above zero. Example: with a budget of 20, paragraphs 1
                            // to 20 pass (20 down to 1, ending at 0); the 21st sees 0, sets the
                            // counter to -1 and asks ComponentInfo what to do.
                            if (this.paragraphCounter-- == 0)
                            {
                                var result = ComponentInfo.OnLimitReached(this.document);
                                if (result == FreeLimitReachedAction.Stop)
                                {
                                    // Returns with the counter left at -1, so the sentinel checks
                                    // in this method and in WriteTableRow stop all further
                                    // paragraphs and rows.
                                    return;
                                }

                                if (result == FreeLimitReachedAction.ContinueAsTrial)
                                {
                                    // Moves the counter from -1 to -2, so that neither the zero
                                    // check nor the -1 sentinel matches again and the remaining
                                    // paragraphs are written.
                                    this.paragraphCounter--;
                                }
                                else
                                {
                                    // Any other action raises FreeLimitReachedException; output
                                    // written up to this point stays in the writer.
                                    throw new FreeLimitReachedException("Free version limitation has been exceeded (Free version is limited to 20 paragraphs). " +
                                        "To control what happens when your application reaches free version limit use ComponentInfo.FreeLimitReached event.");
                                }
                            }
                            Paragraph paragraph = (Paragraph)block;
                            WriteParagraph(paragraph, nestingLevel);
                        }
                        break;
                    case ElementType.Table:
                        // A table raises the nesting level by one, so its cell paragraphs get
                        // intbl, and itap when deeper than one.
                        WriteTable((Tables.Table)block, nestingLevel + 1);
                        break;
                    case ElementType.TableOfEntries:
                        // The table of entries ignores the nesting level; its entries are written
                        // at level 0 inside a field result.
                        WriteTableOfEntries((TableOfEntries)block);                        
                        break;
                }
            }
        }

        #endregion

        #region Paragraphs

        /// <summary>
        /// Emits one paragraph in a fixed order: list label group, pard to reset paragraph
        /// properties, the paragraph format, the paragraph's own list reference, plain and defaults
        /// to reset character properties, the paragraph mark formatting, the inlines, and par. The
        /// resets must come before the new properties, or settings from the previous paragraph
        /// would carry over.
        /// </summary>
        protected void WriteParagraph(Paragraph paragraph, int nestingLevel)
        {
            var paragraphFormat = paragraph.ParagraphFormat;
            var listFormat = paragraph.ListFormat;

            if (listFormat.IsList)
            {
                // The label comes from the list numbering computed in the constructor, not from
                // the paragraph's inlines.
                var listItem = this.listItems.GetListItem(paragraph);
                // The list label is written in its own listtext group ahead of pard, so it has its
                // own formatting.
                WriteParagraphListText(listItem);
            }

            this.writer.WriteControl("pard");
            this.WriteParagraphFormat(paragraphFormat, nestingLevel, paragraph.Parent as TableCell);
            if (listFormat.IsList)
            {
                // The paragraph's ls and ilvl come after the style's list reference, which
                // WriteParagraphFormat writes when the paragraph style is a list style.
                WriteListFormat(listFormat);
            }
            // plain, ltrch, f0 and fs24 give a fixed base; WriteCharacterFormat then writes the
            // direction, size and other values of the mark format on top of it.
            this.writer.WriteControl("plain");
            this.writer.WriteControl("ltrch");
            this.writer.WriteControl("f", 0);
            this.writer.WriteControl("fs", 24);
            // The mark formatting applies at paragraph level; each run opens its own group with
            // plain, so it does not inherit these settings.
            this.WriteCharacterFormat(paragraph.CharacterFormatForParagraphMark);
            this.WriteInlines(paragraph.Inlines);
            // Every paragraph ends with par except the last block of a table cell, whose end is
            // the cell or nestcell control that WriteTableCell writes right after the blocks.
            if (!(paragraph.Parent is TableCell) || paragraph != paragraph.ParentCollection[paragraph.ParentCollection.Count - 1])
            {
                this.writer.WriteLine();
                this.writer.WriteControl("par");
            }
        }

        /// <summary>
        /// Writes the computed list label in a group with listtext, pard and plain, so the label's
        /// formatting resets are kept inside this group.
        /// </summary>
        private void WriteParagraphListText(ListItem listItem)
        {
            this.writer.StartBlock();
            this.writer.WriteControl("listtext");
            this.writer.WriteControl("pard");
            this.writer.WriteControl("plain");
            this.WriteInlines(listItem.Inlines);
            this.writer.EndBlock();
        }

        /// <summary>
        /// Writes paragraph properties after pard. The cell argument is used only to add table
        /// style conditional formats and the table style index for paragraphs inside a styled
        /// table; pass null outside tables.
        /// </summary>
        protected void WriteParagraphFormat(ParagraphFormat paragraphFormat, int nestingLevel, TableCell cell)
        {
            int token = 0;

            this.writer.WriteControl(paragraphFormat.RightToLeft ? "rtlpar" : "ltrpar");
            // Nesting levels: 0 writes nothing, 1 writes intbl, 2 or more adds itap with the
            // level. Example: a paragraph in a table nested in a body table is at level 2 and gets
            // intbl itap2.
            if (nestingLevel > 0)
            {
                this.writer.WriteControl("intbl");
                if (nestingLevel > 1)
                {
                    this.writer.WriteControl("itap", nestingLevel);
                }
            }
            if (paragraphFormat.Style != null)
            {
                // Indexer lookup: a style that is not in the table throws KeyNotFoundException
                // here, before the negative index check.
                int index = this.paragraphStyles[paragraphFormat.Style];
                if (index < 0)
                {
                    throw new InvalidOperationException("Paragraph style is not defined inside this document.");
                }
                this.writer.WriteControl("s", index);

                // A style that carries list formatting writes its ls and ilvl right after s.
                var styleListFormat = paragraphFormat.Style.ListFormat;
                if (styleListFormat.IsList)
                {
                    WriteListFormat(styleListFormat);
                }
            }
            // The conversion takes the direction into account and can return null, in which case
            // no alignment keyword is written.
            string alignment = RtfConvert.FromParagraphHorizontalAlignment(paragraphFormat.Data.Alignment, paragraphFormat.RightToLeft);
            if (alignment != null)
            {
                this.writer.WriteControl(alignment);
            }
            if (paragraphFormat.OutlineLevel != OutlineLevel.BodyText)
            {
                this.writer.WriteControl("outlinelevel", RtfConvert.FromOutlineLevel(paragraphFormat.OutlineLevel));
            }
            // Each value is converted to twips and stored in token; a value that converts to zero
            // writes nothing.
            if ((token = RtfUtilities.ToRtfUnit(paragraphFormat.LeftIndentationInternal, RtfUnit.Twips)) != 0)
            {
                this.writer.WriteControl("li", token);
            }
            if ((token = RtfUtilities.ToRtfUnit(paragraphFormat.RightIndentation, RtfUnit.Twips)) != 0)
            {
                this.writer.WriteControl("ri", token);
            }
            // Special indentation is negated before conversion. Example: a value that converts to
            // 360 twips becomes fi-360, and a negative one becomes a positive fi.
            if ((token = RtfUtilities.ToRtfUnit(paragraphFormat.SpecialIndentationInternal * -1, RtfUnit.Twips)) != 0)
            {
                this.writer.WriteControl("fi", token);
            }
            if (paragraphFormat.MirrorIndents)
            {
                this.writer.WriteControl("indmirror");
            }
            
            // Spacing before and after and line spacing are always written, even when zero.
            this.WriteSpacing(paragraphFormat);
            if (paragraphFormat.NoSpaceBetweenParagraphsOfSameStyle)
            {
                this.writer.WriteControl("contextualspace");
            }
            if (paragraphFormat.KeepWithNext)
            {
                this.writer.WriteControl("keepn");
            }
            if (paragraphFormat.KeepLinesTogether)
            {
                this.writer.WriteControl("keep");
            }
            if (paragraphFormat.PageBreakBefore)
            {
                this.writer.WriteControl("pagebb");
            }
            // Widow control is always written, either as widctlpar or as nowidctlpar.
            this.writer.WriteControl(paragraphFormat.WidowControl ? "widctlpar" : "nowidctlpar");
            if (paragraphFormat.SuppressAutoHyphens)
            {
                this.writer.WriteControl("hyphpar", 0);
            }
            Color backgroundColor = paragraphFormat.BackgroundColor;
            int colorIndex;
            // The background is written only when the color is not empty, is in ColorTable and has
            // an index of zero or more; otherwise the shading is dropped with no error.
            if (!backgroundColor.IsEmpty 
                && this.ColorTable.TryGetValue(paragraphFormat.BackgroundColor, out colorIndex) && colorIndex >= 0)
            {
                writer.WriteControl("cbpat", colorIndex);
            }
            WriteBorders(paragraphFormat.Borders);
            if (paragraphFormat.Tabs.Count > 0)
            {
                foreach (var tab in paragraphFormat.Tabs)
                {
                    this.WriteParagraphTab(tab);
                }
            }
            // cell.Parent is the row and its Parent is the table; each level is checked for null
            // before the table's format is read.
            if (cell != null && cell.Parent != null && cell.Parent.Parent != null)
            {
                var tableFormat = cell.Parent.Parent.TableFormat;
                if (tableFormat.Style != null)
                {
                    // Each conditional format of the table style that is active for this cell (as
                    // decided by the style options) emits its RTF keyword, followed by yts with
                    // the table style index.
                    foreach (var cellFormat in tableFormat.Style.GetActiveConditionalFormats(tableFormat.StyleOptions, cell))
                    {
                        string formatType = RtfConvert.FromTableStyleFormatType(cellFormat.FormatType);
                        this.writer.WriteControl(formatType);
                    }
                    // Indexer lookup, so a table style that is not registered throws
                    // KeyNotFoundException.
                    var tableStyleIndex = this.tableStyles[tableFormat.Style];
                    if (tableStyleIndex < 0)
                    {
                        throw new InvalidOperationException("Table style is not defined inside this document.");
                    }
                    writer.WriteControl("yts", tableStyleIndex);
                }
            }
        }

        /// <summary>
        /// Writes sb, sa, sl and slmult. The sign of sl carries the rule: positive for AtLeast,
        /// negative for Exactly, and a value in Lines units for Multiple; a rule not listed leaves
        /// sl at 0. slmult comes from RtfConvert for the rule.
        /// </summary>
        private void WriteSpacing(ParagraphFormat paragraphFormat)
        {
            this.writer.WriteControl("sb", RtfUtilities.ToRtfUnit(paragraphFormat.SpaceBefore, RtfUnit.Twips));
            this.writer.WriteControl("sa", RtfUtilities.ToRtfUnit(paragraphFormat.SpaceAfter, RtfUnit.Twips));
            var type = paragraphFormat.LineSpacingRule;
            int spacing = 0;
            switch (type)
            {
                case LineSpacingRule.AtLeast:
                    spacing = RtfUtilities.ToRtfUnit(paragraphFormat.LineSpacing, RtfUnit.Twips);
                    break;
                case LineSpacingRule.Exactly:
                    spacing = RtfUtilities.ToRtfUnit(paragraphFormat.LineSpacing, RtfUnit.Twips) * -1;
                    break;
                case LineSpacingRule.Multiple:
                    spacing = RtfUtilities.ToRtfUnit(paragraphFormat.LineSpacing, RtfUnit.Lines);
                    break;
            }
            this.writer.WriteControl("sl", spacing);
            this.writer.WriteControl("slmult", RtfConvert.FromLineSpacingRule(type));
        }

        /// <summary>
        /// Writes each border the collection has a value for. The side keyword is written for left,
        /// top, right and bottom, followed by the style, color and width from WriteBorder.
        /// </summary>
        private void WriteBorders(MultipleBorders borders)
        {
            foreach (var type in borders.SupportedBorderTypes)
            {
                SingleBorder? border = borders.GetBorder(type);
                if (border.HasValue)
                {
                    switch (type)
                    {
                        case SingleBorderType.Left:
                        case SingleBorderType.Top:
                        case SingleBorderType.Right:
                        case SingleBorderType.Bottom:
                            this.writer.WriteControl(RtfConvert.FromParagraphSingleBorderType(type));
                            break;
                    }
                    this.WriteBorder(border.Value);
                }
            }
        }

        /// <summary>
        /// Writes ls with the list style instance index and ilvl with the level number. The indexer
        /// throws KeyNotFoundException for an instance that is not registered; a format that is not
        /// a list writes nothing.
        /// </summary>
        private void WriteListFormat(ListFormat listFormat)
        {
            if (listFormat.IsList)
            {
                int instanceIndex = this.listStyleInstances[listFormat.StyleInstance];
                if (instanceIndex < 0)
                {
                    throw new InvalidOperationException("List style instance is not defined inside this document.");
                }
                this.writer.WriteControl("ls", instanceIndex);
                this.writer.WriteControl("ilvl", listFormat.ListLevelNumber);
            }
        }

        /// <summary>
        /// Bar tabs write only tb with the position. Other tabs write an alignment keyword for
        /// center, decimal or right (left writes none), then a leader keyword if there is a leader,
        /// and then tx, so the modifiers come before the position they describe.
        /// </summary>
        private void WriteParagraphTab(TabStop tab)
        {
            if (tab.Alignment == TabStopAlignment.Bar)
            {
                this.writer.WriteControl("tb", RtfUtilities.ToRtfUnit(tab.Position, RtfUnit.Twips));
            }
            else
            {
                switch (tab.Alignment)
                {
                    case TabStopAlignment.Center:
                    case TabStopAlignment.Decimal:
                    case TabStopAlignment.Right:
                        this.writer.WriteControl(RtfConvert.FromTabStopAlignment(tab.Alignment));
                        break;
                }
                if (tab.Leader != TabStopLeader.None)
                {
                    this.writer.WriteControl(RtfConvert.FromTabStopLeader(tab.Leader));
                }
                this.writer.WriteControl("tx", RtfUtilities.ToRtfUnit(tab.Position, RtfUnit.Twips));
            }
        }

        #endregion

        #region Tables

        /// <summary>
        /// Writes all rows of a table, then restores paragraph context. A table where no row has
        /// cells produces no output at all.
        /// </summary>
        private void WriteTable(Tables.Table table, int nestingLevel)
        {
            #region Check table row collection is empty?
            if (table.Rows.Count(row => row.Cells.Count > 0) == 0)
                return;
            #endregion

            #region Calculate row span cells

            // The row-span tracker has one slot per grid column, sized from the first row's column
            // spans. Example: first-row cells spanning 2, 1 and 1 give four slots; spanned cells
            // are stored at the slot index where they start.
            var rowSpanCells = default(RtfTableCellRowSpan[]);
            int cellCount = 0;
            for (int i = 0; i < table.Rows.Count; i++)
            {
                if (i == 0)
                {
                    foreach (var cell in table.Rows[i].Cells)
                    {
                        cellCount += cell.ColumnSpan;
                    }
                    rowSpanCells = new RtfTableCellRowSpan[cellCount];
                }

                var row = table.Rows[i];
                // Rows with no cells are skipped, but the same tracker is passed on, so the
                // row-span counts move forward only on rows that are written.
                if (row.Cells.Count > 0)
                {
                    WriteTableRow(row, nestingLevel, rowSpanCells);
                }
            }
            #endregion

            // After the last row, pard and ltrpar reset the paragraph so that following content is
            // not inside the table. For a nested table the enclosing level is restored: nesting
            // level 2 gives intbl, level 3 gives intbl itap2.
            this.writer.WriteControl("pard");
            this.writer.WriteControl("ltrpar");
            int token = nestingLevel - 1;
            if (token > 0)
            {
                this.writer.WriteControl("intbl");
                if (token > 1)
                {
                    writer.WriteControl("itap", token);
                }
            }
        }

        /// <summary>
        /// Writes one row: its definition (before the cells for top-level tables, after them for
        /// nested ones), the cells or placeholders, the row end, and then the row-span tracker
        /// update. The update must come last, since the definition step reads the tracker to choose
        /// merge flags for this row.
        /// </summary>
        private void WriteTableRow(Tables.TableRow row, int nestingLevel, RtfTableCellRowSpan[] rowSpanCells)
        {
            // Stops at once when the paragraph budget has ended writing.
            if (this.paragraphCounter == -1) return;
            if(nestingLevel <= 1)
            {
                WriteDocumentTableRow(row, rowSpanCells);
            }

            // When the first cell has no blocks, pard and the table nesting controls are written
            // before the cells, so the empty cell still has table paragraph properties.
            if (row.Cells[0].Blocks.Count == 0)
            {
                this.writer.WriteControl("pard");
                this.writer.WriteControl("ltrpar");
                if (nestingLevel > 0)
                {
                    this.writer.WriteControl("intbl");
                    if (nestingLevel > 1)
                    {
                        this.writer.WriteControl("itap", nestingLevel);
                    }
                }
            }

            #region Write skipped rowSpan cells
            // Walks the grid slots. A slot still covered by a span from above gets an empty
            // placeholder cell and skips that cell's column span; otherwise the next real cell is
            // written and the index moves by its ColumnSpan. If the row has fewer real cells than
            // slots, the index moves by one and nothing is written. Example: slots [spanned, free,
            // free] with cells B and C give placeholder, B, C.
            int curCell = 0;
            for (int i = 0; i < rowSpanCells.Length; )
            {
                if (rowSpanCells[i] != null && rowSpanCells[i].RowSpan > 1)
                {
                    // The placeholder is a new empty TableCell, so it writes only the cell end
                    // keyword; its format comes from the tracked cell in WriteTableRowCellsFormat.
                    TableCell tableCell = new TableCell(document);
                    WriteTableCell(tableCell, nestingLevel);
                    i += rowSpanCells[i].TableCell.ColumnSpan;
                }
                else
                {
                    if (curCell < row.Cells.Count)
                    {
                        WriteTableCell(row.Cells[curCell], nestingLevel);
                        i += row.Cells[curCell].ColumnSpan;
                    }
                    else
                    {
                        i = i + 1;
                    }

                    curCell++;
                }
            }
            #endregion

            this.writer.WriteLine();
            // Nested rows end inside a nesttableprops group with nestrow; top-level rows end with
            // row.
            if (nestingLevel > 1)
            {
                WriteNestedTableRow(row, rowSpanCells);
            }
            else
            {
                // The first row of a top-level table also writes its definition here, after its
                // cells and just before row.
                if(row == row.Parent.Rows[0])
                    WriteDocumentTableRow(row, rowSpanCells);

                this.writer.WriteControl("row");
                this.writer.WriteLine();
            }

            #region Update row span cells

            // Repeats the slot walk with the same steps as the writing pass so that slot positions
            // stay in line: active spans are decremented, and each real cell with RowSpan above
            // one starts a new tracker at the slot where it begins, replacing any old tracker
            // whose count had dropped to one.
            curCell = 0;
            for (int i = 0; i < rowSpanCells.Length; )
            {
                if (rowSpanCells[i] != null && rowSpanCells[i].RowSpan > 1)
                {
                    rowSpanCells[i].DecrementRowSpan();
                    i += rowSpanCells[i].TableCell.ColumnSpan;
                }
                else
                {
                    if (curCell < row.Cells.Count)
                    {
                        if (row.Cells[curCell].RowSpan > 1)
                        {
                            rowSpanCells[i] = new RtfTableCellRowSpan(row.Cells[curCell]);
                        }
                        i += row.Cells[curCell].ColumnSpan;
                    }
                    else
                    {
                        i = i + 1;
                    }
                    curCell++;
                }
            }
            #endregion
        }

        /// <summary>
        /// Writes a top-level row definition: trowd resets row properties, then table format
        /// (without band sizes), row height and flags, and the cell formats with their right edges.
        /// </summary>
        private void WriteDocumentTableRow(Tables.TableRow row, RtfTableCellRowSpan[] rowSpanCells)
        {
            this.writer.WriteControl("trowd");

            WriteTableFormat(row.Parent.TableFormat, false);
            WriteTableRowFormat(row.RowFormat);
            this.writer.WriteLine();
            WriteTableRowCellsFormat(row, rowSpanCells);
        }

        /// <summary>
        /// Nested rows place their definition in a nesttableprops destination that ends with
        /// nestrow, followed by a nonesttables group that holds a par.
        /// </summary>
        private void WriteNestedTableRow(Tables.TableRow row, RtfTableCellRowSpan[] rowSpanCells)
        {
            this.writer.StartBlock();
            this.writer.WriteControlWithStar("nesttableprops");
            this.writer.WriteControl("trowd");

            WriteTableFormat(row.Parent.TableFormat, false);
            WriteTableRowFormat(row.RowFormat);
            this.writer.WriteLine();
            WriteTableRowCellsFormat(row, rowSpanCells);
            this.writer.WriteControl("nestrow");
            this.writer.EndBlock();
            this.writer.StartBlock();
            this.writer.WriteControl("nonesttables");
            this.writer.WriteControl("par");
            this.writer.EndBlock();
            this.writer.WriteLine();
        }

        /// <summary>
        /// Writes the cell's blocks at the same nesting level, then cell for top-level tables or
        /// nestcell for tables nested inside cells.
        /// </summary>
        private void WriteTableCell(TableCell cell, int nestingLevel)
        {
            WriteBlocks(cell.Blocks, nestingLevel);
            this.writer.WriteControl(nestingLevel > 1 ? "nestcell" : "cell");
        }

        /// <summary>
        /// Writes table-level properties. Passing true for tableStyle adds the row and column band
        /// sizes, which is the form used when writing a table style definition rather than a table
        /// row.
        /// </summary>
        protected void WriteTableFormat(TableFormat tableFormat, bool tableStyle)
        {
            int token = 0;

            if (tableFormat.Style != null)
            {
                int index = this.tableStyles[tableFormat.Style];
                if (index < 0)
                {
                    throw new InvalidOperationException("Table style is not defined inside this document.");
                }
                this.writer.WriteControl("ts", index);

                // The look flags follow the style options: first or last row or column flags are
                // written when the option is set, while the banding flags are written when the
                // option is off, as tbllknorowband and tbllknocolband.
                if (TableStyleFormatCollection.CheckTableStyleOptions(tableFormat.StyleOptions, TableStyleOptions.FirstRow))
                {
                    this.writer.WriteControl("tbllkhdrrows");
                }
                if (TableStyleFormatCollection.CheckTableStyleOptions(tableFormat.StyleOptions, TableStyleOptions.LastRow))
                {
                    this.writer.WriteControl("tbllklastrow");
                }
                if (TableStyleFormatCollection.CheckTableStyleOptions(tableFormat.StyleOptions, TableStyleOptions.FirstColumn))
                {
                    this.writer.WriteControl("tbllkhdrcols");
                }
                if (TableStyleFormatCollection.CheckTableStyleOptions(tableFormat.StyleOptions, TableStyleOptions.LastColumn))
                {
                    this.writer.WriteControl("tbllklastcol");
                }
                if (!TableStyleFormatCollection.CheckTableStyleOptions(tableFormat.StyleOptions, TableStyleOptions.BandedRows))
                {
                    this.writer.WriteControl("tbllknorowband");
                }
                if (!TableStyleFormatCollection.CheckTableStyleOptions(tableFormat.StyleOptions, TableStyleOptions.BandedColumns))
                {
                    this.writer.WriteControl("tbllknocolband");
                }
            }
            // Auto preferred width writes nothing; other widths go through
            // WriteTableOrCellPreferredWidth.
            if (tableFormat.PreferredWidth != TableWidth.Auto)
            {
                WriteTableOrCellPreferredWidth("trftsWidth", "trwWidth", tableFormat.PreferredWidth);
            }
            if (tableFormat.Alignment != HorizontalAlignment.Left)
            {
                this.writer.WriteControl(RtfConvert.FromTableHorizontalAlignment(tableFormat.Alignment));
            }
            // A nonzero left indent writes tblind in twips together with tblindtype 3.
            if ((token = RtfUtilities.ToRtfUnit(tableFormat.IndentFromLeft, RtfUnit.Twips)) != 0)
            {
                this.writer.WriteControl("tblind", token);
                this.writer.WriteControl("tblindtype", 3);
            }
            this.WriteTableBorders(tableFormat.Borders);

            if (tableFormat.HasTablePositioning)
            {
                this.WriteTablePositioning(tableFormat.Positioning);
            }
            // Padding other than Padding.None writes all four sides, each value in twips paired
            // with a unit control word set to 3.
            Padding padding = tableFormat.DefaultCellPadding;
            if (padding != Padding.None)
            {
                this.writer.WriteControl("trpaddft", 3);
                this.writer.WriteControl("trpaddt", RtfUtilities.ToRtfUnit(padding.Top, RtfUnit.Twips));
                this.writer.WriteControl("trpaddfl", 3);
                this.writer.WriteControl("trpaddl", RtfUtilities.ToRtfUnit(padding.Left, RtfUnit.Twips));
                this.writer.WriteControl("trpaddfb", 3);
                this.writer.WriteControl("trpaddb", RtfUtilities.ToRtfUnit(padding.Bottom, RtfUnit.Twips));
                this.writer.WriteControl("trpaddfr", 3);
                this.writer.WriteControl("trpaddr", RtfUtilities.ToRtfUnit(padding.Right, RtfUnit.Twips));
            }
            // One nonzero spacing value is written to all four sides with the same unit control
            // word pattern as the padding.
            if ((token = RtfUtilities.ToRtfUnit(tableFormat.DefaultCellSpacing, RtfUnit.Twips)) != 0)
            {
                this.writer.WriteControl("trspdft", 3);
                this.writer.WriteControl("trspdt", token);
                this.writer.WriteControl("trspdfl", 3);
                this.writer.WriteControl("trspdl", token);
                this.writer.WriteControl("trspdfb", 3);
                this.writer.WriteControl("trspdb", token);
                this.writer.WriteControl("trspdfr", 3);
                this.writer.WriteControl("trspdr", token);
            }
            if (tableFormat.AutomaticallyResizeToFitContents)
            {
                this.writer.WriteControl("trautofit", 1);
            }
            if (tableStyle)
            {
                this.writer.WriteControl("tscbandsh", tableFormat.RowBandSize);
                this.writer.WriteControl("tscbandsv", tableFormat.ColumnBandSize);
            }
        }

        /// <summary>
        /// Table borders include the inside Horizontal and Vertical borders next to the four outer
        /// sides; each border is followed by a blank to close its control words.
        /// </summary>
        private void WriteTableBorders(MultipleBorders borders)
        {
            foreach (var type in borders.SupportedBorderTypes)
            {
                SingleBorder? border = borders.GetBorder(type);
                if (border.HasValue)
                {
                    switch (type)
                    {
                        case SingleBorderType.Horizontal:
                        case SingleBorderType.Vertical:
                        case SingleBorderType.Left:
                        case SingleBorderType.Top:
                        case SingleBorderType.Right:
                        case SingleBorderType.Bottom:
                            this.writer.WriteControl(RtfConvert.FromTableSingleBorderType(type));
                            break;
                    }
                    this.WriteBorder(border.Value);
                    this.writer.WriteBlank();
                }
            }
        }

        /// <summary>
        /// Writes floating table placement: a horizontal anchor unless it is Column and a vertical
        /// anchor unless it is Margin; an explicit position writes tposnegx or tposnegy in twips,
        /// and any other position type writes its keyword. All four distances from surrounding text
        /// are always written.
        /// </summary>
        private void WriteTablePositioning(TablePositioning tablePositioning)
        {
            #region Horizontal

            var horizontal = tablePositioning.HorizontalPosition;
            if (horizontal.RelativeTo != HorizontalPositionAnchor.Column)
            {
                this.writer.WriteControl(RtfConvert.FromHorizontalPositionAnchor(horizontal.RelativeTo));
            }
            if(horizontal.PositionType == HorizontalPositionType.Position)
            {
                this.writer.WriteControl("tposnegx", RtfUtilities.ToRtfUnit(horizontal.Value, RtfUnit.Twips));
            }
            else
            {
                this.writer.WriteControl(RtfConvert.FromHorizontalPositionType(horizontal.PositionType));
            }
            #endregion

            #region Vertical
            var vertical = tablePositioning.VerticalPosition;
            if (vertical.RelativeTo != VerticalPositionAnchor.Margin)
            {
                this.writer.WriteControl(RtfConvert.FromVerticalPositionAnchor(vertical.RelativeTo));
            }
            if (vertical.PositionType == VerticalPositionType.Position)
            {
                this.writer.WriteControl("tposnegy", RtfUtilities.ToRtfUnit(vertical.Value, RtfUnit.Twips));
            }
            else
            {
                this.writer.WriteControl(RtfConvert.FromVerticalPositionType(vertical.PositionType));
            }

            #endregion 
            
            Padding distance = tablePositioning.DistanceFromSurroundingText;
            this.writer.WriteControl("tdfrmtxtTop", RtfUtilities.ToRtfUnit(distance.Top, RtfUnit.Twips));
            this.writer.WriteControl("tdfrmtxtLeft", RtfUtilities.ToRtfUnit(distance.Left, RtfUnit.Twips));
            this.writer.WriteControl("tdfrmtxtBottom", RtfUtilities.ToRtfUnit(distance.Bottom, RtfUnit.Twips));
            this.writer.WriteControl("tdfrmtxtRight", RtfUtilities.ToRtfUnit(distance.Right, RtfUnit.Twips));
        }

        /// <summary>
        /// Row height sign carries the rule: Auto gives trrh0, AtLeast a positive twips value, and
        /// Exact a negative one. Example: an exact height that converts to 400 twips gives
        /// trrh-400.
        /// </summary>
        protected void WriteTableRowFormat(TableRowFormat rowFormat)
        {
            var rowHeight = rowFormat.Height;
            switch (rowHeight.Rule)
            {
                case TableRowHeightRule.Auto:
                    this.writer.WriteControl("trrh", 0);
                    break;
                case TableRowHeightRule.AtLeast:
                    this.writer.WriteControl("trrh", RtfUtilities.ToRtfUnit(rowHeight.Value, RtfUnit.Twips));
                    break;
                case TableRowHeightRule.Exact:
                    this.writer.WriteControl("trrh", RtfUtilities.ToRtfUnit(rowHeight.Value, RtfUnit.Twips) * -1);
                    break;
            }
            // trkeep is written when the row may not break across pages; trhdr marks a row
            // repeated on each page.
            if (!rowFormat.AllowBreakAcrossPages)
            {
                this.writer.WriteControl("trkeep");
            }
            if (rowFormat.RepeatOnEachPage)
            {
                this.writer.WriteControl("trhdr");
            }
        }

        /// <summary>
        /// Writes each cell's format followed by cellx, its right edge. cellOffset is a running sum
        /// of cell widths converted to twips at each cellx. Example: widths that convert to 1440
        /// and 2880 give cellx1440 and cellx4320. Slots with no real cell left write nothing and
        /// add no width.
        /// </summary>
        private void WriteTableRowCellsFormat(TableRow row, RtfTableCellRowSpan[] rowSpanCells)
        {
            double cellOffset = 0;
            int index = 0;
            
            for (int i = 0; i < rowSpanCells.Length; )
            {
                TableCell cell = null;
                if (rowSpanCells[i] != null && rowSpanCells[i].RowSpan > 1)
                {
                    // A slot covered from above writes the merged-with-preceding flag and uses the
                    // tracked cell's format and width, so the merged cell keeps its column
                    // position.
                    this.writer.WriteControl(RtfConvert.FromRtfTableVerticalMergeType(RtfTableVerticalMergeType.MergedWithPrecedingCell));
                    cell = rowSpanCells[i].TableCell;
                    cellOffset += RtfTableHelper.GetCalculatedTableCellWidth(rowSpanCells[i].TableCell);                    
                    i += rowSpanCells[i].TableCell.ColumnSpan;
                }
                else
                {
                    if (index < row.Cells.Count)
                    {
                        var curCell = row.Cells[index];
                        if (curCell.RowSpan > 1)
                        {
                            // A cell that starts a vertical span writes the first-in-range merge
                            // flag ahead of its other format words.
                            this.writer.WriteControl(RtfConvert.FromRtfTableVerticalMergeType(RtfTableVerticalMergeType.FirstCellInMergeRange));
                        }
                        cell = curCell;
                        cellOffset += RtfTableHelper.GetCalculatedTableCellWidth(curCell);

                        i += curCell.ColumnSpan;
                    }
                    else
                    {
                        cell = null;
                        i = i + 1;
                    }
                    index++;
                }
                if (cell != null)
                {
                    // Each cell's format must come before its cellx, which closes that cell's
                    // definition.
                    this.WriteTableCellFormat(cell, cell.CellFormat, row.Parent.TableFormat);
                    this.writer.WriteControl("cellx", RtfUtilities.ToRtfUnit(cellOffset, RtfUnit.Twips));
                    this.writer.WriteLine();
                }
            }
        }

        /// <summary>
        /// Writes one cell's properties for a row definition. Borders fall back to the table's
        /// borders, and the width falls back to the column's preferred width when the cell has
        /// none.
        /// </summary>
        private void WriteTableCellFormat(TableCell cell, TableCellFormat cellFormat, TableFormat tableFormat)
        {
            if (cellFormat.VerticalAlignment != VerticalAlignment.Top)
            {
                this.writer.WriteControl(RtfConvert.FromTableCellVerticalAlignment(cellFormat.VerticalAlignment));
            }
            Padding padding = cellFormat.Padding;
            // Padding is written only when it differs from Padding.None; each side value is paired
            // with a unit control word set to 3.
            if (padding != Padding.None)
            {
                this.writer.WriteControl("clpadfl", 3);
                this.writer.WriteControl("clpadl", RtfUtilities.ToRtfUnit(padding.Top, RtfUnit.Twips));
                this.writer.WriteControl("clpadft", 3);
                this.writer.WriteControl("clpadt", RtfUtilities.ToRtfUnit(padding.Left, RtfUnit.Twips));
                this.writer.WriteControl("clpadfb", 3);
                this.writer.WriteControl("clpadb", RtfUtilities.ToRtfUnit(padding.Bottom, RtfUnit.Twips));
                this.writer.WriteControl("clpadfr", 3);
                this.writer.WriteControl("clpadr", RtfUtilities.ToRtfUnit(padding.Right, RtfUnit.Twips));
            }
            // clNoWrap is written when text wrapping is off; clFitText is written when fit text is
            // on.
            if (!cellFormat.WrapText)
            {
                this.writer.WriteControl("clNoWrap");
            }
            if (cellFormat.FitText)
            {
                this.writer.WriteControl("clFitText");
            }
            this.WriteTableCellBorders(cell, cellFormat.Borders, tableFormat.Borders);
            Color backgroundColor = cellFormat.BackgroundColor;
            int colorIndex;
            if (!backgroundColor.IsEmpty 
                && this.ColorTable.TryGetValue(cellFormat.BackgroundColor, out colorIndex) && colorIndex >= 0)
            {
                this.writer.WriteControl("clcbpat", colorIndex);
            }
            if (cellFormat.TextDirection != TableCellTextDirection.LeftToRight)
            {
                this.writer.WriteControl(RtfConvert.FromTableCellTextDirection(cellFormat.TextDirection));
            }

            if (cellFormat.PreferredWidth != TableWidth.Auto)
            {
                WriteTableOrCellPreferredWidth("clftsWidth", "clwWidth", cellFormat.PreferredWidth);
            }
            else
            {
                // With an auto cell width, the column at the cell's ColumnIndex is used if it
                // exists and has a positive preferred width, written as a point-unit width.
                // Example: a column width of 72 writes clftsWidth for points and clwWidth with 72
                // converted to twips.
                TableColumnCollection columns = cell.Parent?.Parent?.Columns;
                if (columns != null && cell.ColumnIndex >= 0 && cell.ColumnIndex < columns.Count)
                {
                    double? width = columns[cell.ColumnIndex]?.PreferredWidth;
                    if (width != null && width > 0)
                    {
                        this.writer.WriteControl("clftsWidth", RtfConvert.FromTableWidthUnit(TableWidthUnit.Point));
                        this.writer.WriteControl("clwWidth", RtfUtilities.ToRtfUnit((double)width, RtfUnit.Twips));
                    }
                }
            }
        }

        /// <summary>
        /// Table style counterpart of WriteTableCellFormat using the tscell keywords; it has no
        /// table border fallback, no text direction and no column width fallback.
        /// </summary>
        protected void WriteTableStyleCellFormat(TableCellFormat cellFormat)
        {
            if (cellFormat.VerticalAlignment != VerticalAlignment.Top)
            {
                this.writer.WriteControl(RtfConvert.FromTableStyleCellVerticalAlignment(cellFormat.VerticalAlignment));
            }
            Padding padding = cellFormat.Padding;
            if (padding != Padding.None)
            {
                this.writer.WriteControl("tscellpaddft", 3);
                this.writer.WriteControl("tscellpaddt", RtfUtilities.ToRtfUnit(padding.Top, RtfUnit.Twips));
                this.writer.WriteControl("tscellpaddfl", 3);
                this.writer.WriteControl("tscellpaddl", RtfUtilities.ToRtfUnit(padding.Left, RtfUnit.Twips));
                this.writer.WriteControl("tscellpaddfb", 3);
                this.writer.WriteControl("tscellpaddb", RtfUtilities.ToRtfUnit(padding.Bottom, RtfUnit.Twips));
                this.writer.WriteControl("tscellpaddfr", 3);
                this.writer.WriteControl("tscellpaddr", RtfUtilities.ToRtfUnit(padding.Right, RtfUnit.Twips));
            }
            if (!cellFormat.WrapText)
            {
                this.writer.WriteControl("tsnowrap");
            }
            WriteTableStyleCellBorders(cellFormat.Borders);
            Color backgroundColor = cellFormat.BackgroundColor;
            int colorIndex;
            if (!backgroundColor.IsEmpty 
                && this.ColorTable.TryGetValue(cellFormat.BackgroundColor, out colorIndex) && colorIndex >= 0)
            {
                this.writer.WriteControl("tscellcbpat", colorIndex);
            }
            if (cellFormat.PreferredWidth != TableWidth.Auto)
            {
                WriteTableOrCellPreferredWidth("tscellwidthfts", "tscellwidth", cellFormat.PreferredWidth);
            }
        }

        /// <summary>
        /// Writes a cell's borders. A side the cell does not set takes a table border: the outer
        /// side on the table edge, otherwise the inside border. Left uses Left for column 0 and
        /// otherwise Vertical; Top uses Top for row 0 and otherwise Horizontal. Right uses Right
        /// when ColumnIndex plus ColumnSpan equals ColumnCount, e.g. 1 + 2 in a 3-column table;
        /// Bottom uses Bottom when RowIndex plus RowSpan equals RowCount.
        /// </summary>
        private void WriteTableCellBorders(TableCell cell, MultipleBorders borders, MultipleBorders tableBorders)
        {
            foreach (var type in borders.SupportedBorderTypes)
            {
                SingleBorder? border = borders.GetBorder(type);
                if (!border.HasValue)
                {
                    switch (type)
                    {
                        case SingleBorderType.Left:
                            {
                                border = tableBorders.GetBorder(cell.ColumnIndex == 0
                                        ? SingleBorderType.Left
                                        : SingleBorderType.Vertical);
                                break;
                            }
                        case SingleBorderType.Top:
                            {
                                border = tableBorders.GetBorder(cell.RowIndex == 0
                                        ? SingleBorderType.Top
                                        : SingleBorderType.Horizontal);
                                break;
                            }
                        case SingleBorderType.Right:
                            {
                                border = tableBorders.GetBorder(
                                    cell.ColumnIndex + cell.ColumnSpan == cell.Parent.Parent.ColumnCount
                                        ? SingleBorderType.Right
                                        : SingleBorderType.Vertical);
                                break;
                            }
                        case SingleBorderType.Bottom:
                            {
                                border = tableBorders.GetBorder(
                                    cell.RowIndex + cell.RowSpan == cell.Parent.Parent.RowCount
                                        ? SingleBorderType.Bottom
                                        : SingleBorderType.Horizontal);
                                break;
                            }
                    }
                }
                // The side keyword is written for the four sides and both diagonals, then the
                // border's style, color and width, then a blank.
                if (border.HasValue)
                {
                    switch (type)
                    {
                        case SingleBorderType.Left:
                        case SingleBorderType.Top:
                        case SingleBorderType.Right:
                        case SingleBorderType.Bottom:
                        case SingleBorderType.DiagonalDown:
                        case SingleBorderType.DiagonalUp:
                            this.writer.WriteControl(RtfConvert.FromTableCellSingleBorderType(type));
                            break;
                    }
                    this.WriteBorder(border.Value);
                    this.writer.WriteBlank();
                }
            }
        }

        /// <summary>
        /// Table style cell borders are written only where set; no table border fallback applies.
        /// </summary>
        private void WriteTableStyleCellBorders(MultipleBorders borders)
        {
            foreach (var type in borders.SupportedBorderTypes)
            {
                SingleBorder? border = borders.GetBorder(type);
                if (border.HasValue)
                {
                    switch (type)
                    {
                        case SingleBorderType.Left:
                        case SingleBorderType.Top:
                        case SingleBorderType.Right:
                        case SingleBorderType.Bottom:
                        case SingleBorderType.DiagonalDown:
                        case SingleBorderType.DiagonalUp:
                            this.writer.WriteControl(RtfConvert.FromTableStyleCellSingleBorderType(type));
                            break;
                    }
                    this.WriteBorder(border.Value);
                    this.writer.WriteBlank();
                }
            }
        }

        /// <summary>
        /// Writes a unit keyword and a value keyword for a preferred width; Auto writes neither.
        /// Percentages are multiplied by 50 and rounded, so 100 percent gives 5000; point widths
        /// are converted to twips; other units write the unit keyword only.
        /// </summary>
        private void WriteTableOrCellPreferredWidth(string unitTokenKey, string valueTokenKey, TableWidth tableWidth)
        {
            if (tableWidth.Unit != TableWidthUnit.Auto)
            {
                this.writer.WriteControl(unitTokenKey, RtfConvert.FromTableWidthUnit(tableWidth.Unit));
                switch (tableWidth.Unit)
                {
                    case TableWidthUnit.Percentage:
                        this.writer.WriteControl(valueTokenKey, (int)Math.Round(tableWidth.Value * 50d));
                        break;
                    case TableWidthUnit.Point:
                        this.writer.WriteControl(valueTokenKey, RtfUtilities.ToRtfUnit(tableWidth.Value, RtfUnit.Twips));
                        break;
                }
            }
        }

        #endregion

        #region TOC

        /// <summary>
        /// Writes a table of entries as a field: fldinst holds the field type name and the
        /// instruction text in a group with fixed base formatting, and fldrslt holds the entry
        /// blocks at nesting level 0. Entry paragraphs count against the paragraph budget like any
        /// other paragraph.
        /// </summary>
        private void WriteTableOfEntries(TableOfEntries toc)
        {
            this.writer.StartBlock();
            this.writer.WriteControl("field");
            this.writer.StartBlock();
            this.writer.WriteControlWithStar("fldinst");
            this.writer.StartBlock();
            this.writer.WriteControl("rtlch");
            this.writer.WriteControl("f", 0);
            this.writer.WriteControl("fs", 24);

            if (toc.FieldType != FieldType.None)
            {
                this.writer.WriteText(RtfConvert.FromFieldType(toc.FieldType), false);
                this.writer.WriteBlank();
            }
            this.writer.WriteText(toc.InstructionText, false);
            this.writer.EndBlock();
            this.writer.EndBlock();
            this.writer.StartBlock();
            this.writer.WriteControlWithStar("fldrslt");
            this.WriteBlocks(toc.Entries, 0);
            this.writer.EndBlock();
            this.writer.EndBlock();
        }

        #endregion

        #region Inlines

        /// <summary>
        /// Dispatches each inline by element type. Horizontal rule shapes get a fixed picture;
        /// other shapes and text boxes become shp groups; pictures go inline or floating by layout.
        /// Element types not listed are skipped.
        /// </summary>
        private void WriteInlines(InlineCollection inlines)
        {
            foreach (var inline in inlines)
            {
                switch (inline.ElementType)
                {
                    case ElementType.Run:
                        Run run = (Run)inline;
                        WriteRun(run);
                        break;
                    case ElementType.SpecialCharacter:
                        WriteSpecialCharacter((SpecialCharacter)inline);
                        break;
                    case ElementType.Field:
                        WriteField((Field)inline);
                        break;
                    case ElementType.Hyperlink:
                        WriteHyperlink((Hyperlink)inline);
                        break;
                    case ElementType.Shape:
                        if (((Shape)inline).HorizontalRule)
                        {
                            WriteHorizontalRule((DrawingElement)inline);
                        }
                        else
                        {
                            WriteShapeElement((DrawingElement)inline);
                        }
                        break;
                    case ElementType.TextBox:
                        WriteShapeElement((TextBox)inline);
                        break;
                    case ElementType.Picture:
                        WritePictureElement((Picture)inline);
                        break;
                    case ElementType.BookmarkStart:
                        WriteBookmarkStart((BookmarkStart)inline);
                        break;
                    case ElementType.BookmarkEnd:
                        WriteBookmarkEnd((BookmarkEnd)inline);
                        break;
                    case ElementType.Note:
                        WriteFootnote((Note)inline);
                        break;
                    case ElementType.PreservedInline:
                        WritePreservedInline((PreservedInline)inline);
                        break;
                }
            }
        }

        /// <summary>
        /// Each run sits in its own group that starts with plain and base font and size, so its
        /// formatting ends with the group and does not leak into the next run.
        /// </summary>
        private void WriteRun(Run run)
        {
            this.writer.StartBlock();
            this.writer.WriteControl("plain");
            this.writer.WriteControl("ltrch");
            this.writer.WriteControl("f", 0);
            this.writer.WriteControl("fs", 24);
            this.WriteCharacterFormat(run.CharacterFormat);
            this.writer.WriteText(run.Text, false);
            this.writer.EndBlock();
        }

        /// <summary>
        /// Maps special characters to RTF keywords; a carriage return is written as line, the same
        /// as a line break, and unlisted types write nothing.
        /// </summary>
        private void WriteSpecialCharacter(SpecialCharacter specialCharacter)
        {
            switch (specialCharacter.CharacterType)
            {
                case SpecialCharacterType.LineBreak:
                    this.writer.WriteControl("line");
                    break;
                case SpecialCharacterType.PageBreak:
                    this.writer.WriteControl("page");
                    break;
                case SpecialCharacterType.ColumnBreak:
                    this.writer.WriteControl("column");
                    break;
                case SpecialCharacterType.Tab:
                    // For tab and note mark, the character formatting is written without a group
                    // of its own, so it stays in effect in the enclosing group until something
                    // resets it.
                    this.WriteCharacterFormat(specialCharacter.CharacterFormat);
                    this.writer.WriteControl("tab");
                    break;
                case SpecialCharacterType.NoteMark:
                    this.WriteCharacterFormat(specialCharacter.CharacterFormat);
                    this.writer.WriteControl("chftn");
                    break;
                case SpecialCharacterType.CarriageReturn:                
                    this.writer.WriteControl("line");
                    break;
            }
        }

        /// <summary>
        /// Writes the resolved character format in full: direction, style, font, size and underline
        /// type are always written, other effects only when on, and colors only when found in
        /// ColorTable.
        /// </summary>
        protected void WriteCharacterFormat(CharacterFormat characterFormat)
        {
            int token = 0;

            this.writer.WriteControl(characterFormat.RightToLeft ? "rtlch" : "ltrch");
            if (characterFormat.Style != null)
            {
                // Indexer lookup, so a character style that is not registered throws
                // KeyNotFoundException.
                var index = this.characterStyles[characterFormat.Style];
                if (index < 0)
                {
                    throw new InvalidOperationException("Character style is not defined inside this document.");
                }
                this.writer.WriteControl("cs", index);
            }
            this.WriteFonts(characterFormat.Fonts);
            // Size is converted to half points, e.g. a size that converts to 24 half points writes
            // fs24 and replaces the fs24 base written earlier.
            this.writer.WriteControl("fs", RtfUtilities.ToRtfUnit(characterFormat.Size, RtfUnit.HalfPts));
            if (characterFormat.Bold)
            {
                this.writer.WriteControl("b");
            }
            if (characterFormat.Italic)
            {
                this.writer.WriteControl("i");
            }
            Color color = characterFormat.FontColor;
            int colorIndex;
            if (!color.IsEmpty
                && this.ColorTable.TryGetValue(characterFormat.FontColor, out colorIndex) && colorIndex >= 0)
            {
                this.writer.WriteControl("cf", colorIndex);
            }
            color = characterFormat.ResolvedBackgroundColor;
            if (!color.IsEmpty
                && this.ColorTable.TryGetValue(characterFormat.ResolvedBackgroundColor, out colorIndex) && colorIndex >= 0)
            {
                this.writer.WriteControl("chcbpat", colorIndex);
            }
            color = characterFormat.HighlightColor;
            if (!color.IsEmpty
                && this.ColorTable.TryGetValue(characterFormat.HighlightColor, out colorIndex) && colorIndex >= 0)
            {
                this.writer.WriteControl("highlight", colorIndex);
            }
            if (characterFormat.Strikethrough)
            {
                this.writer.WriteControl("strike");
            }
            if (characterFormat.DoubleStrikethrough)
            {
                this.writer.WriteControl("striked", 1);
            }
            if (characterFormat.Subscript)
            {
                this.writer.WriteControl("sub");
            }
            if (characterFormat.Superscript)
            {
                this.writer.WriteControl("super");
            }
            if (characterFormat.AllCaps)
            {
                this.writer.WriteControl("caps");
            }
            if (characterFormat.SmallCaps)
            {
                this.writer.WriteControl("scaps");
            }
            if (characterFormat.Hidden)
            {
                this.writer.WriteControl("v");
            }
            this.writer.WriteControl(RtfConvert.FromUnderlineType(characterFormat.UnderlineStyle));
            color = characterFormat.UnderlineColor;
            int underlineColorIndex;
            if (!color.IsEmpty
                && this.ColorTable.TryGetValue(characterFormat.UnderlineColor, out underlineColorIndex) && underlineColorIndex >= 0)
            {
                this.writer.WriteControl("ulc", underlineColorIndex);
            }
            if ((token = RtfUtilities.ToRtfUnit(characterFormat.Kerning, RtfUnit.HalfPts)) != 0)
            {
                this.writer.WriteControl("kerning", token);
            }
            // Spacing is written twice, as expnd in quarter points and as expndtw in twips; each
            // is skipped if it converts to zero.
            if ((token = RtfUtilities.ToRtfUnit(characterFormat.Spacing, RtfUnit.QuarterPts)) != 0)
            {
                this.writer.WriteControl("expnd", token);
            }
            if ((token = RtfUtilities.ToRtfUnit(characterFormat.Spacing, RtfUnit.Twips)) != 0)
            {
                this.writer.WriteControl("expndtw", token);
            }
            // The magnitude goes into the value and the sign picks the keyword. Example: a
            // position that converts to 6 half points below the baseline writes dn6, and one above
            // writes up6.
            if ((token = RtfUtilities.ToRtfUnit(Math.Abs(characterFormat.Position), RtfUnit.HalfPts)) != 0)
            {
                this.writer.WriteControl(characterFormat.Position < 0 ? "dn" : "up", token);
            }
            if (characterFormat.Scaling != 100)
            {
                this.writer.WriteControl("charscalex", characterFormat.Scaling);
            }
            // The language is written as its LCID in both lang and langnp, unless it is the
            // invariant culture.
            if (!characterFormat.Language.Equals(CultureInfo.InvariantCulture))
            {
                this.writer.WriteControl("lang", characterFormat.Language.LCID);
                this.writer.WriteControl("langnp", characterFormat.Language.LCID);
            }
            // A character border writes chbrdr followed by the border's style, color and width.
            if(characterFormat.Border.Style != BorderStyle.None)
            {
                this.writer.WriteControl("chbrdr");
                this.WriteBorder(characterFormat.Border);
            }
        }

        /// <summary>
        /// Writes only the properties set in the data (non-null). Size, toggles, underline style,
        /// kerning, spacing, position and scaling take their values from the data, while fonts,
        /// colors, language and border take their values from the resolved characterFormat. Toggles
        /// are written only when true, so a value set to false writes nothing.
        /// </summary>
        protected void WriteCharacterFormat(CharacterFormat characterFormat, CharacterFormatData characterFormatData)
        {
            int token = 0;

            this.writer.WriteControl(characterFormatData.RightToLeft == true ? "rtlch" : "ltrch");
            if (characterFormatData.Style != null)
            {
                var index = this.characterStyles[characterFormatData.Style];
                if (index < 0)
                {
                    throw new InvalidOperationException("Character style is not defined inside this document.");
                }
                this.writer.WriteControl("cs", index);
            }
            if (characterFormatData.Fonts != null)
            {
                this.WriteFonts(characterFormat.Fonts);
            }
            if (characterFormatData.Size != null)
            {
                this.writer.WriteControl("fs", RtfUtilities.ToRtfUnit(characterFormatData.Size.Value, RtfUnit.HalfPts));
            }
            if (characterFormatData.Bold == true)
            {
                this.writer.WriteControl("b");
            }
            if (characterFormatData.Italic == true)
            {
                this.writer.WriteControl("i");
            }
            int colorIndex;
            if (characterFormatData.FontColor != null && !characterFormat.FontColor.IsEmpty
                && this.ColorTable.TryGetValue(characterFormat.FontColor, out colorIndex) && colorIndex >= 0)
            {
                this.writer.WriteControl("cf", colorIndex);
            }
            // The background is written when either highlight or shading is set in the data, and
            // its color comes from the resolved background of the full format.
            if ((characterFormatData.HighlightColor != null || characterFormatData.Shading != null)
                && !characterFormat.ResolvedBackgroundColor.IsEmpty
                && this.ColorTable.TryGetValue(characterFormat.ResolvedBackgroundColor, out colorIndex) && colorIndex >= 0)
            {
                this.writer.WriteControl("chcbpat", colorIndex);
            }
            if (characterFormatData.HighlightColor != null && !characterFormat.HighlightColor.IsEmpty
                && this.ColorTable.TryGetValue(characterFormat.HighlightColor, out colorIndex) && colorIndex >= 0)
            {
                this.writer.WriteControl("highlight", colorIndex);
            }
            if (characterFormatData.Strikethrough == true)
            {
                this.writer.WriteControl("strike");
            }
            if (characterFormatData.DoubleStrikethrough == true)
            {
                this.writer.WriteControl("striked", 1);
            }
            if (characterFormatData.Subscript == true)
            {
                this.writer.WriteControl("sub");
            }
            if (characterFormatData.Superscript == true)
            {
                this.writer.WriteControl("super");
            }
            if (characterFormatData.AllCaps == true)
            {
                this.writer.WriteControl("caps");
            }
            if (characterFormatData.SmallCaps == true)
            {
                this.writer.WriteControl("scaps");
            }
            if (characterFormatData.Hidden == true)
            {
                this.writer.WriteControl("v");
            }
            if (characterFormatData.UnderlineStyle != null)
            {
                this.writer.WriteControl(RtfConvert.FromUnderlineType(characterFormatData.UnderlineStyle.Value));
            }
            if (characterFormatData.UnderlineColor != null && !characterFormat.UnderlineColor.IsEmpty
                && this.ColorTable.TryGetValue(characterFormat.UnderlineColor, out colorIndex) && colorIndex >= 0)
            {
                this.writer.WriteControl("ulc", colorIndex);
            }
            if (characterFormatData.Kerning != null)
            {
                if ((token = RtfUtilities.ToRtfUnit(characterFormatData.Kerning.Value, RtfUnit.HalfPts)) != 0)
                {
                    this.writer.WriteControl("kerning", token);
                }                
            }
            if (characterFormatData.Spacing != null)
            {
                if ((token = RtfUtilities.ToRtfUnit(characterFormatData.Spacing.Value, RtfUnit.QuarterPts)) != 0)
                {
                    this.writer.WriteControl("expnd", token);
                }
                if ((token = RtfUtilities.ToRtfUnit(characterFormatData.Spacing.Value, RtfUnit.Twips)) != 0)
                {
                    this.writer.WriteControl("expndtw", token);
                }
            }
            if (characterFormatData.Position != null)
            {
                if ((token = RtfUtilities.ToRtfUnit(Math.Abs(characterFormatData.Position.Value), RtfUnit.HalfPts)) != 0)
                {
                    this.writer.WriteControl(characterFormatData.Position < 0 ? "dn" : "up", token);
                }
            }
            if (characterFormatData.Scaling != null && characterFormatData.Scaling != 100)
            {
                this.writer.WriteControl("charscalex", characterFormatData.Scaling.Value);
            }
            if (characterFormatData.Language != null && !characterFormat.Language.Equals(CultureInfo.InvariantCulture))
            {
                this.writer.WriteControl("lang", characterFormat.Language.LCID);
                this.writer.WriteControl("langnp", characterFormat.Language.LCID);
            }
            if (characterFormatData.Border != null)
            {
                if (characterFormat.Border.Style != BorderStyle.None)
                {
                    this.writer.WriteControl("chbrdr");
                    this.WriteBorder(characterFormat.Border);
                }
            }
        }

        /// <summary>
        /// Only the ASCII font name is looked up; when it is empty or not in FontTable, no f is
        /// written and the f0 written earlier stays in effect.
        /// </summary>
        private void WriteFonts(Fonts fonts)
        {
            int index;
            if(!string.IsNullOrEmpty(fonts.ASCII) && this.FontTable.TryGetValue(fonts.ASCII, out index))
            {
                this.writer.WriteControl("f", index);
            }
        }

        #endregion

        #region Drawing

        /// <summary>
        /// Floating pictures become shp shapes; all others are written inline as shppict.
        /// </summary>
        private void WritePictureElement(Picture picture)
        {
            if (picture.Layout.IsFloating)
            {
                WriteShapeElement(picture);              
           }
            else
            {
                WriteShapePicture(picture);
            }
        }

        /// <summary>
        /// Writes the picture in a shppict destination, then a nonshppict group with a WMF copy
        /// when ExportPictureWithMetafile is set; otherwise the nonshppict group is empty.
        /// </summary>
        private void WriteShapePicture(Picture picture)
        {
            this.writer.WriteLine();
            this.writer.StartBlock();
            this.writer.WriteControlWithStar("shppict");
            this.WritePicture(picture, false, false);
            this.writer.EndBlock();
            this.writer.WriteLine();
            this.writer.StartBlock();
            this.writer.WriteControl("nonshppict");
            if(saveOptions.ExportPictureWithMetafile)
            {
                this.WritePicture(picture, true, false);
            }
            this.writer.EndBlock();
        }

        /// <summary>
        /// Writes a pict group: properties, 100 percent scale, size and goal size in twips (the
        /// same values), a format keyword, and the image bytes as hex. wmfCopy writes a WMF
        /// conversion instead of the native format.
        /// </summary>
        protected void WritePicture(Picture picture, bool wmfCopy, bool writeBulletPictureProperties)
        {
            MemoryStream processedImageStream = null;
            this.writer.StartBlock();
            this.writer.WriteControl("pict");

            if (writeBulletPictureProperties)
            {
                WriteBulletPictureProperties(picture);
            }
            else
            {
                WritePictureProperties(picture);
            }
            this.writer.WriteControl("picscalex", 100);
            this.writer.WriteControl("picscaley", 100);
            this.writer.WriteControl("picw", RtfUtilities.ToRtfUnit(picture.Layout.Size.Width, RtfUnit.Twips));
            this.writer.WriteControl("pich", RtfUtilities.ToRtfUnit(picture.Layout.Size.Height, RtfUnit.Twips));
            this.writer.WriteControl("picwgoal", RtfUtilities.ToRtfUnit(picture.Layout.Size.Width, RtfUnit.Twips));
            this.writer.WriteControl("pichgoal", RtfUtilities.ToRtfUnit(picture.Layout.Size.Height, RtfUnit.Twips));
            if (wmfCopy)
            {
                processedImageStream = RtfGdiUtility.ConvertToWmf(picture.PictureStream);
                this.writer.WriteControl("wmetafile", 8);
            }
            else
            {
                // EMF, PNG and JPEG bytes are written as they are. GIF and TIFF are converted to
                // PNG, and a failed conversion writes the invalid image data instead. WMF is
                // rasterized to PNG when possible and otherwise written as wmetafile8 with its own
                // bytes. SVG is rasterized to PNG or replaced by the invalid image data. A format
                // not matched writes no format keyword.
                switch (picture.Format)
                {
                    case PictureFormat.Emf:
                        this.writer.WriteControl("emfblip");
                        break;
                    case PictureFormat.Png:
                        this.writer.WriteControl("pngblip");
                        break;
                    case PictureFormat.Jpeg:
                        this.writer.WriteControl("jpegblip");
                        break;
                    case PictureFormat.Gif:
                    case PictureFormat.Tiff:
                        try
                        {
                            processedImageStream = (MemoryStream)RalsaLin.Drawing.Imaging.BitmapProcessor.Default.Convert(picture.PictureStream, RalsaLin.Drawing.Imaging.BitmapEncodingFormat.Png);
                        }
                        catch
                        {
                            processedImageStream = PictureData.invalidImage;
                        }
                        this.writer.WriteControl("pngblip");
                        break;
                    case PictureFormat.Wmf:
                        processedImageStream = (MemoryStream)RalsaLin.Drawing.Imaging.BitmapProcessor.Default.RasterizeMetafile(picture.PictureStream, 1d);
                        if (processedImageStream != null)
                        {
                            this.writer.WriteControl("pngblip");
                        }
                        else
                        {
                            this.writer.WriteControl("wmetafile", 8);                            
                        }
                        break;
                    case PictureFormat.Svg:
                        Stream rasterizedSvgStream = null;
                        if (External.Rendering.Svg.SvgDocumentFactory.TryRasterizeSvg(picture.PictureStream, ref rasterizedSvgStream))
                        {
                            processedImageStream = (MemoryStream)rasterizedSvgStream;
                        }
                        else
                        {
                            processedImageStream = PictureData.invalidImage;
                        }
                        this.writer.WriteControl("pngblip");
                        break;
                }
            }

            // The hex text comes from the converted stream when there is one, otherwise from the
            // picture's own stream; only the converted stream is disposed.
            string stringRepresentation = RtfWriterHelper.ConvertStreamToHexString(processedImageStream ?? picture.PictureStream);
            if (processedImageStream != null)
                processedImageStream.Dispose();

            // The hex text is written in lines of 100 characters with the remainder last. Example:
            // 250 characters give two full lines and a last line of 50.
            int sections = stringRepresentation.Length / 100;
            int i = 0;
            for (; i < sections; i++)
            {
                this.writer.WriteText(stringRepresentation.Substring(i * 100, 100), false);
                this.writer.WriteLine();
            }
            this.writer.WriteText(stringRepresentation.Substring(i * 100), false);

            this.writer.EndBlock();
        }

        /// <summary>
        /// Bullet pictures write shapeType 75 and fIsBullet 1 first, then the preserved properties
        /// except those two keys, so neither is written twice. A line break comes before the first,
        /// sixth, eleventh and later properties in steps of five.
        /// </summary>
        private void WriteBulletPictureProperties(Picture picture)
        {
            this.writer.StartBlock();
            this.writer.WriteControlWithStar("picprop");
            WriteShapeProperty("shapeType", "75");
            WriteShapeProperty("fIsBullet", "1");

            RtfPreservedShapeProperties preservedProperties = picture.Tag as RtfPreservedShapeProperties;
            if (preservedProperties != null)
            {
                int propertyCount = 0;
                foreach (var pair in preservedProperties.ShapeProperties)
                {
                    switch (pair.Key)
                    {
                        case "shapeType":
                        case "fIsBullet":
                            continue;
                    }

                    if (propertyCount % 5 == 0)
                    {
                        this.writer.WriteLine();
                    }
                    WriteShapeProperty(pair.Key, pair.Value);
                    propertyCount++;
                }
            }
            this.writer.EndBlock();
        }

        /// <summary>
        /// Writes fHidden when the picture is hidden and the rotation multiplied by 65536 when it
        /// is nonzero (a rotation of 90 writes 5898240), then every preserved property.
        /// </summary>
        private void WritePictureProperties(Picture picture)
        {
            this.writer.StartBlock();
            this.writer.WriteControlWithStar("picprop");

            if (picture.Hidden)
            {
                WriteShapeProperty("fHidden", "1");
            }
            if (picture.Layout.Transform.Rotation != 0d)
            {
                WriteShapeProperty("rotation", (picture.Layout.Transform.Rotation * 65536d).ToString());
            }

            RtfPreservedShapeProperties preservedProperties = picture.Tag as RtfPreservedShapeProperties;
            if (preservedProperties != null)
            {
                foreach (var pair in preservedProperties.ShapeProperties)
                {
                    WriteShapeProperty(pair.Key, pair.Value);
                }
            }
            this.writer.EndBlock();
        }

        /// <summary>
        /// Writes a picture, text box or other drawing as an RTF shape: a shpinst with position,
        /// anchors and wrapping, shape properties, preserved properties, and text box content, then
        /// a shprslt with an optional metafile copy for pictures.
        /// </summary>
        private void WriteShapeElement(DrawingElement drawingElement)
        {
            Picture picture = drawingElement as Picture;
            TextBox textBox = drawingElement as TextBox;

            bool isFloating = drawingElement.Layout.IsFloating;
            FloatingLayout layout = drawingElement.Layout as FloatingLayout;

            this.writer.WriteLine();
            this.writer.StartBlock();
            this.writer.WriteControl("shp");
            this.writer.StartBlock();
            this.writer.WriteControlWithStar("shpinst");
            // Left and top are used only for a floating layout with an explicit position and are 0
            // otherwise; right and bottom add the size. Example: a left of 72 and a width of 144
            // write shpleft and shpright for 72 and 216, each converted to twips.
            var shapeLeft = isFloating && layout.HorizontalPosition.PositionType == HorizontalPositionType.Position ? layout.HorizontalPosition.Value : 0d;
            var shapeTop = isFloating && layout.VerticalPosition.PositionType == VerticalPositionType.Position ? layout.VerticalPosition.Value : 0d;
            this.writer.WriteControl("shpleft", RtfUtilities.ToRtfUnit(shapeLeft, RtfUnit.Twips));
            this.writer.WriteControl("shptop", RtfUtilities.ToRtfUnit(shapeTop, RtfUnit.Twips));
            this.writer.WriteControl("shpright", RtfUtilities.ToRtfUnit(shapeLeft + drawingElement.Layout.Size.Width, RtfUnit.Twips));
            this.writer.WriteControl("shpbottom", RtfUtilities.ToRtfUnit(shapeTop + drawingElement.Layout.Size.Height, RtfUnit.Twips));
            // Non-floating drawings use column and paragraph anchors, shpwr 3 and shpwrk 0;
            // floating ones convert the layout's anchors and wrapping.
            this.writer.WriteControl(isFloating ? RtfConvert.FromShapeTokenHorizontalPositionAnchor(layout.HorizontalPosition.RelativeTo) : "shpbxcolumn");
            this.writer.WriteControl("shpbxignore");
            this.writer.WriteControl(isFloating ? RtfConvert.FromShapeTokenVerticalPositionAnchor(layout.VerticalPosition.RelativeTo) : "shpbypara");
            this.writer.WriteControl("shpbyignore");
            this.writer.WriteControl("shpwr", isFloating ? RtfConvert.FromTextWrappingStyle(layout.WrappingStyle) : 3);
            this.writer.WriteControl("shpwrk", isFloating ? RtfConvert.FromWrapTextType(layout.WrapText) : 0);
            if (isFloating)
            {
                // Behind text writes shpfblwtxt 1 and in front of text writes 0; other wrapping
                // styles take the layout's BehindText flag.
                switch (layout.WrappingStyle)
                {
                    case TextWrappingStyle.BehindText:
                        this.writer.WriteControl("shpfblwtxt", 1);
                        break;
                    case TextWrappingStyle.InFrontOfText:
                        this.writer.WriteControl("shpfblwtxt", 0);
                        break;
                    default:
                        this.writer.WriteControl("shpfblwtxt", layout.BehindText ? 1 : 0);
                        break;
                }
            }

            if (picture != null)
            {
                this.WriteShapeProperty("shapeType", "75");
                writer.WriteLine();
                // The picture itself is written inside the pib property value through
                // WriteShapeProperty.
                this.WriteShapeProperty("pib", picture);
            }
            else if (textBox != null)
            {
                this.WriteShapeProperty("shapeType", "202");
            }
            if (isFloating)
            {
                // Wrap distances and text box margins are written in EMU using invariant culture
                // formatting.
                this.WriteShapeProperty("dxWrapDistLeft", RtfUtilities.ToRtfUnit(layout.DistanceFromText.Left, RtfUnit.EMU).ToString(CultureInfo.InvariantCulture));
                this.WriteShapeProperty("dyWrapDistTop", RtfUtilities.ToRtfUnit(layout.DistanceFromText.Top, RtfUnit.EMU).ToString(CultureInfo.InvariantCulture));
                this.WriteShapeProperty("dxWrapDistRight", RtfUtilities.ToRtfUnit(layout.DistanceFromText.Right, RtfUnit.EMU).ToString(CultureInfo.InvariantCulture));
                this.WriteShapeProperty("dyWrapDistBottom", RtfUtilities.ToRtfUnit(layout.DistanceFromText.Bottom, RtfUnit.EMU).ToString(CultureInfo.InvariantCulture));
                this.WriteShapeProperty("posh", RtfConvert.FromShapeHorizontalPositionType(layout.HorizontalPosition.PositionType).ToString(CultureInfo.InvariantCulture));
                this.WriteShapeProperty("posrelh", RtfConvert.FromShapeHorizontalPositionAnchor(layout.HorizontalPosition.RelativeTo).ToString(CultureInfo.InvariantCulture));
                this.WriteShapeProperty("posv", RtfConvert.FromShapeVerticalPositionType(layout.VerticalPosition.PositionType).ToString(CultureInfo.InvariantCulture));
                this.WriteShapeProperty("posrelv", RtfConvert.FromShapeVerticalPositionAnchor(layout.VerticalPosition.RelativeTo).ToString(CultureInfo.InvariantCulture));
                this.WriteShapeProperty("fLayoutInCell", (layout.LayoutInCell ? 1 : 0).ToString(CultureInfo.InvariantCulture));
            }
            if (textBox != null)
            {
                this.WriteShapeProperty("dxTextLeft", RtfUtilities.ToRtfUnit(textBox.TextBoxFormat.InternalMargin.Left, RtfUnit.EMU).ToString(CultureInfo.InvariantCulture));
                this.WriteShapeProperty("dyTextTop", RtfUtilities.ToRtfUnit(textBox.TextBoxFormat.InternalMargin.Top, RtfUnit.EMU).ToString(CultureInfo.InvariantCulture));
                this.WriteShapeProperty("dxTextRight", RtfUtilities.ToRtfUnit(textBox.TextBoxFormat.InternalMargin.Right, RtfUnit.EMU).ToString(CultureInfo.InvariantCulture));
                this.WriteShapeProperty("dyTextBottom", RtfUtilities.ToRtfUnit(textBox.TextBoxFormat.InternalMargin.Bottom, RtfUnit.EMU).ToString(CultureInfo.InvariantCulture));
                this.WriteShapeProperty("txflTextFlow", RtfConvert.FromTextBoxDirection(textBox.TextBoxFormat.TextDirection).ToString(CultureInfo.InvariantCulture));

                // An empty fill writes fFilled 0; otherwise fFilled 1 and the primary fill color.
                var backgroundColor = textBox.Fill.IsEmpty ? (Color?)null : textBox.Fill.PrimaryColor;
                if (backgroundColor != null)
                {
                    this.WriteShapeProperty("fFilled", "1");
                    this.WriteShapeProperty("fillColor", RtfConvert.FromShapeColor((Color)backgroundColor).ToString(CultureInfo.InvariantCulture));
                }
                else
                {
                    this.WriteShapeProperty("fFilled", "0");
                }

                // An outline is written only when its width is positive and its fill is not empty;
                // the line color comes from the outline's primary fill color and the width is
                // converted to EMU.
                var border = (textBox.Outline.Width > 0 && !textBox.Outline.Fill.IsEmpty)
                    ? new SingleBorder(BorderStyle.Single, textBox.Outline.Fill.PrimaryColor, textBox.Outline.Width)
                    : (SingleBorder?)null;
                if (border != null)
                {
                    this.WriteShapeProperty("fLine", "1");
                    this.WriteShapeProperty("lineColor", RtfConvert.FromShapeColor(((SingleBorder)border).Color).ToString(CultureInfo.InvariantCulture));
                    this.WriteShapeProperty("lineWidth", RtfUtilities.ToRtfUnit(((SingleBorder)border).Width, RtfUnit.EMU).ToString(CultureInfo.InvariantCulture));
                    switch (((SingleBorder)border).Style)
                    {
                        case BorderStyle.DotDotDash:
                        case BorderStyle.Inset:
                        case BorderStyle.Outset:
                            this.WriteShapeProperty("lineStyle", RtfConvert.FromShapeLineStyle(((SingleBorder)border).Style).ToString(CultureInfo.InvariantCulture));
                            break;
                        case BorderStyle.Dot:
                        case BorderStyle.DotDash:
                        case BorderStyle.Dash:
                        case BorderStyle.LargeDash:
                            this.WriteShapeProperty("lineDashing", RtfConvert.FromShapeLineDashing(((SingleBorder)border).Style).ToString(CultureInfo.InvariantCulture));
                            break;
                    }
                }
                else
                {
                    this.WriteShapeProperty("fLine", "0");
                }
            }

            // Preserved shape properties follow the generated ones, with a line break before every
            // fifth property starting with the first.
            RtfPreservedShapeProperties preservedProperties = drawingElement.Tag as RtfPreservedShapeProperties;
            if (preservedProperties != null)
            {
                int propertyCount = 0;
                foreach (var pair in preservedProperties.ShapeProperties)
                {
                    if (propertyCount % 5 == 0)
                    {
                        this.writer.WriteLine();
                    }
                    WriteShapeProperty(pair.Key, pair.Value);
                    propertyCount++;
                }
            }
            // Text box content is written as blocks at nesting level 0 inside shptxt, inside the
            // shpinst group, so its paragraphs count against the paragraph budget.
            if (textBox != null)
            {
                this.writer.WriteLine();
                this.writer.StartBlock();
                this.writer.WriteControl("shptxt");
                this.WriteBlocks(textBox.Blocks, 0);
                this.writer.EndBlock();
            }
            this.writer.EndBlock();
            this.writer.WriteLine();
            this.writer.StartBlock();
            this.writer.WriteControl("shprslt");
            // When ExportPictureWithMetafile is set, the shprslt for a picture holds a paragraph
            // reset followed by a WMF copy of the picture.
            if (picture != null)
            {
                if (saveOptions.ExportPictureWithMetafile)
                {
                    this.writer.WriteControl("par");
                    this.writer.WriteControl("pard");
                    this.writer.WriteControl("ql");
                    this.writer.WriteControl("li", 0);
                    this.writer.WriteControl("ri", 0);
                    this.writer.WriteControl("widctlpar");
                    this.WritePicture(picture, true, false);
                }
            }
            this.writer.EndBlock();
            this.writer.EndBlock();
        }

        /// <summary>
        /// Writes one property as sp with sn for the name and sv for the value. A string value is
        /// written as text, and a Picture value as a nested pict after a blank; any other value
        /// leaves sv empty.
        /// </summary>
        protected void WriteShapeProperty(string name, object value)
        {
            this.writer.StartBlock();
            this.writer.WriteControl("sp");
            this.writer.StartBlock();
            this.writer.WriteControl("sn");
            this.writer.WriteText(name, false);
            this.writer.EndBlock();
            this.writer.StartBlock();
            this.writer.WriteControl("sv");
            string stringValue = value as string;
            if (stringValue != null)
            {
                this.writer.WriteText(stringValue, false);
            }
            else
            {
                var picture = value as Picture;
                if (picture != null)
                {
                    this.writer.WriteBlank();
                    this.WritePicture(picture, false, false);
                }
            }
            this.writer.EndBlock();
            this.writer.EndBlock();
        }

        /// <summary>
        /// Writes a stored shape instruction back out: each numeric field only when not null, each
        /// flag only when true, then the stored properties with line breaks every five, any text
        /// box blocks, and an empty shprslt.
        /// </summary>
        private void WritePreservedShapeContent(RtfPreservedShapeContent content)
        {
            var instruction = content.ShapeInstruction;
            this.writer.WriteLine();
            this.writer.StartBlock();
            this.writer.WriteControl("shp");
            this.writer.StartBlock();
            this.writer.WriteControlWithStar("shpinst");
            if (instruction.Left != null)
            {
                this.writer.WriteControl("shpleft", (int)instruction.Left);
            }
            if (instruction.Top != null)
            {
                this.writer.WriteControl("shptop", (int)instruction.Top);
            }
            if (instruction.Right != null)
            {
                this.writer.WriteControl("shpright", (int)instruction.Right);
            }
            if (instruction.Bottom != null)
            {
                this.writer.WriteControl("shpbottom", (int)instruction.Bottom);
            }
            if (instruction.HorizontalPage)
            {
                this.writer.WriteControl("shpbxpage");
            }
            if (instruction.HorizontalMargin)
            {
                this.writer.WriteControl("shpbxmargin");
            }
            if (instruction.HorizontalColumn)
            {
                this.writer.WriteControl("shpbxcolumn");
            }
            if (instruction.HorizontalIgnore)
            {
                this.writer.WriteControl("shpbxignore");
            }
            if (instruction.VerticalPage)
            {
                this.writer.WriteControl("shpbypage");
            }
            if (instruction.VerticalMargin)
            {
                this.writer.WriteControl("shpbymargin");
            }
            if (instruction.VerticalParagraph)
            {
                this.writer.WriteControl("shpbypara");
            }
            if (instruction.VerticalIgnore)
            {
                this.writer.WriteControl("shpbyignore");
            }
            if (instruction.LinkId != null)
            {
                this.writer.WriteControl("shplid", (int)instruction.LinkId);
            }
            if (instruction.ZOrder != null)
            {
                this.writer.WriteControl("shpz", (int)instruction.ZOrder);
            }
            if (instruction.HeaderShape)
            {
                this.writer.WriteControl("shpfhdr");
            }
            if (instruction.LockAnchor)
            {
                this.writer.WriteControl("shplockanchor");
            }
            if (instruction.WrappingStyle != null)
            {
                this.writer.WriteControl("shpwr", (int)instruction.WrappingStyle);
            }
            if (instruction.WrapText != null)
            {
                this.writer.WriteControl("shpwrk", (int)instruction.WrapText);
            }
            if (instruction.RelativeZOrder != null)
            {
                this.writer.WriteControl("shpfblwtxt", (int)instruction.RelativeZOrder);
            }
            int propertyCount = 0;
            foreach (var pair in instruction.ShapeProperties)
            {
                if (propertyCount % 5 == 0)
                {
                    this.writer.WriteLine();
                }
                WriteShapeProperty(pair.Key, pair.Value);
                propertyCount++;
            }
            if (instruction.TextBox != null)
            {
                this.writer.StartBlock();
                this.writer.WriteControl("shptxt");
                this.WriteBlocks(instruction.TextBox.Blocks, 0);
                this.writer.EndBlock();
            }
            this.writer.EndBlock();
            this.writer.StartBlock();
            this.writer.WriteControl("shprslt");
            this.writer.EndBlock();
            this.writer.EndBlock();
        }

        /// <summary>
        /// Writes a horizontal rule as a pict with fixed shape properties, fixed scale and size,
        /// and a fixed WMF byte block, so every horizontal rule is written the same way.
        /// </summary>
        private void WriteHorizontalRule(DrawingElement drawingElement)
        {
            this.writer.StartBlock();
            this.writer.WriteControl("pict");

            #region Properties

            this.writer.StartBlock();
            this.writer.WriteControlWithStar("picprop");
            WriteShapeProperty("shapeType", "1");
            WriteShapeProperty("fFlipH", "0");
            WriteShapeProperty("fFlipV", "0");
            WriteShapeProperty("fillColor", "10526880");
            WriteShapeProperty("fFilled", "1");
            WriteShapeProperty("fLine", "0");
            WriteShapeProperty("alignHR", "1");
            WriteShapeProperty("dxHeightHR", "30");
            WriteShapeProperty("fStandardHR", "1");
            WriteShapeProperty("fHorizRule", "1");
            WriteShapeProperty("fLayoutInCell", "1");
            this.writer.EndBlock(); 
            #endregion

            writer.WriteControl("picscalex", 907);
            
            writer.WriteControl("picscaley", 6);
            
            writer.WriteControl("picw", 1764);
            
            writer.WriteControl("pich", 882);
            
            writer.WriteControl("picwgoal", 1000);
            
            writer.WriteControl("pichgoal", 500);

            writer.WriteControl("wmetafile", 8);

            // The metafile bytes are written as hex text in chunks, with a line break after each.
            writer.WriteText("010009000003c800000006001c00000000000400000003010800050000000b0200000000050000000c023300c60e040000002e0118001c000000fb02a4ff0000"
                , false);
            writer.WriteLine();
            this.writer.WriteText("000000009001000000ee0440002243616c6962726900000000000000000000000000000000000000000000000000040000002d010000040000002d0100000400"
                , false);
            writer.WriteLine();
            this.writer.WriteText("00002d0100000400000002010100050000000902000000020d000000320a560000000100040000000000c50e3200200036000500000009020000000203000000"
                , false);
            writer.WriteLine();
            this.writer.WriteText("1e0007000000fc020000a0a0a0000000040000002d01010008000000fa02050000000000ffffff00040000002d0102000e00000024030500ffffffffffff3200"
                , false);
            writer.WriteLine();
            this.writer.WriteText("c40e3200c40effffffffffff08000000fa0200000000000000000000040000002d01030007000000fc020000ffffff000000040000002d010400040000002701"
                , false);
            writer.WriteLine();
            this.writer.WriteText("ffff1c000000fb021400090000000000bc02000000ee0102022253797374656d00356b000000708aa18968020000a001000000000000bb139245040000002d010500040000002d010500030000000000"
                , false);
            this.writer.WriteLine();
            writer.EndBlock();
        }

        #endregion

        #region Fields

        /// <summary>
        /// Writes a field group: flddirty and fldlock flags, fldinst with the field's character
        /// format, the field type name and the instruction inlines, optional form data, and fldrslt
        /// with the result inlines. The result inlines are taken with the document's list
        /// numbering, so results that depend on list numbering match the written list labels.
        /// </summary>
        private void WriteField(Field field)
        {
            this.writer.WriteLine();
            this.writer.StartBlock();
            this.writer.WriteControl("field");

            if (field.IsDirty)
            {
                this.Writer.WriteControl("flddirty");
            }
            if (field.IsLocked)
            {
                this.Writer.WriteControl("fldlock");
            }

            this.writer.StartBlock();
            this.writer.WriteControlWithStar("fldinst");
            this.writer.StartBlock();
            this.WriteCharacterFormat(field.CharacterFormat);
            if (field.FieldType != FieldType.None)
            {
                this.writer.WriteText(RtfConvert.FromFieldType(field.FieldType), false);
                this.writer.WriteBlank();
            }
            if (field.InstructionInlines.Count > 0)
            {
                this.WriteInlines(field.InstructionInlines);
            }
            this.writer.EndBlock();
            if (field.HasFormData)
            {
                // Form data is written inside the fldinst destination, after the instruction
                // group.
                this.WriteFormFieldData(field.FormData);
            }
            this.writer.EndBlock();
            this.writer.StartBlock();
            this.writer.WriteControlWithStar("fldrslt");
            var resultInlines = field.GetResultInlines(this.listItems);
            if (resultInlines.Count > 0)
            {
                this.WriteInlines(resultInlines);
            }
            this.writer.EndBlock();
            this.writer.EndBlock();
        }

        /// <summary>
        /// Writes a formfield destination: the type-specific data first, then the help and status
        /// flags, the name, protection when disabled, recalc on exit, the macros, and the help and
        /// status texts. Text, check box and drop-down data are told apart by type; other data
        /// writes only the shared fields.
        /// </summary>
        private void WriteFormFieldData(FormFieldData data)
        {
            this.writer.StartBlock();
            this.writer.WriteControlWithStar("formfield");
            this.writer.StartBlock();

            FormTextData textData = data as FormTextData;
            if (textData != null)
            {
                WriteFormTextData(textData);
            }
            else
            {
                FormCheckBoxData checkBoxData = data as FormCheckBoxData;
                if (checkBoxData != null)
                {
                    WriteFormCheckBoxData(checkBoxData);
                }
                else
                {
                    FormDropDownData dropDownData = data as FormDropDownData;
                    if (dropDownData != null)
                    {
                        WriteFormDropDownData(dropDownData);
                    }
                }
            }

            // ffownhelp and ffownstat are written whenever the matching text is not empty, and the
            // texts themselves follow later in the group.
            if (!string.IsNullOrEmpty(data.HelpText))
            {
                this.writer.WriteControl("ffownhelp");
            }
            if (!string.IsNullOrEmpty(data.StatusText))
            {
                this.writer.WriteControl("ffownstat");
            }
            if (!string.IsNullOrEmpty(data.Name))
            {
                this.writer.StartBlock();
                this.writer.WriteControlWithStar("ffname");
                this.writer.WriteText(data.Name, false);
                this.writer.EndBlock();
            }
            if (!data.Enabled)
            {
                this.Writer.WriteControl("ffprot", 1);
            }
            if (data.CalculateOnExit)
            {
                this.Writer.WriteControl("ffrecalc", 1);
            }
            if (!string.IsNullOrEmpty(data.EntryMacro))
            {
                this.writer.StartBlock();
                this.writer.WriteControlWithStar("ffentrymcr");
                this.writer.WriteText(data.EntryMacro, false);
                this.writer.EndBlock();
            }
            if (!string.IsNullOrEmpty(data.ExitMacro))
            {
                this.writer.StartBlock();
                this.writer.WriteControlWithStar("ffexitmcr");
                this.writer.WriteText(data.ExitMacro, false);
                this.writer.EndBlock();
            }
            if (!string.IsNullOrEmpty(data.HelpText))
            {
                this.writer.StartBlock();
                this.writer.WriteControlWithStar("ffhelptext");
                this.writer.WriteText(data.HelpText, false);
                this.writer.EndBlock();
            }
            if (!string.IsNullOrEmpty(data.StatusText))
            {
                this.writer.StartBlock();
                this.writer.WriteControlWithStar("ffstattext");
                this.writer.WriteText(data.StatusText, false);
                this.writer.EndBlock();
            }
            this.writer.EndBlock();
            this.writer.EndBlock();
        }

        /// <summary>
        /// Text form fields write fftype 0 and their text type; ffmaxlen is skipped when the
        /// maximum length is int.MaxValue, and the default text and format are written only when
        /// not empty.
        /// </summary>
        private void WriteFormTextData(FormTextData data)
        {
            this.Writer.WriteControl("fftype", 0);
            this.Writer.WriteControl("fftypetxt", RtfConvert.FromFormFieldTextType(data.TextType));
            if(data.MaximumLength != int.MaxValue)
            {
                this.Writer.WriteControl("ffmaxlen", data.MaximumLength);
            }
            if(!string.IsNullOrEmpty(data.DefaultValue))
            {
                this.writer.StartBlock();
                this.writer.WriteControlWithStar("ffdeftext");
                this.writer.WriteText(data.DefaultValue, false);
                this.writer.EndBlock();
            }
            if(!string.IsNullOrEmpty(data.ValueFormat))
            {
                this.writer.StartBlock();
                this.writer.WriteControlWithStar("ffformat");
                this.writer.WriteText(data.ValueFormat, false);
                this.writer.EndBlock();
            }
        }

        /// <summary>
        /// Check boxes write fftype 1 and their result as 1 or 0, or 25 when no value is set. A set
        /// size writes ffsize 1 and the size in half points; the default state is always written.
        /// </summary>
        private void WriteFormCheckBoxData(FormCheckBoxData data)
        {
            this.Writer.WriteControl("fftype", 1);
            if(data.Value.HasValue)
            {
                this.Writer.WriteControl("ffres", data.Value.Value ? 1 : 0);
            }
            else
            {
                this.Writer.WriteControl("ffres", 25);
            }
            this.Writer.WriteControl("fftypetxt", 0);
            if(data.Size.HasValue)
            {
                this.Writer.WriteControl("ffsize", 1);
                this.Writer.WriteControl("ffhps", RtfUtilities.ToRtfUnit(data.Size.Value, RtfUnit.HalfPts));
            }
            this.Writer.WriteControl("ffdefres", data.DefaultValue ? 1 : 0);
        }

        /// <summary>
        /// Drop-downs write fftype 2, the selected index or 25 when none is selected, the list box
        /// flag, the default index, and one ffl group per item in order.
        /// </summary>
        private void WriteFormDropDownData(FormDropDownData data)
        {
            this.Writer.WriteControl("fftype", 2);
            if(data.SelectedItemIndex.HasValue)
            {
                this.Writer.WriteControl("ffres", data.SelectedItemIndex.Value);
            }
            else
            {
                this.Writer.WriteControl("ffres", 25);
            }
            this.Writer.WriteControl("fftypetxt", 0);
            this.Writer.WriteControl("ffhaslistbox");
            this.Writer.WriteControl("ffdefres", data.DefaultItemIndex);

            foreach(var item in data.Items)
            {
                this.writer.StartBlock();
                this.writer.WriteControlWithStar("ffl");
                this.writer.WriteText(item, false);
                this.writer.EndBlock();
            }
        }

        #endregion

        /// <summary>
        /// A hyperlink is turned into an equivalent field and written with the field path.
        /// </summary>
        private void WriteHyperlink(Hyperlink hyperlink)
        {
            WriteField(RtfWriterHelper.ConvertHyperlinkToField(hyperlink));
        }

        /// <summary>
        /// Bookmark start and end each write a starred destination holding the bookmark name.
        /// </summary>
        private void WriteBookmarkStart(BookmarkStart bookmark)
        {
            this.writer.StartBlock();
            this.writer.WriteControlWithStar("bkmkstart");
            this.writer.WriteText(bookmark.Name, false);
            this.writer.EndBlock();
        }

        private void WriteBookmarkEnd(BookmarkEnd bookmark)
        {
            this.writer.StartBlock();
            this.writer.WriteControlWithStar("bkmkend");
            this.writer.WriteText(bookmark.Name, false);
            this.writer.EndBlock();
        }

        /// <summary>
        /// Finds the first note mark special character in the note's paragraphs, writes it in the
        /// main text before the footnote group, then writes the note blocks at nesting level 0.
        /// Endnotes add ftnalt. If no note mark is found, only the footnote group is written.
        /// </summary>
        private void WriteFootnote(Note note)
        {
            SpecialCharacter noteMark = null;
            foreach (var block in note.Blocks)
            {
                Paragraph paragraph = block as Paragraph;
                if (paragraph != null)
                {
                    foreach (var inline in paragraph.Inlines)
                    {
                        SpecialCharacter specialCharacter = inline as SpecialCharacter;
                        if (specialCharacter != null && specialCharacter.CharacterType == SpecialCharacterType.NoteMark)
                        {
                            noteMark = specialCharacter;
                            break;
                        }
                    }
                    if (noteMark != null)
                    {
                        break;
                    }
                }
            }
            if (noteMark != null)
            {
                this.WriteSpecialCharacter(noteMark);
            }
            this.writer.StartBlock();
            this.writer.WriteControl("footnote");
            if (note.NoteType == NoteType.Endnote)
            {
                this.writer.WriteControl("ftnalt");
            }
            this.WriteBlocks(note.Blocks, 0);
            this.writer.EndBlock();
        }

        /// <summary>
        /// Preserved shape content is checked first and written as a shape. Preserved inline
        /// content is written raw through WritePlainText with a line before it and a blank after
        /// it; a tag of any other type writes nothing.
        /// </summary>
        private void WritePreservedInline(PreservedInline preservedInline)
        {
            RtfPreservedShapeContent preservedShapeContent = preservedInline.Tag as RtfPreservedShapeContent;
            if (preservedShapeContent != null)
            {
                this.WritePreservedShapeContent(preservedShapeContent);
                return;
            }
            RtfPreservedInlineContent preservedInlineContent = preservedInline.Tag as RtfPreservedInlineContent;
            if (preservedInlineContent != null)
            {
                this.writer.WriteLine();
                this.writer.WritePlainText(preservedInlineContent.Content);
                this.writer.WriteBlank();
            }
        }

        /// <summary>
        /// Writes the border style keyword, and for styles other than None the color (when found in
        /// ColorTable) and the width in twips.
        /// </summary>
        protected void WriteBorder(SingleBorder border)
        {
            this.writer.WriteControl(RtfConvert.FromBorderStyle(border.Style));
            if (border.Style != BorderStyle.None)
            {
                Color color = border.Color;
                int colorIndex;
                if (!color.IsEmpty 
                    && this.ColorTable.TryGetValue(border.Color, out colorIndex) && colorIndex >= 0)
                {
                    this.writer.WriteControl("brdrcf", colorIndex);
                }
                this.writer.WriteControl("brdrw", RtfUtilities.ToRtfUnit(border.Width, RtfUnit.Twips));
            }
        }
    }
}
