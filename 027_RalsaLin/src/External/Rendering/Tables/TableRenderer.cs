/*
 * Lays out a table into one or more areas and later draws it. Each Format call fills one area. On
 * the first call it also computes column widths and the default row content height. FormatTable
 * then copies source rows into a FormattedTable until space runs out, and reports the row to
 * resume from, the repeated header rows and any broken row in a TableFormatInfo. That
 * TableFormatInfo is passed back as previousFormatInfo for the next area. Render draws the
 * FormattedTable held in RenderInfo. Format and Render both read the floatingDrawingsContainer
 * field, so the matching Initialize method must run before either one.
 */
namespace External.Rendering.Tables
{
    using DocumentObjectModel;
    using DocumentObjectModel.Shapes;
    using DocumentObjectModel.Tables;
    using External.Rendering.Shapes;
    using RalsaLin.Collections;
    using RalsaLin.Drawing;
    using System;
    using System.Collections.Generic;
    using System.Linq;

    sealed class TableRenderer : Renderer<PreFormattedTable, TableRenderInfo, TableFormatInfo>
    {
        #region Fields

        /// <summary>
        /// Container that cell content formatters use for floating drawings; the formatter keeps
        /// the container it is given, while the renderer prefers the root container.
        /// </summary>
        Shapes.IFloatingDrawingsContainer floatingDrawingsContainer;

        #endregion

        #region Methods

        protected override void InitializeFormatter(Shapes.IFloatingDrawingsContainer floatingDrawingsContainer)
        {
            this.floatingDrawingsContainer = floatingDrawingsContainer;
        }

        protected override void InitializeRenderer(Shapes.IFloatingDrawingsContainer floatingDrawingsContainer, Shapes.IFloatingDrawingsContainer rootFloatingDrawingsContainer)
        {
            this.floatingDrawingsContainer = rootFloatingDrawingsContainer ?? floatingDrawingsContainer;
        }

        #region IFormatter Members

        public override LayoutInfo InitialLayoutInfo
        {
            get { return new LayoutInfo { KeepTogether = false, KeepWithNext = false, MarginTop = 0, MarginBottom = 0 }; }
        }

        public override void Format(Area area, TableFormatInfo previousFormatInfo)
        {
            // A new ContentRenderer is built for each call from the current field infos, document
            // renderer and floating drawings container.
            RenderInfo = Format(DocumentElement, area, shouldBePlacedInArea, previousFormatInfo, new ContentRenderer(FieldInfos, DocumentRenderer, floatingDrawingsContainer));
        }

        #endregion

        #region IRenderer Members

        public override void Render(DrawingContext drawingContext)
        {
            // Skips drawing an area whose formatted rows are all header rows while the source
            // table still has body rows, so a page holding only repeated headers draws nothing of
            // the table.
            if (RenderInfo.FormatInfo.FormattedTable.Rows.All(r => r.Format.IsHeader) && RenderInfo.DocumentElement.Rows.Any(r => !r.Format.IsHeader))
                return;

            FormattedTable.Render(drawingContext, RenderInfo.FormatInfo.FormattedTable, RenderInfo.LayoutInfo.ContentArea.X, RenderInfo.LayoutInfo.ContentArea.Y, RenderInfo.LayoutInfo.ContentArea.Width, new ContentRenderer(FieldInfos, DocumentRenderer, floatingDrawingsContainer));
        }

        #endregion

        /// <summary>
        /// Formats one area starting at previousFormatInfo.NextRow, or at the first source row when
        /// previousFormatInfo is null. The first call also measures column widths and the default
        /// row height and builds the initial TableFormatInfo. The result also holds the horizontal
        /// position and the area size the table takes.
        /// </summary>
        static TableRenderInfo Format(PreFormattedTable table, Area area, bool shouldBePlacedInArea, TableFormatInfo previousFormatInfo, ContentRenderer contentRenderer)
        {
            Row firstRow = previousFormatInfo?.NextRow ?? table.Rows.First();

            // A null previousFormatInfo means the first area, so the column layout is computed
            // once here and reused by every later area through TableFormatInfo.
            if (previousFormatInfo == null)
            {
                double tableMin;
                double tableMax;
                CalculateTableLayout(table, area.Width, contentRenderer, out tableMin, out tableMax);
                table.SetDefaultRowContentHeight(GetDefaultRowContentHeight(table, contentRenderer));
                previousFormatInfo = new TableFormatInfo(tableMin, tableMax, table);
            }

            TableFormatInfo tableFormatInfo = FormatTable(previousFormatInfo, area.Height, true, shouldBePlacedInArea, contentRenderer);

            Table formattedTable = tableFormatInfo.FormattedTable;
            // The table is final for this area, so its computed values may be cached from here on.
            formattedTable.CacheCalculations = true;
            var x = GetTableHorizontalPosition(formattedTable, area.X, area.Width,
                ShouldAlignTableToContent((DocumentObject)table.ParentCollection.Container));

            if (table.HeightSetter != null)
            {
                // Copies the measured row heights back onto the source rows. When the area starts
                // on a body row, the leading rows in the formatted table are prepended headers and
                // are skipped. Example: firstRowIndex 5 with 2 header rows gives headerOffset 2,
                // so formatted row 2 maps to source row 5.
                int firstRowIndex = table.Rows.IndexOf(firstRow);
                int headerOffset = firstRow.Format.IsHeader ? 0 : formattedTable.Rows.TakeWhile(r => r.Format.IsHeader).Count();
                for (int i = headerOffset; i < formattedTable.Rows.Count; i++)
                    table.Rows[i - headerOffset + firstRowIndex].FormattedActualHeight = formattedTable.Rows[i].ActualHeight;
                // The heights are reported only once the last source row has been formatted, so
                // the callback receives every row's height in a single array.
                if (tableFormatInfo.EndingIsComplete)
                {
                    double[] heights = new double[table.Rows.Count];
                    for (int i = 0; i < table.Rows.Count; i++)
                        heights[i] = table.Rows[i].FormattedActualHeight;
                    table.HeightSetter(heights);
                }
            }

            return new TableRenderInfo(tableFormatInfo)
            {
                LayoutInfo =
                {
                    KeepWithNext = !formattedTable.IsEmpty && (formattedTable.Rows.All(r => r.Format.IsHeader) || formattedTable.Rows.First(r => !r.Format.IsHeader).Format.KeepWithNext),
                    ContentArea = new Rectangle(x, area.Y, formattedTable.ActualWidth, !formattedTable.Rows.Any() ? 0 : formattedTable.ActualHeight)
                }
            };
        }

