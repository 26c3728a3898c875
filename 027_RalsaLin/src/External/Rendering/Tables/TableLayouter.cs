/*
 * Computes the column widths of a table, somewhat like automatic table layout in HTML.
 * CalculateLayout is the only entry point. It first gathers each column's padding, minimum,
 * preferred and percent widths from its cells, from cells that span several columns, and from the
 * column formats. It then derives the table's minimum and preferred widths and picks a used width
 * for the table. Last, it shares that width among the columns. Every step reads and writes one
 * shared ColumnWidthCollection, so the steps must run in this order.
 */
#region Using directives

using System;
using System.Collections.Generic;
using External.Rendering.DocumentObjectModel.Shapes.Charts;
using RalsaLin;

#endregion

namespace External.Rendering.Tables
{
    using System.Linq;

    using External.Rendering.DocumentObjectModel;
    using External.Rendering.DocumentObjectModel.Tables;

    internal static class TableLayouter
    {
        /// <summary>
        /// Deficits and totals are rounded to this many digits before they are compared, so that
        /// tiny floating-point leftovers do not start another grow or shrink pass.
        /// </summary>
        const int RoundDigits = 5;

        /// <summary>
        /// Returns the used width of each column. tableMaxWidth gets the chosen table width, not
        /// the preferred width. The cell calculator is called only for non-empty cells that do not
        /// span down into another cell, and for the spanning cells that have content.
        /// </summary>
        public static double[] CalculateLayout(Table table, double availableWidth, Converter<Cell, Width> cellWidthCalculator,
                                               out double tableMinWidth, out double tableMaxWidth)
        {
            var width = CalculateColumnWidths(table, cellWidthCalculator);
            
            double tablePreferredWidth;
            CalculateTableMinPreferredWidth(width, out tableMinWidth, out tablePreferredWidth);
            
            var tableSpecifiedWidth = GetTableSpecifiedWidth(table, availableWidth);
            var tableUsedWidth = tableMaxWidth = CalculateTableUsedWidth(table.Format.AutoFit, tableMinWidth, tablePreferredWidth, tableSpecifiedWidth, availableWidth);

            // Columns are widened or narrowed here until they fill tableUsedWidth.
            var usedWidth = CalculateColumnUsedWidths(width, tableUsedWidth);

            // Under AutoFit the used widths are then fitted into the available width, unless the
            // table asked for more than that space.
            if (table.Format.AutoFit && (!tableSpecifiedWidth.HasValue || tableSpecifiedWidth.Value <= availableWidth))
                AdjustColumnUsedWidths(width, availableWidth);

            return usedWidth;
        }

        /// <summary>
        /// For each column, this keeps the largest padding, minimum and preferred width found among
        /// its own single-column cells. It also keeps the largest percent among those cells that
        /// use percent. The column counts as auto only if every such cell is auto.
        /// </summary>
        static ColumnWidthCollection CalculateColumnWidths(Table table, Converter<Cell, Width> cellWidthCalculator)
        {
            var width = new ColumnWidthCollection(table.Columns.Count);
            var mergedRight = new List<Cell>();

            var colCount = table.Columns.Count;
            var rowCount = table.Rows.Count;

            for (var column = 0; column < colCount; column++)
            {
                double padding = 0, minimal = 0, preferred = 0;
                double preferredPercent = Double.NaN;
                var isAutoSize = true;
                var isDefined = false;

                for (var row = 0; row < rowCount; row++)
                {
                    var cell = table[row, column];
                    // Cells that span right do not shape a single column here. Covered cells, and
                    // cells whose content is empty, are skipped.
                    if (cell.MergeRight == 0 && cell.MergeDown >= 0 && !cell.Content.IsEmpty)
                    {
                        var cellWidth = cellWidthCalculator(cell);

                        if (cellWidth.Padding > padding)
                            padding = cellWidth.Padding;

                        if (cellWidth.Min > minimal)
                            minimal = cellWidth.Min;

                        if (cellWidth.Preferred > preferred)
                            preferred = cellWidth.Preferred;
                        
                        if (cellWidth.IsPercent)
                            if (Double.IsNaN(preferredPercent) || cellWidth.PreferredPercent > preferredPercent)
                                preferredPercent = cellWidth.PreferredPercent;

                        if (!cellWidth.IsAuto)
                            isAutoSize = false;

                        isDefined = true;
                    }
                    else if (cell.MergeRight > 0 && !cell.IsMergeCoverEmpty)
                    {
                        mergedRight.Add(cell);
                    }
                }

                width[column] = new Width(padding, minimal, preferred, preferredPercent, isAutoSize, isDefined);
            }

            // Spanning cells must be applied before the column formats, because
            // SetGridColumnWidths skips columns that are already set.
            AdjustColumnWidths(width, mergedRight, cellWidthCalculator);
            SetGridColumnWidths(table, width);

            return width;
        }

