/*
 * Converts a document-model table into a rendering-model PreFormattedTable, or returns null when
 * the result holds nothing. The public Convert gives content-less cells a temporary paragraph and
 * builds a per-cell content converter. The private Convert then builds table, column and row
 * formats and places each source cell on a grid, skipping slots already taken by content or by
 * merges. After all rows are placed it trims trailing empty columns, strips borders from empty
 * grid cells and adjusts row flags. The optional WidthSetter callback writes widths back into the
 * source table, and the converter's IsUnderFirstCell flag is switched on only while the first
 * row's first cell is converted.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Tables;

using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Tracking;

namespace RalsaLin.Office.Document.Rendering
{
    internal static class TableConverter
    {
        #region Interface

        public static PreFormattedTable Convert(Document.Tables.Table table, DocumentConverter documentConverter)
        {
            // This mutates the source table itself, and it runs before any cell is inspected.
            if (documentConverter.options.TrimExcessTableCellSpans)
                table.TrimExcessColumnSpans();

            // Cells with no blocks get a temporary paragraph in the converter's default paragraph
            // style, so their converted content starts from a paragraph; the cells are recorded so
            // the paragraph can be taken out again after conversion.
            List<TableCell> pseudoEmptyCells = new List<TableCell>();
            foreach (TableRow tableRow in table.Rows)
            {
                foreach (TableCell tableCell in tableRow.Cells)
                {
                    if (tableCell.Blocks.Count == 0)
                    {
                        tableCell.Blocks.Add(new Paragraph(table.Document)
                        {
                            ParagraphFormat = { Style = documentConverter.DefaultParagraphStyle }
                        });
                        pseudoEmptyCells.Add(tableCell);
                    }
                }
            }
            // The private Convert calls this once per placed cell, passing the PreFormattedTable
            // as parent; a null or empty block collection yields an empty element list.
            Func<PreFormattedTable, BlockCollection, DocumentElements> cellContentConverter = (parent, cellBlocks) =>
            {
                DocumentElements result = new DocumentElements(parent);
                if (cellBlocks != null && cellBlocks.Count > 0)
                    documentConverter.ConvertBlocks(cellBlocks, result);
                // last paragraph not allowed after last table
                if (result.Count >= 2 &&
                    result[result.Count - 2] is External.Rendering.DocumentObjectModel.Tables.Table &&
                    result.Last is External.Rendering.DocumentObjectModel.Paragraph &&
                    (result.Last as External.Rendering.DocumentObjectModel.Paragraph).Elements.Count <= 0)
                {
                    // The trailing paragraph is dropped only when it has no elements and directly
                    // follows a table, e.g. converted [table, empty paragraph] becomes [table].
                    result.RemoveLast();
                }
                return result;
            };
            // The padded cells are still in place here, so their temporary paragraphs get
            // converted too.
            PreFormattedTable preFormattedTable = Convert(table, cellContentConverter, documentConverter);
            
            // Clear empties the whole collection, which leaves these cells as empty as before,
            // because each held only the temporary paragraph.
            foreach (TableCell pseudoEmptyCell in pseudoEmptyCells)
                pseudoEmptyCell.Blocks.Clear();

            // Null when the converted table turned out empty.
            return preFormattedTable;
        }

        #endregion
        #region Implementation

        /// <summary>
        /// Converts a throwaway 1x1 table holding one empty paragraph, so the paragraph goes
        /// through the same conversion as cell content, then returns the format of the first
        /// converted element; the cast throws if that element is not a paragraph.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.ParagraphFormat GetTableDefaultParagraphFormat(PreFormattedTable exTable, DocumentModel document, DocumentConverter documentConverter)
        {
            DocumentElements contentBlocks = new DocumentElements(exTable);
            Document.Tables.Table tableForParagraphFormat = new Document.Tables.Table(document, new TableRow[]
            {
                new TableRow(document, new TableCell[]
                {
                    new TableCell(document, new Block[]
                    {
                        new Paragraph(document)
                    } )
                } )
            } );
            documentConverter.ConvertBlocks(tableForParagraphFormat.Rows[0].Cells[0].Blocks, contentBlocks);
            External.Rendering.DocumentObjectModel.Paragraph firstParagraph = (External.Rendering.DocumentObjectModel.Paragraph)contentBlocks.First;
            return firstParagraph.Format;
        }

        /// <summary>
        /// Builds the rendering table row by row into a grid; the grid position of a cell comes
        /// from the slots already filled by earlier cells and by vertical merges from rows above,
        /// not from its index in the source row.
        /// </summary>
        private static PreFormattedTable Convert(Document.Tables.Table table, Func<PreFormattedTable, BlockCollection, DocumentElements> cellContentConverter, DocumentConverter documentConverter)
        {
            PaginatorOptions options = documentConverter.options;
            PreFormattedTable preFormattedTable = new PreFormattedTable
            {
                Format = ConvertTableFormat(table.TableFormat),
                WidthSetter = options.UpdateTableCellWidths || options.UpdateTableColumnWidths || options.UpdateTableWidth ? (Action<double[]>)
                    (columnWidths =>
                    {
                        // Grows only while columns are rewritten; it stays 0 otherwise and is
                        // summed again below.
                        double columnTotalWith = 0;
                        if (options.UpdateTableColumnWidths)
                        {
                            // Existing columns are discarded and rebuilt from the given widths,
                            // one column per value.
                            table.Columns.Clear();
                            foreach (double width in columnWidths)
                            {
                                table.Columns.Add(new TableColumn(width));
                                columnTotalWith += width;
                            }
                        }
                        if (options.UpdateTableCellWidths)
                        {
                            foreach (TableRow tableRow in table.Rows)
                            {
                                foreach (TableCell tableCell in tableRow.Cells)
                                {
                                    double corespondingColumnsTotalWidth = 0;
                                    // A cell's width is the sum of the columns it spans, e.g.
                                    // ColumnIndex 1 and ColumnSpan 2 with widths [50, 80, 70]
                                    // gives 80 + 70 = 150 pt.
                                    for (int i = 0; i < tableCell.ColumnSpan; i++)
                                        corespondingColumnsTotalWidth += columnWidths[tableCell.ColumnIndex + i];
                                    tableCell.CellFormat.PreferredWidth = new TableWidth(corespondingColumnsTotalWidth, TableWidthUnit.Point);
                                }
                            }
                        }
                        if (options.UpdateTableWidth)
                        {
                            // Zero here means the columns were not rewritten, so the total is
                            // summed again, e.g. [50, 80, 70] gives 200 pt.
                            if (columnTotalWith == 0)
                                foreach (double width in columnWidths)
                                    columnTotalWith += width;
                            table.TableFormat.PreferredWidth = new TableWidth(columnTotalWith, TableWidthUnit.Point);
                        }
                    }
                ) : null
            };
            // The table must exist first, because it serves as the parent of the probe content.
            preFormattedTable.DefaultParagraphFormat = GetTableDefaultParagraphFormat(preFormattedTable, table.Document, documentConverter);
            // Column widths come from the source columns' preferred widths, taken as points.
            for (int i = 0; i < table.Columns.Count; i++)
            {
                preFormattedTable.GetOrCreateColumn(i).Format = new External.Rendering.DocumentObjectModel.Tables.ColumnFormat()
                {
                    Width = new External.Rendering.DocumentObjectModel.Width(table.Columns[i].PreferredWidth, WidthUnit.Point)
                };
            }
            for (int i = 0; i < table.Rows.Count; i++)
            {
                TableRow tableRow = table.Rows[i];
                TableRowFormat tableRowFormat = tableRow.RowFormat;
                // Hidden rows are not converted, and neither are deleted rows when deletions are
                // not shown.
                if (tableRowFormat.Hidden)
                    continue;
                if (!table.Document.RevisionOptions.ShowDeletions && tableRow.Revision?.RevisionType == RevisionType.Delete)
                    continue;
                External.Rendering.DocumentObjectModel.Tables.Row row = preFormattedTable.GetOrCreateRow(i);
                // Only tables that sit in a section, directly or through block content controls,
                // can have header rows.
                row.Format = ConvertRowFormat(tableRowFormat, IsTableParentSection(table));
                row.TableOverrideFormat = ConvertTableOverrideFormat(tableRow.TableOverrideFormat);
                int cellCountInRow = 0; // не учитываем GridBefore и GridAfter
                int columnIndex = 0;  // учитываем GridBefore и GridAfter

                // A GridBefore placeholder takes the first free slots and moves columnIndex past
                // them before the real cells are placed.
                AddGridBeforeOrAfter(i, ref columnIndex, tableRowFormat.GridBefore, tableRowFormat.WBefore, preFormattedTable);
                row.Format.GridBefore = tableRowFormat.GridBefore;
                // Each source cell goes into the next free slot at or after columnIndex, so slots
                // covered by a vertical merge from a row above are skipped.
                for (; cellCountInRow < tableRow.Cells.Count; cellCountInRow++)
                {
                    External.Rendering.DocumentObjectModel.Tables.Cell nextEmptyCell = GetNextEmptyCell(preFormattedTable, i, columnIndex);
                    TableCell tableCell = tableRow.Cells[cellCountInRow];
                    nextEmptyCell.Format = ConvertCellFormat(tableCell.CellFormat, tableRow.Revision);
                    // The flag is raised only for the first row's first cell and lowered right
                    // after its content is converted.
                    bool isFirstCell = i == 0 && cellCountInRow == 0;
                    if (isFirstCell)
                        documentConverter.IsUnderFirstCell = true;
                    nextEmptyCell.Content = new PreFormattedCellContent(cellContentConverter(preFormattedTable, tableCell.Blocks));
                    if (isFirstCell)
                        documentConverter.IsUnderFirstCell = false;
                    // The requested spans are passed as extra columns and rows; SetMerge may
                    // shorten the rightward span.
                    if (tableCell.ColumnSpan > 1 || tableCell.RowSpan > 1)
                        SetMerge(nextEmptyCell, tableCell.ColumnSpan - 1, tableCell.RowSpan - 1);
                    // The index moves past the merge width actually applied, e.g. ColumnSpan 3
                    // that is not shortened gives MergeRight 2, so columnIndex grows by 3.
                    columnIndex += nextEmptyCell.MergeRight + 1;
                }

                // A GridAfter placeholder fills the slots after the row's last real cell.
                AddGridBeforeOrAfter(i, ref columnIndex, tableRowFormat.GridAfter, tableRowFormat.WAfter, preFormattedTable);
                row.Format.GridAfter = tableRowFormat.GridAfter;
            }
            // These clean-up passes run only after every row is placed, because they scan the
            // whole grid.
            DeleteEmptyColumns(preFormattedTable);
            SetEmptyCellsBorders(preFormattedTable);
            foreach (External.Rendering.DocumentObjectModel.Tables.Row row in preFormattedTable.Rows)
                AdjustRowFormat(row);
            // Callers get null instead of a table with no content.
            return preFormattedTable.IsEmpty ? null : preFormattedTable;
        }

        /// <summary>
        /// Walks up from the table through enclosing block content controls and returns true as
        /// soon as one of them, or the table itself, has a Section as parent; e.g. a table inside a
        /// content control inside a section gives true, while a table whose parent is something
        /// else, such as a cell, gives false.
        /// </summary>
        private static bool IsTableParentSection(Document.Tables.Table table)
        {
            for (Element currentParent = table; currentParent != null; currentParent = currentParent.Parent as CustomMarkups.BlockContentControl)
            {
                if (currentParent.Parent is Section)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// A count of 0 adds nothing; otherwise one borderless cell with an empty background and
        /// the given width is merged across gridCount slots, e.g. a count of 2 gives MergeRight 1
        /// and moves columnIndex by 2 unless the merge is shortened.
        /// </summary>
        private static void AddGridBeforeOrAfter(int i, ref int columnIndex, int gridCount, TableWidth gridWidth, PreFormattedTable preFormattedTable)
        {
            if (gridCount > 0)
            {
                External.Rendering.DocumentObjectModel.Tables.Cell nextEmptyCell = GetNextEmptyCell(preFormattedTable, i, columnIndex);
                TableCellFormat gridBeforeFormat = new TableCellFormat();
                gridBeforeFormat.BackgroundColor = Color.Empty;
                gridBeforeFormat.Borders.SetBorders(MultipleBorderTypes.All, BorderStyle.None, Color.Empty, 0.0);
                gridBeforeFormat.PreferredWidth = gridWidth;
                nextEmptyCell.Format = ConvertCellFormat(gridBeforeFormat);
                if (gridCount > 1)
                    SetMerge(nextEmptyCell, gridCount - 1, 0);
                columnIndex += nextEmptyCell.MergeRight + 1;
            }
        }

        /// <summary>
        /// Scans rightward from the given column, creating cells as needed, and jumps over a
        /// horizontal merge in one step, e.g. an occupied cell at column 0 with MergeRight 1 sends
        /// the scan to column 2.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.Tables.Cell GetNextEmptyCell(External.Rendering.DocumentObjectModel.Tables.Table table, int row, int column)
        {
            External.Rendering.DocumentObjectModel.Tables.Cell cell;
            while (!IsCellEmpty(cell = table.GetOrCreateCell(row, column)))
                column += (cell.MergeRight > 0 ? cell.MergeRight : 0) + 1;
            return cell;
        }

        /// <summary>
        /// Shortens a rightward merge so it stops before the first occupied cell, e.g. mergeRight 2
        /// with column +2 occupied returns 1, and with column +1 occupied returns 0.
        /// </summary>
        private static int CoerceMergeRight(External.Rendering.DocumentObjectModel.Tables.Cell cell, int mergeRight)
        {
            for (int col = 1; col <= mergeRight; col++)
            {
                if (!IsCellEmpty(cell.Table.GetOrCreateCell(cell.Row.Index, cell.Column.Index + col)))
                    return col - 1;
            }
            return mergeRight;
        }

        /// <summary>
        /// After merging, every covered cell takes borders from the origin: left only in the first
        /// column, right only in the last, top only in the first row, bottom in every row, with
        /// Border.Empty elsewhere; each covered cell also takes the origin's background.
        /// </summary>
        private static void SetMerge(External.Rendering.DocumentObjectModel.Tables.Cell cell, int mergeRight, int mergeDown)
        {
            mergeRight = CoerceMergeRight(cell, mergeRight);
            // The span has to be shortened before this call, so the merge never covers a cell that
            // is already occupied.
            cell.Table.SetMerge(cell, mergeRight, mergeDown);
            for (int row = 0; row <= mergeDown; row++)
            {
                for (int col = 0; col <= mergeRight; col++)
                {
                    if (row != 0 || col != 0)
                    {
                        External.Rendering.DocumentObjectModel.Tables.Cell cell2 = cell.Table[cell.Row.Index + row, cell.Column.Index + col];
                        cell2.Format = cell2.Format.SetBorders(col == 0 ? cell.Format.GetBorder(Side.Left) : Border.Empty,
                            col == mergeRight ? cell.Format.GetBorder(Side.Right) : Border.Empty,
                            row == 0 ? cell.Format.GetBorder(Side.Top) : Border.Empty,
                            cell.Format.GetBorder(Side.Bottom)).SetBackground(cell.Format.Background);
                    }
                }
            }
        }

        /// <summary>
        /// A slot is free only when it has no content and is not covered by a merge; both placement
        /// and clean-up use this test.
        /// </summary>
        private static bool IsCellEmpty(External.Rendering.DocumentObjectModel.Tables.Cell cell)
        {
            return cell.Content.IsEmpty && !cell.IsMergeCovered;
        }

        /// <summary>
        /// Finds the rightmost column holding a non-empty cell in any row and removes every column
        /// after it, e.g. 5 columns with the last used index 2 lose two; if every cell is empty,
        /// the index stays -1 and all columns are removed.
        /// </summary>
        private static void DeleteEmptyColumns(External.Rendering.DocumentObjectModel.Tables.Table table)
        {
            int lastNotEmptyColumnIndex = -1;
            for (int i = 0; i < table.Rows.Count; i++)
                for (int j = 0; j < table.Columns.Count; j++)
                    if (!IsCellEmpty(table[i, j]) && j > lastNotEmptyColumnIndex)
                        lastNotEmptyColumnIndex = j;
            for (int i = table.Columns.Count - 1; i > lastNotEmptyColumnIndex; i--)
                table.RemoveLastColumn();
        }

        /// <summary>
        /// Grid slots that nothing was placed in, such as the trailing slots of shorter rows, lose
        /// all four borders.
        /// </summary>
        private static void SetEmptyCellsBorders(External.Rendering.DocumentObjectModel.Tables.Table table)
        {
            for (int irow = 0; irow < table.Rows.Count; irow++)
                for (int jcol = 0; jcol < table.Columns.Count; jcol++)
                {
                    External.Rendering.DocumentObjectModel.Tables.Cell cell = table[irow, jcol];
                    if (IsCellEmpty(cell))
                        cell.Format = cell.Format.SetBorders(Border.None, Border.None, Border.None, Border.None);
                }
        }

        /// <summary>
        /// Runs on rows in order, so a header row whose previous row is not a header is demoted,
        /// which keeps header rows only in an unbroken run from the first row.
        /// </summary>
        private static void AdjustRowFormat(External.Rendering.DocumentObjectModel.Tables.Row row)
        {
            if (!row.IsFirst && !row.Table.Rows[row.Index - 1].Format.IsHeader)
                row.Format.IsHeader = false;

            // Header rows and rows of exact height are never split across pages.
            if (row.Format.IsHeader || row.Format.Height.Rule == RowHeightRule.Exact)
                row.Format.IsBreakable = false;

            if (!row.Cells.Any())
                return;
            // Page-break and keep-with-next flags come from the first paragraph of the first cell,
            // or of its merge origin if that cell is covered.
            External.Rendering.DocumentObjectModel.Tables.Cell firstCell = row.Cells.First().MergeOriginOrSelf;
            row.Format.BreakBefore = IsCellContentPageBreakBefore(firstCell.Content);
            row.Format.KeepWithNext = IsCellContentKeepWithNext(firstCell.Content);
            foreach (External.Rendering.DocumentObjectModel.Tables.Cell cell in row.Cells)
            {
                if (!cell.IsMergeCovered)
                {
                    // A header cell merged downward makes every row it spans a header; since later
                    // rows are visited afterwards with a header row above them, they are not
                    // demoted.
                    if (row.Format.IsHeader && cell.MergeDown > 0)
                        for (int i = 0; i <= cell.MergeDown; i++)
                            row.Table.Rows[row.Index + i].Format.IsHeader = true;
                    // Cells with vertical text keep every row they span from breaking.
                    if (cell.Format.TextDirection != TextDirection.LeftToRight)
                        for (int i = 0; i <= cell.MergeDown; i++)
                            row.Table.Rows[row.Index + i].Format.IsBreakable = false;
                }
            }
        }

        /// <summary>
        /// False when the content has no leading paragraph.
        /// </summary>
        private static bool IsCellContentPageBreakBefore(CellContent content)
        {
            External.Rendering.DocumentObjectModel.Paragraph firstParagraph = GetFirstDescendantAsParagraph(content.Elements);
            return firstParagraph != null && firstParagraph.Format.PageBreakBefore;
        }

        /// <summary>
        /// False when the content has no leading paragraph.
        /// </summary>
        private static bool IsCellContentKeepWithNext(CellContent content)
        {
            External.Rendering.DocumentObjectModel.Paragraph firstParagraph = GetFirstDescendantAsParagraph(content.Elements);
            return firstParagraph != null && firstParagraph.Format.KeepWithNext;
        }

        /// <summary>
        /// Returns the first element if it is a paragraph; for a leading non-empty table it
        /// recurses into the merge origin of that table's first cell, and for any other case it
        /// returns null.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.Paragraph GetFirstDescendantAsParagraph(DocumentElements elements)
        {
            if (elements != null && elements.Count > 0)
            {
                DocumentElement content = elements.First;
                External.Rendering.DocumentObjectModel.Paragraph paragraph = content as External.Rendering.DocumentObjectModel.Paragraph;
                if (paragraph != null)
                    return paragraph;
                External.Rendering.DocumentObjectModel.Tables.Table table = content as External.Rendering.DocumentObjectModel.Tables.Table;
                if (table != null && !table.IsEmpty)
                    return GetFirstDescendantAsParagraph(table.Rows.First().Cells.First().MergeOriginOrSelf.Content.Elements);
            }
            return null;
        }

        /// <summary>
        /// A zero width with an explicit unit and no auto-fit is turned into auto, e.g. 0 pt
        /// becomes 0 auto; borders are collapsed only when no default cell spacing is set, and the
        /// spacing is then 0.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.Tables.TableFormat ConvertTableFormat(Document.Tables.TableFormat tableFormat)
        {
            bool automaticallyResizeToFitContents = tableFormat.AutomaticallyResizeToFitContents;
            TableWidth tableWidth = tableFormat.PreferredWidth;
            if (tableWidth.Value == 0 && tableWidth.Unit != TableWidthUnit.Auto && !automaticallyResizeToFitContents)
                tableWidth = new TableWidth(0, TableWidthUnit.Auto);

            return new External.Rendering.DocumentObjectModel.Tables.TableFormat
            {
                CollapsedBorders = !tableFormat.HasDefaultCellSpacing,
                CellSpacing = tableFormat.HasDefaultCellSpacing ? tableFormat.DefaultCellSpacing : 0,
                Borders = DocumentConverterHelper.Convert(new External.Rendering.DocumentObjectModel.Tables.TableBorders(), tableFormat.Borders),
                CellPadding = DocumentConverterHelper.ConvertPadding(tableFormat.DefaultCellPadding),
                AutoFit = automaticallyResizeToFitContents,
                Width = ConvertWidth(tableWidth),
                Alignment = DocumentConverterHelper.Convert(tableFormat.Alignment, tableFormat.RightToLeft),
                LeftIndent = tableFormat.IndentFromLeft,
                Background = DocumentConverterHelper.Convert(tableFormat.BackgroundColor),
                RightToLeft = tableFormat.RightToLeft
            };
        }

        /// <summary>
        /// Override borders are null unless at least one border is set in the override data.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.Tables.TableOverrideFormat ConvertTableOverrideFormat(Document.Tables.TableOverrideFormat tableOverrideFormat)
        {
            External.Rendering.DocumentObjectModel.Tables.TableOverrideFormat result = new External.Rendering.DocumentObjectModel.Tables.TableOverrideFormat();

            var borders = tableOverrideFormat.Data.Borders;
            result.Borders = borders.HasSomeBorder ? DocumentConverterHelper.Convert(new External.Rendering.DocumentObjectModel.Tables.TableBorders(), tableOverrideFormat.Borders) : null;

            return result;
        }

        /// <summary>
        /// The revision defaults to null, as in grid placeholders, which leaves the background
        /// color unchanged.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.Tables.CellFormat ConvertCellFormat(TableCellFormat cellFormat, Revision revision = null)
        {
            MultipleBorders borders = cellFormat.Borders;
            return new External.Rendering.DocumentObjectModel.Tables.CellFormat(
                DocumentConverterHelper.Convert(borders.GetBorder(SingleBorderType.Left)),
                DocumentConverterHelper.Convert(borders.GetBorder(SingleBorderType.Right)),
                DocumentConverterHelper.Convert(borders.GetBorder(SingleBorderType.Top)),
                DocumentConverterHelper.Convert(borders.GetBorder(SingleBorderType.Bottom)),
                DocumentConverterHelper.Convert(borders.GetBorder(SingleBorderType.DiagonalDown)),
                DocumentConverterHelper.Convert(borders.GetBorder(SingleBorderType.DiagonalUp)),
                DocumentConverterHelper.ConvertPadding(cellFormat.Padding), ConvertWidth(cellFormat.PreferredWidth),
                DocumentConverterHelper.ConvertVerticalAlignment(cellFormat.VerticalAlignment),
                ConvertTextDirection(cellFormat.TextDirection),
                DocumentConverterHelper.Convert(GetCellBackgroundColor(cellFormat.BackgroundColor, revision)),
                cellFormat.WrapText, cellFormat.FitText, cellFormat.HideMark);
        }

        /// <summary>
        /// A row revision replaces the cell background with the inserted-cells or deleted-cells
        /// color, but only when the document shows that kind of revision; without a revision, a
        /// revised element or its document, the color is returned as given.
        /// </summary>
        private static Color GetCellBackgroundColor(Color color, RalsaLin.Office.Document.Tracking.Revision revision)
        {
            if (revision?.RevisedElement?.Document == null)
                return color;
            RevisionOptions ro = revision.RevisedElement.Document.RevisionOptions;
            if (revision.RevisionType == RevisionType.Insert && revision.RevisedElement.Document.RevisionOptions.ShowInsertions)
                return RevisionOptions.ConvertRevisionColor(ro.InsertedCellsColor);
            if (revision.RevisionType == RevisionType.Delete && revision.RevisedElement.Document.RevisionOptions.ShowDeletions)
                return RevisionOptions.ConvertRevisionColor(ro.DeletedCellsColor);
            return color;
        }

        /// <summary>
        /// The header flag holds only when the row repeats on each page and the table sits in a
        /// section.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.Tables.RowFormat ConvertRowFormat(TableRowFormat rowFormat, bool isTableParentSection)
        {
            return new External.Rendering.DocumentObjectModel.Tables.RowFormat
            {
                Height = ConvertRowHeight(rowFormat.Height),
                IsBreakable = rowFormat.AllowBreakAcrossPages,
                IsHeader = rowFormat.RepeatOnEachPage & isTableParentSection
            };
        }

        private static External.Rendering.DocumentObjectModel.Tables.RowHeight ConvertRowHeight(TableRowHeight rowHeight)
        {
            return new External.Rendering.DocumentObjectModel.Tables.RowHeight(rowHeight.Value, ConvertRowHeightRule(rowHeight.Rule));
        }

        /// <summary>
        /// Any rule other than the three handled throws NotSupportedException.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.Tables.RowHeightRule ConvertRowHeightRule(TableRowHeightRule rowHeightRule)
        {
            switch (rowHeightRule)
            {
                case TableRowHeightRule.Auto: return External.Rendering.DocumentObjectModel.Tables.RowHeightRule.Auto;
                case TableRowHeightRule.AtLeast: return External.Rendering.DocumentObjectModel.Tables.RowHeightRule.AtLeast;
                case TableRowHeightRule.Exact: return External.Rendering.DocumentObjectModel.Tables.RowHeightRule.Exact;
                default: throw new NotSupportedException();
            }
        }

        /// <summary>
        /// Percentages are divided by 100, e.g. 50 percent becomes 0.5 in WidthUnit.Percent; other
        /// units keep their value.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.Width ConvertWidth(TableWidth width)
        {
            return new External.Rendering.DocumentObjectModel.Width(width.Unit == TableWidthUnit.Percentage ? width.Value / 100 : width.Value, ConvertWidthUnit(width.Unit));
        }

        /// <summary>
        /// Any unit other than the three handled throws NotSupportedException.
        /// </summary>
        private static WidthUnit ConvertWidthUnit(TableWidthUnit unit)
        {
            switch (unit)
            {
                case TableWidthUnit.Auto: return WidthUnit.Auto;
                case TableWidthUnit.Point: return WidthUnit.Point;
                case TableWidthUnit.Percentage: return WidthUnit.Percent;
                default: throw new NotSupportedException();
            }
        }

        /// <summary>
        /// All three top-to-bottom variants map to the same rendering direction; any value not
        /// handled throws NotSupportedException.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.TextDirection ConvertTextDirection(TableCellTextDirection textDirection)
        {
            switch (textDirection)
            {
                case TableCellTextDirection.LeftToRight: return TextDirection.LeftToRight;
                case TableCellTextDirection.TopToBottom:
                case TableCellTextDirection.TopToBottomEastAsian:
                case TableCellTextDirection.TopToBottomEastAsianLeft: return TextDirection.TopToBottom;
                case TableCellTextDirection.BottomToTop: return TextDirection.BottomToTop;
                default: throw new NotSupportedException();
            }
        }

        #endregion
    }
}