        /// <summary>
        /// Fills one area row by row and stops on the first row that does not fit, a BreakBefore
        /// row, a row broken across areas, the last row, or exhausted height. After the loop it
        /// restretches merged cells in the last row, trims trailing keep-with-next rows and
        /// prepends the repeated header rows. When nothing fits while headers were reserved, it
        /// calls itself once more with prependHeaderRows false.
        /// </summary>
        static TableFormatInfo FormatTable(TableFormatInfo previousFormatInfo, double remainingHeight, bool prependHeaderRows, bool shouldBePlacedInArea, ContentRenderer contentRenderer)
        {
            // Holds the untouched height, which the header-free retry and the first-line test
            // need; remainingHeight is reduced as rows and padding are taken.
            double availableHeight = remainingHeight;
            bool startingFromFirstRow = previousFormatInfo.NextRow == null;
            bool endingIsComplete = false;
            bool nextRowDidntFit = false;
            bool hasAnyBrokenRow = false;
            bool shouldBePlacedInAreaInitial = shouldBePlacedInArea;
            FormattedTable formattedTable = new FormattedTable(previousFormatInfo.Table);
            Row row = startingFromFirstRow ? previousFormatInfo.Table.Rows.First() : previousFormatInfo.NextRow;
            remainingHeight -= formattedTable.GetPadding(Side.Top);
          
            FormattedDocument formattedDocument = contentRenderer.DocumentRenderer.FormattedDocument;
            PageInfo pageInfo = formattedDocument.GetPageInfo(formattedDocument.CurrentPage);
            // Records the page's footnote height before any row is formatted, so footnotes added
            // by row content can later be subtracted from the space left.
            double currentFootnoteHeight = pageInfo == null ? 0 : pageInfo.FormattedFootnotesHeight;
            bool doesNotFitFirstLineInAnyCell = startingFromFirstRow && FirstLineInAnyCellDoesntFit(row, availableHeight, contentRenderer);

            while (true)
            {
                Row addedRow = formattedTable.AddRow(row);

                #region Compute header rows
                // Reserves room for the repeated header rows only when this area starts on a body
                // row. If the headers would take all of the remaining height, they are dropped for
                // this area.
                if (prependHeaderRows)
                    if (addedRow.IsFirst)
                    {
                        if (addedRow.Format.IsHeader)
                            prependHeaderRows = false;
                        else
                        {
                            if (previousFormatInfo.HeaderRows.Count <= 0)
                                prependHeaderRows = false;

                            double headerRowsActualHeight = previousFormatInfo.HeaderRowsActualHeight;
                            // With collapsed borders, a last header bottom border wider than the
                            // row's top edge adds height. Example: bottom border 2 and top edge
                            // 0.5 add 1.5.
                            if (formattedTable.CollapsedBorders) // bottom border of the last header row is the top border of the current one
                                headerRowsActualHeight += Math.Max(previousFormatInfo.LastHeaderRowMaxBottomBorderWidth - addedRow.TopEdgeWidth, 0);
                            if (headerRowsActualHeight >= remainingHeight)
                                prependHeaderRows = false;
                            else
                                remainingHeight -= headerRowsActualHeight;
                        }
                    }
                #endregion

                // RowFits removes the row from the formatted table itself on failure, which is why
                // no RemoveLastRow follows here.
                if (!RowFits(addedRow, remainingHeight, previousFormatInfo.NextRowDidntFit, shouldBePlacedInArea))
                {
                    nextRowDidntFit = true;
                    break;
                }

                #region Process BreakBefore
                // A row with BreakBefore ends the area unless it is the first row here and either
                // the previous attempt did not fit or the row must be placed in this area; the
                // latter case stops an endless loop of empty areas.
                if (row.Format.BreakBefore)
                    if (!addedRow.IsFirst || !(previousFormatInfo.NextRowDidntFit || shouldBePlacedInArea))
                    {
                        nextRowDidntFit = true;
                        formattedTable.RemoveLastRow();
                        break;
                    }
                #endregion

                double addedRowActualHeight;
                bool hasAnyRotatedTextCell = false;
                // A row counts as breakable if its format allows it, or if it must be placed here
                // and the table allows non-breakable rows that must be placed to break anyway.
                bool isRowBreakable = addedRow.Format.IsBreakable || (shouldBePlacedInArea && previousFormatInfo.Table.BreakNonBreakableRowsThatShouldBePlacedInArea);
                // Cells that are not the bottom-left of their merge range, and empty unmerged
                // cells, are skipped. Rotated-text cells are also skipped in this pass and only
                // flagged, so they can be formatted after the row height is known.
                Func<Cell, bool> skipCell = c =>
                {
                    if (!c.IsBottomLeft || (c.MergeDown == 0 && c.Content.IsEmpty)) return true;
                    if (c.MergeOriginOrSelf.Format.TextDirection != TextDirection.LeftToRight) { hasAnyRotatedTextCell = true; return true; }
                    return false;
                };
                // For breakable rows a cell gets the remaining height minus the table's bottom
                // padding and the content paddings, plus the heights of the rows its vertical
                // merge already spans above it. Non-breakable rows get unlimited height, so their
                // content formats in full.
                Func<Cell, double> availableHeightCalculation = fc => isRowBreakable
                    ? remainingHeight - formattedTable.GetPadding(Side.Bottom) - (fc.Row.TopContentPadding + addedRow.BottomContentPadding) + formattedTable.Rows.GetRange(fc.Row.Index, fc.MergeDown).Sum(r => r.ActualHeight)
                    : double.MaxValue;

                FormatRow(row, addedRow, previousFormatInfo.LastFormattedRow, previousFormatInfo.NextRowBroken, shouldBePlacedInArea, contentRenderer, skipCell, availableHeightCalculation);

                // If formatting the row added footnotes to the page, the row is formatted again
                // with that extra footnote height taken from each cell's available height.
                double? footnoteDifference = pageInfo == null ? (double?)null : pageInfo.FormattedFootnotesHeight - currentFootnoteHeight;
                if (footnoteDifference > 0)
                {
                    pageInfo.IsTableRowBecauseOfFootnoteReformatting = true;
                    FormatRow(row, addedRow, previousFormatInfo.LastFormattedRow, previousFormatInfo.NextRowBroken, shouldBePlacedInArea, contentRenderer, skipCell,
                        fc => availableHeightCalculation(fc) - footnoteDifference.Value);
                    pageInfo.IsTableRowBecauseOfFootnoteReformatting = false;
                }

                addedRowActualHeight = addedRow.ActualHeight;

                if (isRowBreakable)
                {
                    // Content not fully formatted means the row breaks across areas. If every
                    // unmerged cell is empty the row is dropped and moved to the next area. A row
                    // that is non-breakable by format and whose content cannot break must fit or
                    // be clamped by RowFits. Otherwise the row stays as a broken row and ends the
                    // area.
                    if (addedRow.Cells.Any(c => !c.MergeOriginOrSelf.Content.IsFormatComplete))
                    {
                        if (addedRow.Cells.Where(c => c.MergeDown == 0).All(c => c.Content.IsEmpty))
                        {
                            nextRowDidntFit = true;
                            formattedTable.RemoveLastRow();
                            break;
                        }
                        if (!addedRow.Format.IsBreakable && addedRow.Cells.Where(c => c.MergeDown == 0).All(c => !c.Content.CanBeBreakable) && !RowFits(addedRow, remainingHeight, previousFormatInfo.NextRowDidntFit, shouldBePlacedInArea, addedRowActualHeight))
                        {
                            nextRowDidntFit = true;
                            break;
                        }
                        hasAnyBrokenRow = true;
                        break;
                    }
                }
                else if (startingFromFirstRow)
                {
                    // On the first area a non-breakable row must fit fully; unlike RowFits,
                    // CheckRowFits never clamps the row's height, so the row is removed here.
                    if (!CheckRowFits(addedRow, remainingHeight, addedRowActualHeight))
                    {
                        nextRowDidntFit = true;
                        formattedTable.RemoveLastRow();
                        break;
                    }
                }
                else if (!RowFits(addedRow, remainingHeight, previousFormatInfo.NextRowDidntFit, shouldBePlacedInArea, addedRowActualHeight))
                {
                    nextRowDidntFit = true;
                    break;
                }

                // Once a later row exists, the previous row's borders and sizes no longer change,
                // so its calculations can be cached.
                if (!addedRow.IsFirst)
                    addedRow.Previous.CacheCalculations = true;

                // Second pass for rotated-text cells only, now that the row's render height is
                // known. Each one gets that height minus its content paddings.
                if ((hasAnyRotatedTextCell))
                    FormatRow(row, addedRow, previousFormatInfo.LastFormattedRow, previousFormatInfo.NextRowBroken, shouldBePlacedInArea, contentRenderer,
                        c => !c.IsBottomLeft || (c.MergeDown == 0 && c.Content.IsEmpty) || c.MergeOriginOrSelf.Format.TextDirection == TextDirection.LeftToRight,
                        fc => fc.RenderHeight - (fc.Row.TopContentPadding + addedRow.BottomContentPadding));

                if (row.IsLast)
                {
                    endingIsComplete = true;
                    break;
                }

                row = row.Next;

                // Footnotes that grew while formatting the row are charged against the remaining
                // height before the next row.
                if (pageInfo != null)
                {
                    double difference = pageInfo.FormattedFootnotesHeight - currentFootnoteHeight;
                    if (difference > 0)
                        remainingHeight -= difference;
                    currentFootnoteHeight = pageInfo.FormattedFootnotesHeight;
                }

                remainingHeight -= addedRowActualHeight;
                if (remainingHeight <= 0)
                    break;
                // The must-place rule applies only to the first row of an area.
                shouldBePlacedInArea = false;
            }

            #region Set the cell vertical alignments and row stretches for the last row
            // No row fit. If header rows had been reserved, the retry without them gets the full
            // available height, so a body row is not kept out by the headers alone.
            if (!formattedTable.Rows.Any())
            {
                if (prependHeaderRows && previousFormatInfo.HeaderRows.Count > 0)
                    return FormatTable(previousFormatInfo, availableHeight, false, shouldBePlacedInArea, contentRenderer);
            }
            else
            {
                // Formats the merged cells of the last kept row again so they stretch to its final
                // height. When the loop stopped on a row that did not fit or on exhausted height,
                // row already points past the kept rows, so its previous row is used.
                FormatLastRow(!row.IsFirst && (nextRowDidntFit || remainingHeight <= 0) ? row.Previous : row, formattedTable.Rows.Last(), previousFormatInfo.LastFormattedRow, previousFormatInfo.NextRowBroken, contentRenderer);

                List<Row> headerRows = new List<Row>(formattedTable.Rows.Where(r => r.Format.IsHeader));

                // Trailing keep-with-next rows are moved to the next area, but only when the table
                // is incomplete and some body row could end the area. Rows that start a vertical
                // merge stop the trimming. When the area was required to take the table, one row
                // is always kept.
                if (!endingIsComplete && formattedTable.Rows.Any(r => r.Index >= headerRows.Count && (!r.Format.KeepWithNext || r.Cells.First().MergeDown != 0)))
                    while (formattedTable.Rows.Count > 0 && formattedTable.Rows.Last().Format.KeepWithNext &&
                        (formattedTable.Rows.Last().Cells.First().MergeDown == 0 && (formattedTable.Rows.Count > 1 || !shouldBePlacedInAreaInitial)))
                    {
                        formattedTable.RemoveLastRow();
                        // A broken row leaves row already pointing at itself, so only the first
                        // removal of a broken row skips the step back.
                        if (!hasAnyBrokenRow)
                            row = row.Previous;
                        nextRowDidntFit = true;
                        hasAnyBrokenRow = false;
                    }
                if (prependHeaderRows)
                {
                    // The first row's cached border values become stale once header rows are
                    // placed above it under collapsed borders.
                    if (formattedTable.CollapsedBorders)
                        formattedTable.Rows.First().CacheCalculations = false;
                    formattedTable.PrependRows(previousFormatInfo.HeaderRows);
                }
                // Header rows met in this area are added to the shared list, so later areas repeat
                // them.
                previousFormatInfo.HeaderRows.AddRange(headerRows);
            }
            #endregion

            // The row passed as next row is where the following area resumes. The last formatted
            // row is carried over from the previous area when this area has no rows.
            return new TableFormatInfo(previousFormatInfo, startingFromFirstRow, endingIsComplete, !formattedTable.Rows.Any() ? previousFormatInfo.LastFormattedRow : formattedTable.Rows.Last(), row, nextRowDidntFit, hasAnyBrokenRow, doesNotFitFirstLineInAnyCell, formattedTable);
        }