        /// <summary>
        /// Spreads the width of cells that span several columns over the columns they cover. A cell
        /// is deferred while IsSet rejects its span. The loop ends when the list is empty, or when
        /// a whole pass handles no cell.
        /// </summary>
        static void AdjustColumnWidths(ColumnWidthCollection columnWidths, List<Cell> mergedCells, Converter<Cell, Width> cellWidthCalculator)
        {
            var reevaluate = new List<Cell>();
            while (mergedCells.Count > 0)
            {
                reevaluate.Clear();

                foreach (var cell in mergedCells)
                {
                    int lastOriginal;
                    if (columnWidths.IsSet(cell.Column.Index, cell.MergeRight, out lastOriginal))
                    {
                        var cellWidth = cellWidthCalculator(cell);
                        var firstColumn = cell.Column.Index;
                        var sumPadding = columnWidths.Sum(firstColumn, cell.MergeRight, w => w.Padding);
                        var sumMin = columnWidths.Sum(firstColumn, cell.MergeRight, w => w.Min);
                        var sumPreferred = columnWidths.Sum(firstColumn, cell.MergeRight, w => w.Preferred);
                        var sumPreferredPercent = columnWidths.Sum(firstColumn, cell.MergeRight, w => w.IsPercent ? w.PreferredPercent : 0);

                        // An excess is how much the spanning cell needs beyond what its columns
                        // already give.
                        var paddingExcess = cellWidth.Padding - sumPadding;
                        var minExcess = cellWidth.Min - sumMin;
                        var preferredExcess = cellWidth.Preferred - sumPreferred;
                        var preferredPercentExcess = cellWidth.IsPercent ? cellWidth.PreferredPercent - sumPreferredPercent : 0;

                        // When IsSet names a column, that one column takes the whole remainder.
                        // Padding and percent are clamped at zero, but min and preferred may go
                        // negative. The column is auto only if the cell and all columns in the
                        // span are auto.
                        if (lastOriginal >= 0)
                        {
                            columnWidths[lastOriginal] = new Width(
                                Math.Max(paddingExcess, 0),
                                minExcess,
                                preferredExcess,
                                cellWidth.IsPercent ? Math.Max(preferredPercentExcess, 0) : Double.NaN,
                                cellWidth.IsAuto && columnWidths.Sum(firstColumn, cell.MergeRight, w => w.IsAuto ? 0 : 1) == 0,
                                true);
                        }
                        else if (paddingExcess > 0 || minExcess > 0 || preferredExcess > 0 || preferredPercentExcess > 0)
                        {
                            if (!columnWidths.Set(firstColumn, cell.MergeRight, w => new Width(
                                paddingExcess > 0 ? w.Padding + paddingExcess : w.Padding,
                                minExcess > 0 ? w.Min + minExcess : w.Min,
                                preferredExcess > 0 ? w.Preferred + preferredExcess : w.Preferred, 
                                preferredPercentExcess > 0 ? (w.IsPercent ? w.PreferredPercent : 0) + preferredPercentExcess : w.PreferredPercent,
                                w.IsAuto && cellWidth.IsAuto,
                                true)))
                            {
                                // If Set refuses, each excess is shared among the columns in
                                // proportion to their current values. Example: the cell's min is
                                // 60 and the columns' mins are 10 and 20, so the excess is 30; the
                                // new mins are 20 and 40, which add up to 60. With a sum of zero,
                                // the min is split evenly.
                                for (var i = firstColumn + cell.MergeRight; i >= firstColumn; i--)
                                {
                                    var w = columnWidths[i];
                                    var padding = paddingExcess > 0 ? w.Padding + (sumPadding != 0 ? paddingExcess * w.Padding / sumPadding : paddingExcess) : w.Padding;
                                    var min = minExcess > 0 ? w.Min + (sumMin != 0 ? minExcess * w.Min / sumMin : minExcess / (cell.MergeRight + 1)) : w.Min;
                                    var preferred = preferredExcess > 0 ? w.Preferred + (sumPreferred != 0 ? preferredExcess * w.Preferred / sumPreferred : preferredExcess) : w.Preferred;
                                    var preferredPercent = preferredPercentExcess > 0 ? (w.IsPercent ? w.PreferredPercent : 0) + (sumPreferredPercent != 0 ? preferredPercentExcess * (w.IsPercent ? w.PreferredPercent : 0) / sumPreferredPercent : w.IsPercent ? preferredPercentExcess : 0) : w.PreferredPercent;
                                    // An infinite share would break the later sums, so the old
                                    // preferred width is kept.
                                    if (Double.IsInfinity(preferred)) preferred = w.Preferred;
                                    
                                    columnWidths[i] = new Width(padding, min, preferred, preferredPercent, w.IsAuto && cellWidth.IsAuto, true);
                                }
                            }
                        }
                    }
                    else
                    {
                        reevaluate.Add(cell);
                    }
                }
                
                // If a whole pass defers every cell, no more progress is possible, so the loop
                // stops.
                if (reevaluate.Count == mergedCells.Count)
                    break;

                Util.Swap(ref mergedCells, ref reevaluate);
            }
        }

