/*
 * Converts a document-model table into a pre-formatted table of the external rendering object
 * model. The public Convert fills each empty source cell with a default-styled paragraph and
 * converts the table through a delegate that runs the converter's block conversion per cell; it
 * then removes those paragraphs again. The private Convert builds the grid row by row. A column
 * cursor and GetNextEmptyCell place each source cell in the next free grid slot, skipping slots
 * covered by merges from earlier rows. It then trims trailing empty columns, strips borders from
 * empty slots and fixes row flags. An optional WidthSetter callback writes the measured column
 * widths back into the source table.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Tables;

using RalsaLin.Document.CustomMarkups;
using RalsaLin.Document.Tables;
using RalsaLin.Document.Tracking;
using External.Fixed.Structure;

namespace RalsaLin.Document.Rendering
{
  static class TableConverter
  {
    public static External.Rendering.DocumentObjectModel.Tables.PreFormattedTable Convert(RalsaLin.Document.Tables.Table table, DocumentConverter documentConverter)
    {
      // TrimExcessColumnSpans changes the source table itself, and it runs before any cell is
      // placed so the grid below is built from the trimmed spans.
      if (documentConverter.options.TrimExcessTableCellSpans)
        table.TrimExcessColumnSpans();

      // Cells that receive a placeholder paragraph are remembered so the source table can be put
      // back as it was once conversion is done.
      var emptyCellBlocks = new List<RalsaLin.Document.Tables.TableCell>();
      foreach (var row in table.Rows)
      {
        foreach (var cell in row.Cells)
        {
          if (cell.Blocks.Count == 0)
          {
            // The placeholder gives the cell converted content, so it is not treated as an empty
            // slot by IsCellEmpty and keeps the height of one line in the default paragraph style.
            cell.Blocks.Add(new Paragraph(table.Document) { ParagraphFormat = { Style = documentConverter.DefaultParagraphStyle } });
            emptyCellBlocks.Add(cell);
          }
        }
      }

      // The delegate receives the grid table as the parent of the new content and the source
      // cell's blocks, and returns that cell's converted elements.
      var cellContentConverter = new Func<PreFormattedTable, BlockCollection, DocumentElements>((parent, cellBlocks) =>
      {
        var cellContent = new DocumentElements(parent);
        if (cellBlocks != null && cellBlocks.Count > 0)
          documentConverter.ConvertBlocks(cellBlocks, cellContent);

        // A nested table followed by an empty paragraph loses the paragraph. For example, content
        // [Table, Paragraph with no elements] becomes [Table]; a trailing paragraph with elements
        // is kept.
        if (cellContent.Count >= 2 && cellContent[cellContent.Count - 2] is External.Rendering.DocumentObjectModel.Tables.Table)
        {
          var par = cellContent.Last as External.Rendering.DocumentObjectModel.Paragraph;
          if (par != null && par.Elements.Count <= 0)
            cellContent.RemoveLast();
        }

        return cellContent;
      });
      var preFormattedTable = Convert(table, cellContentConverter, documentConverter);

      // Clearing happens only after the whole grid is converted, because the cell content
      // conversion reads these Blocks.
      foreach (var cell in emptyCellBlocks)
        cell.Blocks.Clear();

      return preFormattedTable;
    }

    /// <summary>
    /// Converts a throwaway one-cell table holding one empty paragraph with the same block
    /// conversion, then reads the format of the first produced element. The result is the paragraph
    /// format the converter gives a plain paragraph inside a table cell of this document. The cast
    /// requires that first element to be a Paragraph.
    /// </summary>
    private static External.Rendering.DocumentObjectModel.ParagraphFormat GetTableDefaultParagraphFormat(External.Rendering.DocumentObjectModel.Tables.PreFormattedTable exTable, DocumentModel document, DocumentConverter documentConverter)
    {
      DocumentElements documentElements = new External.Rendering.DocumentObjectModel.DocumentElements(exTable);
      documentConverter.ConvertBlocks(new RalsaLin.Document.Tables.Table(document, new[]
      {
        new RalsaLin.Document.Tables.TableRow(document, new[]
        {
          new RalsaLin.Document.Tables.TableCell(document, new Block[]
          {
            new Paragraph(document)
          })
        })
      }).Rows[0].Cells[0].Blocks, documentElements);

      return ((External.Rendering.DocumentObjectModel.Paragraph)documentElements.First).Format;
    }

    private static External.Rendering.DocumentObjectModel.Tables.PreFormattedTable Convert(RalsaLin.Document.Tables.Table table, Func<External.Rendering.DocumentObjectModel.Tables.PreFormattedTable, BlockCollection, DocumentElements> cellContentConverter, DocumentConverter documentConverter)
    {
      var options = documentConverter.options;
      var preFormattedTable = new External.Rendering.DocumentObjectModel.Tables.PreFormattedTable
      {
        Format = ConvertTableFormat(table.TableFormat),
        WidthSetter = (options.UpdateTableCellWidths || options.UpdateTableColumnWidths || options.UpdateTableWidth) ?
          new Action<double[]>(columnWidths =>
          {
            // The sum is built only inside the column branch; when column updates are off it stays
            // 0 and is summed again for the table width below.
            double tableWidth = 0;
            if (options.UpdateTableColumnWidths)
            {
              table.Columns.Clear();
              foreach (var width in columnWidths)
              {
                table.Columns.Add(new TableColumn(width));
                tableWidth += width;
              }
            }

            if (options.UpdateTableCellWidths)
            {
              foreach (var tableRow in table.Rows)
              {
                foreach (var tableCell in tableRow.Cells)
                {
                  double cellWidth = 0;
                  // Requires ColumnIndex + ColumnSpan to be no greater than the number of widths
                  // passed in, otherwise indexing columnWidths throws.
                  for (int i = 0; i < tableCell.ColumnSpan; ++i)
                    cellWidth += columnWidths[tableCell.ColumnIndex + i];

                  tableCell.CellFormat.PreferredWidth = new TableWidth(cellWidth, TableWidthUnit.Point);
                }
              }
            }

            if (options.UpdateTableWidth)
            {
              if (tableWidth == 0)
              {
                foreach (var width in columnWidths)
                  tableWidth += width;
              }

              table.TableFormat.PreferredWidth = new TableWidth(tableWidth, TableWidthUnit.Point);
            }
          }) : null
      };

      // This runs after the object initializer because the throwaway content needs
      // preFormattedTable as its parent.
      preFormattedTable.DefaultParagraphFormat = GetTableDefaultParagraphFormat(preFormattedTable, table.Document, documentConverter);

      // Each source column's preferred width becomes a fixed point width on the grid column with
      // the same index.
      for (int i = 0; i < table.Columns.Count; i++)
      {
        preFormattedTable.GetOrCreateColumn(i).Format = new External.Rendering.DocumentObjectModel.Tables.ColumnFormat
        {
          Width = new External.Rendering.DocumentObjectModel.Width(table.Columns[i].PreferredWidth, WidthUnit.Point),
        };
      }

      for (var rowIndex = 0; rowIndex < table.Rows.Count; rowIndex++)
      {
        var tableRow = table.Rows[rowIndex];
        var rowFormat = tableRow.RowFormat;
        // Hidden rows, and deleted rows while deletions are not shown, produce no grid cells at
        // all.
        if (rowFormat.Hidden)
          continue;
        if ((table.Document.RevisionOptions.ShowDeletions == false) && tableRow.Revision?.RevisionType == RevisionType.Delete)
          continue;

        var exRow = preFormattedTable.GetOrCreateRow(rowIndex);
        exRow.Format = ConvertRowFormat(rowFormat, IsTableParentSection(table));
        exRow.TableOverrideFormat = ConvertTableOverrideFormat(tableRow.TableOverrideFormat);
        // j walks the source cells and k is the grid column cursor; any grid-before cell takes the
        // first columns.
        var j = 0;
        var k = 0;
        AddGridBeforeOrAfter(rowIndex, ref k, rowFormat.GridBefore, rowFormat.WBefore, preFormattedTable);
        exRow.Format.GridBefore = rowFormat.GridBefore;

        for (; j < tableRow.Cells.Count; j++)
        {
          // The search starts at k and steps past slots already covered by a row span from above.
          // Example: if row 0 has a cell at column 1 with RowSpan 2, then in row 1 that slot is
          // covered and the next source cell lands in column 2 or later.
          var exCell = GetNextEmptyCell(preFormattedTable, rowIndex, k);
          var cell = tableRow.Cells[j];
          exCell.Format = ConvertCellFormat(cell.CellFormat, tableRow.Revision);

          // IsUnderFirstCell is state shared with the converter. It is true only while the first
          // cell of the first row is being converted and is reset right after.
          var IsFirstCell = (rowIndex == 0) && (j == 0);
          if (IsFirstCell)
            documentConverter.IsUnderFirstCell = true;
          exCell.Content = new PreFormattedCellContent(cellContentConverter(preFormattedTable, cell.Blocks));
          if (IsFirstCell)
            documentConverter.IsUnderFirstCell = false;

          // Spans become merge counts. For example, ColumnSpan 3 and RowSpan 1 give mergeRight 2
          // and mergeDown 0.
          if (cell.ColumnSpan > 1 || cell.RowSpan > 1)
            SetMerge(exCell, cell.ColumnSpan - 1, cell.RowSpan - 1);

          // The cursor moves by the merge actually applied, which may be smaller than requested
          // after CoerceMergeRight, so no columns are skipped.
          k += exCell.MergeRight + 1;
        }

        AddGridBeforeOrAfter(rowIndex, ref k, rowFormat.GridAfter, rowFormat.WAfter, preFormattedTable);
        exRow.Format.GridAfter = rowFormat.GridAfter;
      }

      DeleteEmptyColumns(preFormattedTable);
      SetEmptyCellsBorders(preFormattedTable);
      foreach (var row in preFormattedTable.Rows)
        AdjustRowFormat(row);

      // An empty result gives null, so callers must handle a null table.
      if (!preFormattedTable.IsEmpty)
        return preFormattedTable;

      return null;
    }

    /// <summary>
    /// True when the table's parent is a Section, either directly or through any chain of block
    /// content controls. Any other parent ends the walk with false.
    /// </summary>
    private static bool IsTableParentSection(RalsaLin.Document.Tables.Table table)
    {
      var element = table as Element;
      while (element != null)
      {
        if (element.Parent is Section)
          return true;
        element = element.Parent as BlockContentControl;
      }
      return false;
    }

    /// <summary>
    /// Reserved grid columns at the start or end of a row become one cell with no background and no
    /// borders, using the given width. The cell is merged across gridCount columns and the cursor
    /// advances past it. Example: gridCount 2 at k 0 makes one cell merged right by 1 and sets k to
    /// 2. A count of 0 or less adds nothing.
    /// </summary>
    private static void AddGridBeforeOrAfter(int i, ref int k, int gridCount, TableWidth gridWidth, External.Rendering.DocumentObjectModel.Tables.PreFormattedTable preFormattedTable)
    {
      if (gridCount <= 0)
        return;

      var cell = GetNextEmptyCell(preFormattedTable, i, k);
      var tableCellFormat = new RalsaLin.Document.Tables.TableCellFormat();
      tableCellFormat.BackgroundColor = Color.Empty;
      tableCellFormat.Borders.SetBorders(MultipleBorderTypes.All, BorderStyle.None, Color.Empty, 0);
      tableCellFormat.PreferredWidth = gridWidth;
      cell.Format = ConvertCellFormat(tableCellFormat);
      if (gridCount > 1)
        SetMerge(cell, gridCount - 1, 0);

      k = k + (cell.MergeRight + 1);
    }

    /// <summary>
    /// Starts at the given column and moves right until a slot is empty, jumping over each occupied
    /// cell together with its right merge. Example: if column 0 is occupied with MergeRight 2, the
    /// next column checked is 3.
    /// </summary>
    private static External.Rendering.DocumentObjectModel.Tables.Cell GetNextEmptyCell(External.Rendering.DocumentObjectModel.Tables.Table table, int row, int column)
    {
      External.Rendering.DocumentObjectModel.Tables.Cell cell;
      while (!IsCellEmpty(cell = table.GetOrCreateCell(row, column)))
        column += (cell.MergeRight > 0 ? cell.MergeRight : 0) + 1;

      return cell;
    }

    /// <summary>
    /// Shrinks a requested right merge so it stops before the first occupied slot in the same row.
    /// Example: requested 3 with column+2 occupied returns 1. Only the origin's own row is checked.
    /// </summary>
    private static int CoerceMergeRight(External.Rendering.DocumentObjectModel.Tables.Cell cell, int mergeRight)
    {
      for (int i = 1; i <= mergeRight; i++)
      {
        if (!IsCellEmpty(cell.Table.GetOrCreateCell(cell.Row.Index, cell.Column.Index + i)))
          return i - 1;
      }

      return mergeRight;
    }

    /// <summary>
    /// After merging, each covered slot copies the origin's background. It takes the origin's left
    /// border only in the first column, the right border only in the last column and the top border
    /// only in the first row. Every covered slot takes the bottom border, so the merged block is
    /// drawn with the origin's outline.
    /// </summary>
    private static void SetMerge(External.Rendering.DocumentObjectModel.Tables.Cell cell, int mergeRight, int mergeDown)
    {
      mergeRight = CoerceMergeRight(cell, mergeRight);

      cell.Table.SetMerge(cell, mergeRight, mergeDown);

      for (int i = 0; i <= mergeDown; i++)
      {
        for (int j = 0; j <= mergeRight; j++)
        {
          if (i == 0 && j == 0)
            continue;

          Cell currentCell = cell.Table[cell.Row.Index + i, cell.Column.Index + j];
          currentCell.Format = currentCell.Format.
            SetBorders(j == 0 ? cell.Format.GetBorder(Side.Left) : Border.Empty,
                       j == mergeRight ? cell.Format.GetBorder(Side.Right) : Border.Empty,
                       i == 0 ? cell.Format.GetBorder(Side.Top) : Border.Empty,
                       cell.Format.GetBorder(Side.Bottom)).
            SetBackground(cell.Format.Background);
        }
      }
    }

    /// <summary>
    /// A slot is empty when it has no content and is not covered by a merge. A cell that has only a
    /// Format and no content, such as a grid-before or grid-after cell, also counts as empty.
    /// </summary>
    private static bool IsCellEmpty(External.Rendering.DocumentObjectModel.Tables.Cell cell)
    {
      return cell.Content.IsEmpty && !cell.IsMergeCovered;
    }

    /// <summary>
    /// Finds the right-most column that holds a non-empty cell in any row and removes every column
    /// after it; empty columns between filled ones stay. Example: with 5 columns and the last
    /// filled one at index 2, columns 4 and 3 are removed. If no cell is filled, all columns are
    /// removed.
    /// </summary>
    private static void DeleteEmptyColumns(External.Rendering.DocumentObjectModel.Tables.Table table)
    {
      int lastNonEmptyColumn = -1;
      for (int row = 0; row < table.Rows.Count; row++)
      {
        for (int column = 0; column < table.Columns.Count; column++)
        {
          if (!IsCellEmpty(table[row, column]) && column > lastNonEmptyColumn)
            lastNonEmptyColumn = column;
        }
      }

      for (int i = table.Columns.Count - 1; i > lastNonEmptyColumn; i--)
        table.RemoveLastColumn();
    }

    /// <summary>
    /// Empty slots lose all four borders. This includes slots that GetOrCreateCell created to pad
    /// rows shorter than the grid.
    /// </summary>
    private static void SetEmptyCellsBorders(External.Rendering.DocumentObjectModel.Tables.Table table)
    {
      for (int row = 0; row < table.Rows.Count; row++)
      {
        for (int column = 0; column < table.Columns.Count; column++)
        {
          Cell cell = table[row, column];
          if (IsCellEmpty(cell))
            cell.Format = cell.Format.SetBorders(Border.None, Border.None, Border.None, Border.None);
        }
      }
    }

    /// <summary>
    /// Rows are processed top-down, so a row stays a header only if the row before it is one; the
    /// first row keeps its own flag. Header and exact-height rows cannot break across pages.
    /// Page-break-before and keep-with-next come from the first paragraph of the first cell's merge
    /// origin. A header cell that merges down makes the spanned rows headers too. Any text
    /// direction other than LeftToRight makes all the spanned rows unbreakable.
    /// </summary>
    private static void AdjustRowFormat(External.Rendering.DocumentObjectModel.Tables.Row row)
    {
      if (!row.IsFirst && !row.Table.Rows[row.Index - 1].Format.IsHeader)
        row.Format.IsHeader = false;

      if (row.Format.IsHeader || row.Format.Height.Rule == RowHeightRule.Exact)
        row.Format.IsBreakable = false;

      if (!row.Cells.Any())
        return;

      Cell firstCell = row.Cells.First().MergeOriginOrSelf;
      row.Format.BreakBefore = IsCellContentPageBreakBefore(firstCell.Content);
      row.Format.KeepWithNext = IsCellContentKeepWithNext(firstCell.Content);
      foreach (Cell cell in row.Cells)
      {
        if (cell.IsMergeCovered)
          continue;
        if (row.Format.IsHeader && cell.MergeDown > 0)
        {
          for (int i = 0; i <= cell.MergeDown; i++)
            row.Table.Rows[row.Index + i].Format.IsHeader = true;
        }
        if (cell.Format.TextDirection != External.Rendering.DocumentObjectModel.TextDirection.LeftToRight)
        {
          for (int i = 0; i <= cell.MergeDown; i++)
            row.Table.Rows[row.Index + i].Format.IsBreakable = false;
        }
      }
    }

    private static bool IsCellContentPageBreakBefore(CellContent content)
    {
      var par = GetFirstDescendantAsParagraph(content.Elements);
      if (par == null)
        return false;

      return par.Format.PageBreakBefore;
    }

    private static bool IsCellContentKeepWithNext(CellContent content)
    {
      var par = GetFirstDescendantAsParagraph(content.Elements);
      if (par == null)
        return false;

      return par.Format.KeepWithNext;
    }

    /// <summary>
    /// Returns the first element when it is a paragraph. If the first element is a non-empty nested
    /// table, it searches the merge origin of that table's first cell, recursing through further
    /// nesting. Returns null for empty or null input or for any other first element.
    /// </summary>
    private static External.Rendering.DocumentObjectModel.Paragraph GetFirstDescendantAsParagraph(DocumentElements elements)
    {
      if (elements != null && elements.Count > 0)
      {
        var firstElem = elements.First;
        var par = firstElem as External.Rendering.DocumentObjectModel.Paragraph;
        if (par != null)
          return par;

        var table = firstElem as External.Rendering.DocumentObjectModel.Tables.Table;
        if (table != null && !table.IsEmpty)
          return GetFirstDescendantAsParagraph(table.Rows.First().Cells.First().MergeOriginOrSelf.Content.Elements);
      }

      return null;
    }

    /// <summary>
    /// A preferred width of zero with a non-auto unit and autofit off becomes an auto width. Cell
    /// spacing is used only when the source has default spacing, and borders are collapsed exactly
    /// when it has none.
    /// </summary>
    private static External.Rendering.DocumentObjectModel.Tables.TableFormat ConvertTableFormat(RalsaLin.Document.Tables.TableFormat tableFormat)
    {
      var autoFit = tableFormat.AutomaticallyResizeToFitContents;
      TableWidth tableWidth = tableFormat.PreferredWidth;
      if (tableWidth.Value == 0 && tableWidth.Unit != TableWidthUnit.Auto && !autoFit)
        tableWidth = new TableWidth(0, TableWidthUnit.Auto);

      return new External.Rendering.DocumentObjectModel.Tables.TableFormat
      {
        Alignment = DocumentConverterHelper.Convert(tableFormat.Alignment, tableFormat.RightToLeft),
        AutoFit = autoFit,
        Background = DocumentConverterHelper.Convert(tableFormat.BackgroundColor),
        Borders = DocumentConverterHelper.Convert(new External.Rendering.DocumentObjectModel.Tables.TableBorders(), tableFormat.Borders),
        CellPadding = DocumentConverterHelper.ConvertPadding(tableFormat.DefaultCellPadding),
        CellSpacing = tableFormat.HasDefaultCellSpacing ? tableFormat.DefaultCellSpacing : 0,
        CollapsedBorders = !tableFormat.HasDefaultCellSpacing,
        LeftIndent = tableFormat.IndentFromLeft,
        RightToLeft = tableFormat.RightToLeft,
        Width = ConvertWidth(tableWidth)
      };
    }

    /// <summary>
    /// Row override borders are converted only when the override has at least one border set;
    /// otherwise they stay null.
    /// </summary>
    private static External.Rendering.DocumentObjectModel.Tables.TableOverrideFormat ConvertTableOverrideFormat(RalsaLin.Document.Tables.TableOverrideFormat tableOverrideFormat)
    {
      External.Rendering.DocumentObjectModel.Tables.TableOverrideFormat newTableOverrideFormat = new External.Rendering.DocumentObjectModel.Tables.TableOverrideFormat();
      var borders = tableOverrideFormat.Data.Borders;
      newTableOverrideFormat.Borders=borders.HasSomeBorder? DocumentConverterHelper.Convert(new External.Rendering.DocumentObjectModel.Tables.TableBorders(), tableOverrideFormat.Borders):null;
      return newTableOverrideFormat;
    }

    /// <summary>
    /// The revision is the row's revision and only affects the background. Grid-before and
    /// grid-after cells are converted without one.
    /// </summary>
    private static External.Rendering.DocumentObjectModel.Tables.CellFormat ConvertCellFormat(RalsaLin.Document.Tables.TableCellFormat cellFormat, RalsaLin.Document.Tracking.Revision revision = null)
    {
      var borders = cellFormat.Borders;
      return new External.Rendering.DocumentObjectModel.Tables.CellFormat(
        DocumentConverterHelper.Convert(borders.GetBorder(SingleBorderType.Left)),
        DocumentConverterHelper.Convert(borders.GetBorder(SingleBorderType.Right)),
        DocumentConverterHelper.Convert(borders.GetBorder(SingleBorderType.Top)),
        DocumentConverterHelper.Convert(borders.GetBorder(SingleBorderType.Bottom)),
        DocumentConverterHelper.Convert(borders.GetBorder(SingleBorderType.DiagonalDown)),
        DocumentConverterHelper.Convert(borders.GetBorder(SingleBorderType.DiagonalUp)),
        DocumentConverterHelper.ConvertPadding(cellFormat.Padding),
        ConvertWidth(cellFormat.PreferredWidth),
        DocumentConverterHelper.ConvertVerticalAlignment(cellFormat.VerticalAlignment),
        ConvertTextDirection(cellFormat.TextDirection),
        DocumentConverterHelper.Convert(GetCellBackgroundColor(cellFormat.BackgroundColor, revision)),
        cellFormat.WrapText,
        cellFormat.FitText,
        cellFormat.HideMark);
    }

    /// <summary>
    /// The background becomes the inserted-cells colour for inserted rows while insertions are
    /// shown, and the deleted-cells colour for deleted rows while deletions are shown. Otherwise,
    /// or when the revision has no revised element with a document, the original colour is kept.
    /// </summary>
    private static Color GetCellBackgroundColor(Color color, RalsaLin.Document.Tracking.Revision revision)
    {
      var document = revision?.RevisedElement?.Document;
      if (document == null)
        return color;

      var options = document.RevisionOptions;
      if ((revision.RevisionType == RevisionType.Insert) && options.ShowInsertions)
        return RevisionOptions.ConvertRevisionColor(options.InsertedCellsColor);
      else if (revision.RevisionType == RevisionType.Delete && options.ShowDeletions)
        return RevisionOptions.ConvertRevisionColor(options.DeletedCellsColor);
      return color;
    }

    private static External.Rendering.DocumentObjectModel.Tables.RowFormat ConvertRowFormat(RalsaLin.Document.Tables.TableRowFormat rowFormat, bool isTableParentSection)
    {
      return new External.Rendering.DocumentObjectModel.Tables.RowFormat
      {
        Height = ConvertRowHeight(rowFormat.Height),
        IsBreakable = rowFormat.AllowBreakAcrossPages,
        IsHeader = rowFormat.RepeatOnEachPage && isTableParentSection
      };
    }

    private static External.Rendering.DocumentObjectModel.Tables.RowHeight ConvertRowHeight(RalsaLin.Document.Tables.TableRowHeight rowHeight)
    {
      return new External.Rendering.DocumentObjectModel.Tables.RowHeight(rowHeight.Value, ConvertRowHeightRule(rowHeight.Rule));
    }

    /// <summary>
    /// Any rule other than the three mapped ones throws NotSupportedException.
    /// </summary>
    private static External.Rendering.DocumentObjectModel.Tables.RowHeightRule ConvertRowHeightRule(RalsaLin.Document.Tables.TableRowHeightRule rowHeightRule)
    {
      switch (rowHeightRule)
      {
        case RalsaLin.Document.Tables.TableRowHeightRule.Auto:
          return External.Rendering.DocumentObjectModel.Tables.RowHeightRule.Auto;
        case RalsaLin.Document.Tables.TableRowHeightRule.AtLeast:
          return External.Rendering.DocumentObjectModel.Tables.RowHeightRule.AtLeast;
        case RalsaLin.Document.Tables.TableRowHeightRule.Exact:
          return External.Rendering.DocumentObjectModel.Tables.RowHeightRule.Exact;
        default:
          throw new System.NotSupportedException();
      }
    }

    /// <summary>
    /// Percentages are scaled to fractions: 50 in Percentage becomes 0.5 in Percent. Point and auto
    /// values pass through unchanged.
    /// </summary>
    private static External.Rendering.DocumentObjectModel.Width ConvertWidth(RalsaLin.Document.Tables.TableWidth width)
    {
      double value = width.Value;
      if (width.Unit == TableWidthUnit.Percentage)
        value /= 100;
      return new Width(value, ConvertWidthUnit(width.Unit));
    }

    private static External.Rendering.DocumentObjectModel.WidthUnit ConvertWidthUnit(TableWidthUnit unit)
    {
      switch (unit)
      {
        case TableWidthUnit.Auto:
          return External.Rendering.DocumentObjectModel.WidthUnit.Auto;
        case TableWidthUnit.Point:
          return External.Rendering.DocumentObjectModel.WidthUnit.Point;
        case TableWidthUnit.Percentage:
          return External.Rendering.DocumentObjectModel.WidthUnit.Percent;
        default:
          throw new System.NotSupportedException();
      }
    }

    /// <summary>
    /// The three top-to-bottom variants all become TopToBottom; any other value throws
    /// NotSupportedException.
    /// </summary>
    private static External.Rendering.DocumentObjectModel.TextDirection ConvertTextDirection(RalsaLin.Document.Tables.TableCellTextDirection textDirection)
    {
      switch (textDirection)
      {
        case TableCellTextDirection.LeftToRight:
          return External.Rendering.DocumentObjectModel.TextDirection.LeftToRight;
        case TableCellTextDirection.TopToBottom:
        case TableCellTextDirection.TopToBottomEastAsian:
        case TableCellTextDirection.TopToBottomEastAsianLeft:
          return External.Rendering.DocumentObjectModel.TextDirection.TopToBottom;
        case TableCellTextDirection.BottomToTop:
          return External.Rendering.DocumentObjectModel.TextDirection.BottomToTop;
        default:
          throw new System.NotSupportedException();
      }
    }
  }
}