        /// <summary>
        /// Strict fit test that leaves the formatted table unchanged; the caller removes the row
        /// itself.
        /// </summary>
        static bool CheckRowFits(Row formattedRow, double remainingHeight, double formattedRowActualHeight) { return remainingHeight - formattedRow.Table.GetPadding(Side.Bottom) >= formattedRowActualHeight; }

        /// <summary>
        /// Returns true when the row fits within the remaining height less the table's bottom
        /// padding. An oversized first row of an area that was already retried, or that must be
        /// placed here, is clamped to an exact content height equal to the space left. Any other
        /// oversized row is removed from the formatted table.
        /// </summary>
        static bool RowFits(Row formattedRow, double remainingHeight, bool didntFitToPreviousArea, bool shouldBePlacedInArea, double formattedRowActualHeight)
        {
            Table table = formattedRow.Table;

            if (remainingHeight - table.GetPadding(Side.Bottom) < formattedRowActualHeight)
            {
                if (formattedRow.IsFirst && (didntFitToPreviousArea || shouldBePlacedInArea))
                {
                    // Example: remaining 100, bottom padding 4 and bottom content padding 6 clamp
                    // the row to an exact height of 90; zero or less falls through to removal.
                    double contentHeight = remainingHeight - table.GetPadding(Side.Bottom) - formattedRow.BottomContentPadding;
                    if (contentHeight > 0)
                    {
                        formattedRow.Format = formattedRow.Format.SetHeight(new RowHeight(contentHeight, RowHeightRule.Exact));
                        return true;
                    }
                }
                table.RemoveLastRow();
                return false;
            }
            return true;
        }