        /// <summary>
        /// Fills in columns from the column format. This happens when a column got nothing from its
        /// cells, or when, in a fixed layout, its cells were all auto. Each result is marked as
        /// defined and not auto.
        /// </summary>
        static void SetGridColumnWidths(Table table, ColumnWidthCollection columnWidths)
        {
            for (var i = 0; i < table.Columns.Count; i++)
            {
                var w = columnWidths[i];

                if (w.IsSet && (table.Format.AutoFit || !w.IsAuto)) continue;

                var width = table.Columns[i].Format.Width;
                switch (width.Unit)
                {
                    case WidthUnit.Point:
                        columnWidths[i] = new Width(w.Padding, w.Min, width.Value, Double.NaN, false, true);
                        break;
                    case WidthUnit.Percent:
                        columnWidths[i] = new Width(w.Padding, w.Min, w.Preferred, width.Value, false, true);
                        break;
                    default:
                        // Any width unit other than Point or Percent gets this fixed preferred
                        // width.
                        columnWidths[i] = new Width(w.Padding, w.Min, 17.858267716535433, Double.NaN, false, true);
                        break;
                }
            }
        }

        /// <summary>
        /// The minimum is the sum of the column minimums. The preferred width depends on whether
        /// the columns use percents.
        /// </summary>
        static void CalculateTableMinPreferredWidth(ColumnWidthCollection columnWidths, out double tableMinWidth, out double tablePreferredWidth)
        {
            tableMinWidth = columnWidths.Sum(w => w.Min);

            double percentSum;
            var percentCount = columnWidths.CountSum(w => w.IsPercent, w => w.PreferredPercent, out percentSum);

            if (percentCount > 0)
            {
                // Preferred / percent is the table width at which that column gets its preferred
                // width. Example: 60 at 0.2 gives 300.
                var maxPercent = columnWidths.Max(w => w.IsPercent && w.PreferredPercent > 0, w => w.Preferred / w.PreferredPercent, 0);

                double fixedSum;
                var fixedCount = columnWidths.CountSum(w => !w.IsPercent, w => w.Preferred, out fixedSum);

                if (fixedCount > 0)
                {
                    // If the percents add up to 100% or more, there is no room left for the fixed
                    // columns, so the preferred width has no bound.
                    if (percentSum >= 1)
                    {
                        tablePreferredWidth = double.MaxValue;
                        return;
                    }

                    // The fixed columns fill the space the percents leave. Example: a fixed sum of
                    // 100 with 50% in percents gives 200, and then max(300, 200) = 300.
                    var unPercent = fixedSum / (1 - percentSum);
                    tablePreferredWidth = Math.Max(maxPercent, unPercent);
                    return;
                }

                tablePreferredWidth = maxPercent;
                return;
            }

            tablePreferredWidth = columnWidths.Sum(w => w.Preferred);
        }
        
        /// <summary>
        /// A positive specified width, or any specified width when AutoFit is off, wins but never
        /// goes below the minimum. Otherwise AutoFit takes the available width, raised to the
        /// minimum and capped at the preferred width. Example: min 50, available 400 and preferred
        /// 300 give 300.
        /// </summary>
        static double CalculateTableUsedWidth(bool autoFit, double tableMinWidth, double tablePreferredWidth, double? tableSpecifiedWidth, double tableAvailableWidth)
        {
            if (tableSpecifiedWidth.HasValue)
            {
                if (tableSpecifiedWidth.Value > 0 || !autoFit) return Math.Max(tableMinWidth, tableSpecifiedWidth.Value);
            }

            if (autoFit)
            {
                // table changes width according to resources
                return Math.Min(Math.Max(tableMinWidth, tableAvailableWidth), tablePreferredWidth);
            }

            // table keeps original width
            return tablePreferredWidth;
        }

        /// <summary>
        /// The code treats the result of SetUsed as the total used width of all columns, so
        /// tableUsedWidth minus it is the space left over.
        /// </summary>
        static double[] CalculateColumnUsedWidths(ColumnWidthCollection columnWidths, double tableUsedWidth)
        {
            var deficit = tableUsedWidth - columnWidths.SetUsed(w => w.GetPreferred(tableUsedWidth));

            // Extra space goes to the first group that exists: auto columns, then point columns,
            // then percent columns. Scaling by 1 + deficit/sum adds exactly the deficit. Example:
            // a deficit of 50 over preferred widths 100 and 150 gives a factor of 0.2, so 120 and
            // 180. If the sum is zero, each column gets an equal share.
            if (Math.Round(deficit, RoundDigits) > 0)
            {
                double sum;
                int count;
                if ((count = columnWidths.CountSumUsed(w => w.IsAuto, out sum)) > 0)
                {
                    var factor = deficit / (sum > 0 ? sum : count);
                    deficit = tableUsedWidth - columnWidths.SetUsed(w => w.IsAuto, w => sum > 0 ? (1 + factor) * w.Preferred : factor);
                }
                else if ((count = columnWidths.CountSumUsed(w => w.IsPoint, out sum)) > 0)
                {
                    var factor = deficit / (sum > 0 ? sum : count);
                    deficit = tableUsedWidth - columnWidths.SetUsed(w => w.IsPoint, w => sum > 0 ? (1 + factor) * w.Preferred : factor);
                }
                else if ((count = columnWidths.CountSumUsed(w => w.IsPercent, out sum)) > 0)
                {
                    var factor = deficit / (sum > 0 ? sum : count);
                    deficit = tableUsedWidth - columnWidths.SetUsed(w => w.IsPercent, w => sum > 0 ? (1 + factor) * w.GetPreferred(tableUsedWidth) : factor);
                }
            }

            // If the columns overflow, auto columns drop to their minimum. The freed space, excess
            // + deficit, equals their total (preferred − min), so the factor puts back exactly the
            // deficit. Example: preferred widths 100 and 200, mins 50 and 50, table 250: the
            // factor is 150/200, giving 87.5 and 162.5.
            if (Math.Round(deficit, RoundDigits) < 0)
            {
                var excess = -deficit;
                
                deficit = tableUsedWidth - columnWidths.SetUsed(w => w.IsAuto, w => w.Min);
                if (deficit > 0)
                {
                    var factor = deficit / (excess + deficit);
                    deficit = tableUsedWidth - columnWidths.SetUsed(w => w.IsAuto, w => w.Min + factor * (w.Preferred - w.Min));
                }
            }

            // If the table still overflows, point columns shrink the same way.
            if (Math.Round(deficit, RoundDigits) < 0)
            {
                var excess = -deficit;

                deficit = tableUsedWidth - columnWidths.SetUsed(w => w.IsPoint, w => w.Min);
                if (deficit > 0)
                {
                    var factor = deficit / (excess + deficit);
                    deficit = tableUsedWidth - columnWidths.SetUsed(w => w.IsPoint, w => w.Min + factor * (w.Preferred - w.Min));
                }
            }

            // Percent columns shrink last, measured against their percent of the table width.
            if (Math.Round(deficit, RoundDigits) < 0)
            {
                var excess = -deficit;

                deficit = tableUsedWidth - columnWidths.SetUsed(w => w.IsPercent, w => w.Min);
                if (deficit > 0)
                {
                    var factor = deficit / (excess + deficit);
                    deficit = tableUsedWidth - columnWidths.SetUsed(w => w.IsPercent, w => w.Min + factor * (w.GetPreferred(tableUsedWidth) - w.Min));
                }
            }
            
            return columnWidths.Used;
        }

        /// <summary>
        /// If the paddings alone fill the available width, each column keeps just its padding.
        /// Otherwise all used widths are scaled by available/used. This repeats, using the new
        /// total from ScaleUsed, until the total is no more than the available width at
        /// RoundDigits.
        /// </summary>
        static void AdjustColumnUsedWidths(ColumnWidthCollection columnWidths, double tableAvailableWidth)
        {
            if (columnWidths.Sum(w => w.Padding) >= tableAvailableWidth)
            {
                columnWidths.SetUsed(w => w.Padding);
                return;
            }

            for (var used = columnWidths.SumUsed(); Math.Round(used - tableAvailableWidth, RoundDigits) > 0;
                 used = columnWidths.ScaleUsed(tableAvailableWidth / used)) ;
        }


        /// <summary>
        /// Returns null when the table has no width of its own.
        /// </summary>
        static double? GetTableSpecifiedWidth(Table table, double availableWidth)
        {
            switch (table.Format.Width.Unit)
            {
                case WidthUnit.Point:
                    // A point width excludes the table's left and right padding.
                    return table.Format.Width.Value - (table.GetPadding(Side.Left) + table.GetPadding(Side.Right));
                case WidthUnit.Percent:
                    // This available width means the space has no limit, and a percent of it would
                    // mean nothing.
                    if (availableWidth == double.MaxValue - (table.GetPadding(Side.Left) + table.GetPadding(Side.Right)))
                        return null;
                    // The percent value is a fraction, so 0.5 takes half of the available width.
                    return table.Format.Width.Value * availableWidth;
                case WidthUnit.Auto:
                    return null;
                default:
                    throw new NotSupportedException("Not supported width type.");
            }
        }
    }
}