        static bool RowFits(Row formattedRow, double remainingHeight, bool didntFitToPreviousArea, bool shouldBePlacedInArea) { return RowFits(formattedRow, remainingHeight, didntFitToPreviousArea, shouldBePlacedInArea, formattedRow.ActualHeight); }

        /// <summary>
        /// Formats each left-to-right cell's content at its render width and tests whether the
        /// first line of a leading paragraph is taller than the available height. Cells with
        /// rotated text or without elements are ignored.
        /// </summary>
        static bool FirstLineInAnyCellDoesntFit(Row row, double availableHeight, ContentRenderer contentRenderer)
        {
            foreach (Cell cell in row.Cells)
            {
                if (cell.Content?.Elements != null && cell.Format.TextDirection == TextDirection.LeftToRight)
                {
                    var formattedElements = contentRenderer.Format(cell.Content.Elements, cell.RenderWidth, null);
                    if (formattedElements.Length > 0)
                    {
                        ParagraphRenderInfo pri = formattedElements[0] as ParagraphRenderInfo;
                        if (pri != null)
                        {
                            if (pri.FormatInfo.LineCount > 0)
                            {
                                if (pri.FormatInfo.GetLineInfo(0).vertical.Height > availableHeight)
                                {
                                    return true;
                                }
                            }
                        }
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// Formats one cell's content within its width less left and right content padding, clamped
        /// at zero, and the given height. A cell continuing a merge or a broken row from the
        /// previous area resumes that area's content; any other cell formats its merge origin's
        /// content from the start.
        /// </summary>
        static FormattedCellContent FormatCell(Cell cell, Cell formattedCell, double availableHeight, Row previousAreaLastRow, bool previousAreaLastRowBroken, bool shouldBePlacedInArea, ContentRenderer contentRenderer)
        {
            // The end row of the formatted cell's vertical merge; adding the source cell's
            // MergeDown gives a negative value when the merge starts above this formatted table.
            var mergeEndRow = formattedCell.Table.Rows[formattedCell.Row.Index + formattedCell.MergeDown];

            var padding = formattedCell.GetContentPadding(Side.Left);

            var rightPadding = formattedCell.GetContentPadding(Side.Right);

            Size size = new Size(Math.Max(formattedCell.RenderWidth - (padding + rightPadding), 0), availableHeight);

            FormattedCellFloatingDrawingsContainer floatingDrawingsContainer = !cell.MergeOriginOrSelf.Content.HasAnyFloatingDrawing ? null : new FormattedCellFloatingDrawingsContainer(size.Width, padding, rightPadding) { RootFloatingDrawingsContainer = contentRenderer.RootFloatingDrawingsContainer };

            int mergeDown = mergeEndRow.Index + cell.MergeDown;

            #region Use previous area content if is merged with previous row
            // Continued content comes from the previous area's last row in the same column.
            // Content that already finished there yields an empty cell. Unfinished content resumes
            // from its last render info and is top-aligned.
            if (mergeDown < 0 || (mergeDown == 0 && previousAreaLastRowBroken))
            {
                CellContent cellContent = previousAreaLastRow.Cells[formattedCell.Column.Index].MergeOriginOrSelf.Content;
                if (cellContent.IsFormatComplete)
                    return FormattedCellContent.Empty;
                FormattedCellContent contentContinued = (FormattedCellContent)cellContent;
                formattedCell.Format = formattedCell.Format.SetVerticalAlignment(VerticalAlignment.Top);
                return FormattedCellContent.Create(contentContinued.Elements, contentRenderer.Format(contentContinued.Elements, size, contentContinued.LastRenderInfo, shouldBePlacedInArea, floatingDrawingsContainer), floatingDrawingsContainer);
            }
            #endregion
            else
            {
                Cell mergeOrigin = cell.MergeOriginOrSelf;
                CellFormat format = formattedCell.Format;

                // FitText formats on an unbounded size; each render info's width is then shrunk to
                // its measured maximum width.
                if (format.FitText)
                    size = new Size(double.MaxValue, double.MaxValue);

                // For rotated text the available height becomes the line width and the height is
                // unbounded; such content is also always formatted as if it must be placed.
                if (format.TextDirection != TextDirection.LeftToRight)
                    size = new Size(size.Height, double.MaxValue);

                if (IsInlineDrawingInMergedCellWithExactRowHeights(mergeOrigin))
                    shouldBePlacedInArea = true;

                FormattedCellContent result = FormattedCellContent.Create(mergeOrigin.Content.Elements, contentRenderer.Format(mergeOrigin.Content.Elements, size, null, shouldBePlacedInArea || format.TextDirection != TextDirection.LeftToRight, floatingDrawingsContainer), floatingDrawingsContainer);

                if (format.FitText && !result.IsEmpty)
                    foreach (RenderInfo renderInfo in result.RenderInfos)
                        renderInfo.LayoutInfo.ContentArea.Width = renderInfo.FormatInfo.MaxWidth;

                return result;
            }
        }

        /// <summary>
        /// True only for a vertically merged cell whose spanned rows all have an exact height and
        /// whose first element is a paragraph that begins with a non-floating drawing. Continuation
        /// cells are first redirected to their merge origin.
        /// </summary>
        static bool IsInlineDrawingInMergedCellWithExactRowHeights(Cell cell)
        {
            if (cell.MergeDown == 0)
                return false;

            if (cell.MergeDown < 0)
                cell = cell.MergeOriginOrSelf;

            for (int i = cell.MergeDown; i >= 0; i--)
                if (cell.Table.Rows[cell.Row.Index + i].Format.Height.Rule != RowHeightRule.Exact)
                    return false;

            if (cell.Content.Elements.Count == 0)
                return false;

            var paragraph = cell.Content.Elements.First as DocumentObjectModel.Paragraph;
            if (paragraph == null)
                return false;

            if (paragraph.Elements.Count == 0 || !(paragraph.Elements.First is DrawingObject && !((DrawingObject)paragraph.Elements.First).IsFloating))
                return false;

            return true;
        }

        /// <summary>
        /// Formats every cell of a source row into the matching formatted row, using skipCell to
        /// choose cells and availableHeight to size each one. Merges are recorded on the formatted
        /// table before content is formatted.
        /// </summary>
        static void FormatRow(Row row, Row formattedRow, Row previousAreaLastRow, bool previousAreaLastRowBroken, bool shouldBePlacedInArea, ContentRenderer contentRenderer, Func<Cell, bool> skipCell, Func<Cell, double> availableHeight)
        {
            Table formattedTable = formattedRow.Table;

            foreach (Cell cell in row.Cells)
            {
                if (skipCell(cell))
                {
                    // A skipped cell without elements that spans columns but not rows still sets
                    // its horizontal merge, so column spans survive even when there is nothing to
                    // format.
                    if (cell.Content.Elements == null && cell.MergeRight > 0 && cell.MergeDown == 0)
                    {
                        int skipUp = Math.Min(formattedRow.Index, cell.MergeDown > 0 ? 0 : -cell.MergeDown);
                        Cell mergedCell = formattedTable[formattedRow.Index - skipUp, cell.Column.Index];
                        formattedTable.SetMerge(mergedCell, cell.MergeOriginOrSelf.MergeRight, skipUp);
                    }
                    continue;
                }

                // Continuation cells step up to their merge origin, but never above the formatted
                // table's first row. Example: MergeDown -3 on formatted row 1 steps up 1 row, to
                // row 0.
                int skipRowUp = Math.Min(formattedRow.Index, cell.MergeDown > 0 ? 0 : -cell.MergeDown);

                Cell formattedCell = formattedTable[formattedRow.Index - skipRowUp, cell.Column.Index];

                formattedTable.SetMerge(formattedCell, cell.MergeOriginOrSelf.MergeRight, skipRowUp);

                #region Remove floating drawings, that is behind text and doesn't affect layout from root floating drawings container
                // Behind-text drawings from any earlier formatting of this cell are removed from
                // the root container first, so formatting the row again does not register them
                // twice.
                if (formattedCell.Content.HasAnyFloatingDrawing && contentRenderer.RootFloatingDrawingsContainer != null)
                    foreach (FormattedDrawingObject fdo in ((FormattedCellContentWithFloatingDrawings)formattedCell.Content).FloatingDrawingsContainer.FloatingDrawings)
                        if (fdo.IsBehindTextAndDoesntAffectLayout)
                            contentRenderer.RootFloatingDrawingsContainer.FloatingDrawings.Remove(fdo);
                #endregion

                formattedCell.Content = FormatCell(cell, formattedCell, availableHeight(formattedCell), previousAreaLastRow, previousAreaLastRowBroken, shouldBePlacedInArea, contentRenderer);

                #region Add floating drawings, that is behind text and doesn't affect layout to root floating drawings container
                if (formattedCell.Content.HasAnyFloatingDrawing && contentRenderer.RootFloatingDrawingsContainer != null)
                    foreach (FormattedDrawingObject fdo in ((FormattedCellContentWithFloatingDrawings)formattedCell.Content).FloatingDrawingsContainer.FloatingDrawings)
                        if (fdo.IsBehindTextAndDoesntAffectLayout)
                        {
                            // Newly formatted behind-text drawings are flagged as table-anchored
                            // and registered with the root container.
                            fdo.IsTableAnchoredBehindText = true;
                            contentRenderer.RootFloatingDrawingsContainer.FloatingDrawings.Add(fdo);
                        }
                #endregion
            }
        }

        /// <summary>
        /// Restretches only the vertically merged, non-continuing cells of the last row to the
        /// row's final render height. Must-place is passed as false.
        /// </summary>
        static void FormatLastRow(Row row, Row formattedRow, Row previousAreaLastRow, bool previousAreaLastRowBroken, ContentRenderer contentRenderer) { FormatRow(row, formattedRow, previousAreaLastRow, previousAreaLastRowBroken, false, contentRenderer, c => c.MergeDown == 0 || c.MergeRight < 0, fc => fc.RenderHeight - (fc.Row.TopContentPadding + formattedRow.BottomContentPadding)); }

        /// <summary>
        /// Height of one empty paragraph in the table's default paragraph format at unlimited
        /// width; used as the default row content height.
        /// </summary>
        static double GetDefaultRowContentHeight(PreFormattedTable table, ContentRenderer contentRenderer)
        {
            var elements = new DocumentElements(table) { new DocumentObjectModel.Paragraph { Format = table.DefaultParagraphFormat } };
            return FormattedCellContent.Create(elements, contentRenderer.Format(elements, double.MaxValue, null), null).Height;
        }

        /// <summary>
        /// Picks content-measured widths for AutoFit tables and declared widths otherwise, and lets
        /// TableLayouter compute column widths. It stores them on the columns and passes them to
        /// WidthSetter. The returned minimum and maximum widths then grow by the table's side
        /// paddings plus any positive left indent.
        /// </summary>
        static void CalculateTableLayout(PreFormattedTable table, double areaWidth, ContentRenderer contentRenderer, out double tableMinWidth, out double tableMaxWidth)
        {
            Converter<Cell, Width> cellWidthCalc = table.Format.AutoFit
                ? new Converter<Cell, Width>(cell => CalculateAutomaticCellWidth(cell, contentRenderer))
                : CalculateFixedCellWidth;

            double availableWidth = GetAdjustedTableAvailableWidth(table, areaWidth);

            double[] columnWidths = TableLayouter.CalculateLayout(table, availableWidth, cellWidthCalc, out tableMinWidth, out tableMaxWidth);

            for (int i = 0; i < table.Columns.Count; i++)
                table.Columns[i].Format.CalculatedWidth = columnWidths[i];

            if (table.WidthSetter != null)
                table.WidthSetter(columnWidths);

            double padding = table.GetPadding(Side.Left) + table.GetPadding(Side.Right) + (table.Format.LeftIndent > 0 ? table.Format.LeftIndent : 0);
            tableMinWidth += padding;
            tableMaxWidth += padding;
        }

        /// <summary>
        /// Builds a Width from the cell's declared width plus its left and right content padding;
        /// Auto yields a NaN value and any other unit throws.
        /// </summary>
        static Width CalculateFixedCellWidth(Cell cell)
        {
            double padding = cell.GetContentPadding(Side.Left) + cell.GetContentPadding(Side.Right);
            switch (cell.Format.Width.Unit)
            {
                case WidthUnit.Percent:
                    return Width.Percent(padding, 0, 0, cell.Format.Width.Value);
                case WidthUnit.Point:
                    return Width.Point(padding, 0, cell.Format.Width.Value);
                case WidthUnit.Auto:
                    return new Width(padding, 0, 0, double.NaN, true, true);
                default:
                    throw new NotSupportedException("Not supported cell width type.");
            }
        }

        /// <summary>
        /// Measures a cell's minimum and maximum widths including content padding. Example: padding
        /// 10, measured 40 and 120, point width 80 give min 50 and max max(50, 80) = 80. With
        /// WrapText off, min also becomes 80.
        /// </summary>
        static Width CalculateAutomaticCellWidth(Cell cell, ContentRenderer contentRenderer)
        {
            double leftPadding = cell.GetContentPadding(Side.Left);
            double rightPadding = cell.GetContentPadding(Side.Right);
            double padding = leftPadding + rightPadding;

            double min;
            double max;

            // A cell without elements is sized from its declared width alone.
            if (cell.Content.Elements == null)
            {
                var cellWidth = cell.Format.Width;
                switch (cellWidth.Unit)
                {
                    case WidthUnit.Point:
                        return new Width(padding, padding, cellWidth.Value, double.NaN, false, true);
                    case WidthUnit.Percent:
                        return new Width(padding, padding, padding, cellWidth.Value, false, true);
                    default:
                        return new Width(padding, padding, padding, double.NaN, true, false);
                }
            }

            // Rotated text uses content height instead of width. The minimum is the height at
            // unlimited line width, and the maximum is the height at the row's content height.
            if (cell.Format.TextDirection == TextDirection.LeftToRight)
            {
                FormattedCellFloatingDrawingsContainer floatingDrawingsContainer = cell.Content.HasAnyFloatingDrawing ? new FormattedCellFloatingDrawingsContainer(double.MaxValue, leftPadding, rightPadding) : null;
                contentRenderer.FormatMinMaxWidth(cell.Content.Elements, double.MaxValue, floatingDrawingsContainer: floatingDrawingsContainer, minWidth: out min, maxWidth: out max, hasMoreThanOneLine: out _);
            }
            else
            {
                FormattedCellFloatingDrawingsContainer floatingDrawingsContainer = cell.Content.HasAnyFloatingDrawing ? new FormattedCellFloatingDrawingsContainer(double.MaxValue, leftPadding, rightPadding) : null;
                min = FormattedCellContent.Create(cell.Content.Elements, contentRenderer.Format(cell.Content.Elements, double.MaxValue, floatingDrawingsContainer), floatingDrawingsContainer).Height;
                floatingDrawingsContainer = cell.Content.HasAnyFloatingDrawing ? new FormattedCellFloatingDrawingsContainer(cell.Row.ContentHeight, 0, 0) : null;
                max = FormattedCellContent.Create(cell.Content.Elements, contentRenderer.Format(cell.Content.Elements, cell.Row.ContentHeight, floatingDrawingsContainer), floatingDrawingsContainer).Height;
            }

            min += padding;
            max += padding;

            // A point width replaces the measured maximum but never drops below the minimum.
            max = Math.Max(min, cell.Format.Width.Unit == WidthUnit.Point ? cell.Format.Width.Value : max);
            double percent = cell.Format.Width.Unit == WidthUnit.Percent ? cell.Format.Width.Value : double.NaN;

            if (!cell.Format.WrapText)
                min = max;

            min = CorrectMinForTableContent(cell, min);

            return new Width(padding, min, max, percent, cell.Format.Width.Unit == WidthUnit.Auto, true);
        }

        /// <summary>
        /// A cell holding only a nested table needs at least that table's declared width value.
        /// </summary>
        static double CorrectMinForTableContent(Cell cell, double min)
        {
            if (cell.Content.Elements.Count == 1 && cell.Content.Elements.First is PreFormattedTable)
                return Math.Max(min, ((PreFormattedTable)cell.Content.Elements.First).Format.Width.Value);
            else
                return min;
        }

        /// <summary>
        /// Narrows the width to the section's narrowest text column, for tables directly in a
        /// section or auto-width tables in a text frame within a section paragraph. It then adds
        /// first-row content padding when the table aligns to content, or subtracts the table's
        /// padding otherwise.
        /// </summary>
        static double GetAdjustedTableAvailableWidth(Table table, double availableWidth)
        {
            IDocumentElementsContainer documentItemsContainer = table.ParentCollection.Container;

            Section section = documentItemsContainer as Section;
            if (section == null)
            {
                TextFrame textFrame = documentItemsContainer as TextFrame;
                if (textFrame != null)
                    if (table.Format.Width.Unit == WidthUnit.Auto)
                    {
                        Paragraph paragraph = textFrame.ParentCollection.Container as Paragraph;
                        if (paragraph != null && paragraph.Format.TextFrameContainer)
                            section = paragraph.ParentCollection.Container as Section;
                    }
            }

            if (section != null)
            {
                double? columnWidth = GetNarrowestSectionColumnWidth(section.PageSetup);
                if (columnWidth.HasValue && columnWidth.Value < availableWidth)
                    availableWidth = columnWidth.Value;
            }

            if (ShouldAlignTableToContent((DocumentObject)documentItemsContainer))
                availableWidth += table.GetFirstRowContentPadding(Side.Left) + table.GetFirstRowContentPadding(Side.Right);
            else
                availableWidth -= table.GetPadding(Side.Left) + table.GetPadding(Side.Right);

            return availableWidth;
        }

        /// <summary>
        /// Returns the narrowest text column width, or null without text columns. An empty column
        /// collection yields double.MaxValue, which never narrows the width.
        /// </summary>
        static double? GetNarrowestSectionColumnWidth(PageSetup pageSetup)
        {
            if (pageSetup.TextColumns != null)
            {
                double width = double.MaxValue;

                foreach (TextColumn textColumn in pageSetup.TextColumns)
                    if (textColumn.Width < width)
                        width = textColumn.Width;

                return width;
            }
            return null;
        }

        /// <summary>
        /// Tables in sections and header/footers align to their content, except when the document's
        /// CompatibilityMode is 15.
        /// </summary>
        static bool ShouldAlignTableToContent(DocumentObject tableParent)
        {
            if (tableParent.GetAncestor<Document>().CompatibilityMode == 15) return false;
            return tableParent is Section || tableParent is HeaderFooter;
        }

        /// <summary>
        /// Example: centred, x 72, available 468 and table width 400 give 72 + 34 = 106. Left and
        /// right alignments shift by the first row's content padding plus the table padding when
        /// aligning to content. Left alignment also adds the left indent, and right-to-left right
        /// alignment subtracts it.
        /// </summary>
        static double GetTableHorizontalPosition(Table table, double x, double availableWidth, bool alignToContent)
        {
            switch (table.Format.Alignment)
            {
                case ParagraphAlignment.Center:
                case ParagraphAlignment.Justify:
                    return x + (availableWidth - table.ActualWidth) / 2;
                case ParagraphAlignment.Left:
                    if (table.Format.RightToLeft)
                        return x - (alignToContent ? table.GetFirstRowContentPadding(Side.Right) + table.GetPadding(Side.Right) : 0);
                    return x + table.Format.LeftIndent + (alignToContent ? -(table.GetFirstRowContentPadding(Side.Left) + table.GetPadding(Side.Left)) : 0);
                case ParagraphAlignment.Right:
                    if (table.Format.RightToLeft)
                        return x + availableWidth - table.ActualWidth - table.Format.LeftIndent - (alignToContent ? -(table.GetFirstRowContentPadding(Side.Left) + table.GetPadding(Side.Left)) : 0);
                    return x + availableWidth - table.ActualWidth + (alignToContent ? table.GetFirstRowContentPadding(Side.Right) + table.GetPadding(Side.Right) : 0);
                default:
                    throw new NotSupportedException("Not supported horizontal alignment.");
            }
        }

        #endregion
    }
}
