/*
 * Finds tables among a page's text lines and builds each one into a grid of columns, rows and
 * cells. RecognizeTables first splits every line into segments by clustering its content, with
 * vertical separator lines keeping pieces apart. It then groups runs of lines that have several
 * segments into candidate tables. BuildTable turns one candidate into a grid: columns come from
 * how segments overlap across lines, rows from blocks clustered across lines, and cells from where
 * each block falls in that grid, with borders taken from matching separators. The segmentLines
 * list that RecognizeTables fills must be passed to BuildTable, because row bounds look up the
 * page lines just outside each table by index.
 */
using External.Fixed;
using External.Fixed.Structure;
using System;
using System.Collections.Generic;
using System.Linq;

namespace External.Fixed.StructureRecognition
{
    internal static class TableBuilder
    {
        /// <summary>
        /// Yields candidate tables as consecutive runs of segment lines. A line with two or more
        /// segments starts or extends a table. A single narrow segment only extends an open table.
        /// Anything else closes the open table. The caller's segmentLines list is filled here and
        /// stays in page-line order. Because this is an iterator, nothing happens until enumeration
        /// begins, so the list is only populated once the caller starts iterating.
        /// </summary>
        public static IEnumerable<TableVisual> RecognizeTables(IEnumerable<LineVisual> lines, PageVisual page, IEnumerable<BorderLineVisual> separators, List<SegmentLineVisual> segmentLines)
        {
            // Must run before the loop, which walks the freshly built segmentLines by index.
            BuildSegmentLines(lines, separators, segmentLines);
            TableVisual table = null;
            SegmentLineVisual segmentLine = null;
            // Running sum of center-to-center distances between consecutive lines while a table is
            // open. It is reset to zero whenever the table is emitted or dropped.
            double tableHeight = 0.0;
            for (int i = 0; i < segmentLines.Count; i++)
            {
                segmentLine = segmentLines[i];
                if (table != null && table.Lines.Count > 0)
                {
                    // Gap between the previous line and this one, plus both half-heights, which
                    // gives the distance between their vertical centers. For example, a previous
                    // line at 100–110 and a current line at 114–124 give 4 + 5 + 5 = 14.
                    // Overlapping lines contribute a gap of zero.
                    double dist = Math.Max(segmentLine.Bounds.Top - segmentLines[i - 1].Bounds.Bottom, 0.0) + segmentLines[i - 1].Bounds.Height / 2.0 + segmentLine.Bounds.Height / 2.0;
                    tableHeight += dist;
                    if (table.Lines.Count > 1)
                    {
                        // tableHeight already includes dist, so it is removed to average only the
                        // earlier steps over Lines.Count − 1 gaps. With steps 14 and 14 and then a
                        // step of 40, the average is 14 and the ratio is 2.86, so the open table
                        // is emitted and the current line may start a new one.
                        double averageTableHeight = (tableHeight - dist) / (table.Lines.Count - 1);
                        if (dist / averageTableHeight > 2.0)
                        {
                            yield return table;
                            table = null;
                            tableHeight = 0.0;
                        }
                    }
                }

                // For the last line only: if it is empty, or its first segment starts, or its last
                // segment ends, within the fixed threshold of the page's left or right edge, the
                // open table is emitted before that line is handled. The line itself can then
                // begin a one-line table, which the final check after the loop emits.
                if (i == segmentLines.Count - 1 &&
                    (segmentLine.Children.Count == 0 ||
                    Math.Abs(segmentLine.Children[0].Bounds.Left - page.Bounds.Left) < 31.496062992125985 ||
                    Math.Abs(segmentLine.Children[segmentLine.Children.Count - 1].Bounds.Right - page.Bounds.Right) < 31.496062992125985))
                {
                    if (table != null && table.Lines.Count > 0)
                    {
                        yield return table;
                    }
                    table = null;
                    tableHeight = 0.0;
                }

                if (segmentLine.Children.Count > 1)
                {
                    // A table is created lazily by the first line with several segments.
                    if (table == null) table = new TableVisual();
                    table.Lines.Add(segmentLine);
                }
                else if (segmentLine.Children.Count == 1 &&
                    segmentLine.Children[0].Bounds.Width < page.Bounds.Width / 3.0)
                {
                    // A lone segment narrower than a third of the page width is kept as part of an
                    // open table, but it never starts a table on its own.
                    if (table != null && table.Lines.Count > 0)
                    {
                        table.Lines.Add(segmentLine);
                    }
                    else
                    {
                        // With no open table, the narrow line is skipped and the state reset.
                        table = null;
                        tableHeight = 0.0;
                    }
                }
                else if (table != null && table.Lines.Count > 0)
                {
                    // A wide single segment or an empty line ends the table in progress.
                    yield return table;
                    table = null;
                    tableHeight = 0.0;
                }
                else
                {
                    table = null;
                    tableHeight = 0.0;
                }
            }

            // Emits a table still open when the lines run out.
            if (table != null && table.Lines.Count > 0)
            {
                yield return table;
            }
        }

        /// <summary>
        /// Fills the given candidate table in place and returns it. The order of steps matters.
        /// Column bounds start from the table bounds. Rows need table.Columns. BuildRows fills
        /// table.Blocks, which BuildCells reads. The cells need both rows and columns. Borders use
        /// the bounds as finally set by SetRowBounds. segmentLines must be the list filled by
        /// RecognizeTables.
        /// </summary>
        public static TableVisual BuildTable(TableVisual table, PageVisual page, IEnumerable<BorderLineVisual> separators, List<SegmentLineVisual> segmentLines)
        {
            // The initial table bounds are the union of its lines. CreateColumns uses this top and
            // bottom for every new column.
            table.Bounds = Rectangle.Union(VisualHelper.SelectBounds<SegmentLineVisual>(table.Lines));
            // table columns
            foreach (var column in BuildColumns(page, table, separators))
            {
                // BuildColumns is lazy, so merging and bound setting happen as this loop starts
                // pulling columns.
                table.Columns.Add(column);
            }

            // table rows
            foreach (var row in BuildRows(page, table, separators, segmentLines))
            {
                table.Children.Add(row);
            }

            // table cells
            BuildCells(table, separators);

            // By this point table.Bounds has been recomputed from the final column bounds.
            SetBorders(table.Borders, table.Bounds, separators);

            return table;
        }

        /// <summary>
        /// Turns each LineVisual into one SegmentLineVisual whose segments are ordered left to
        /// right. Lines with no usable content still get an empty entry, so list positions keep
        /// matching page lines.
        /// </summary>
        private static void BuildSegmentLines(IEnumerable<LineVisual> lines, IEnumerable<BorderLineVisual> separators, List<SegmentLineVisual> segmentLines)
        {
            SegmentLineVisual segmentLine = null;
            foreach (var line in lines)
            {
                // Segments come out of BuildSegments in cluster order, not position order. Sorting
                // by left edge puts the first and last child at the line's two ends, which
                // RecognizeTables relies on.
                var segments = new List<SegmentVisual>(BuildSegments(line.Children, separators));
                segments.Sort((s1, s2) =>
                {
                    return DoubleComparer.Compare(s1.Bounds.Left, s2.Bounds.Left);
                });

                segmentLine = new SegmentLineVisual();
                foreach (var segment in segments)
                {
                    segmentLine.Children.Add(segment);
                }

                // Index equals the entry's position in segmentLines. SetRowBounds uses it to reach
                // the neighbouring page lines above and below a table.
                segmentLine.Index = segmentLines.Count;
                segmentLines.Add(segmentLine);
            }

            // Bounds are assigned only after all lines are built, each as the union of its
            // segments.
            segmentLines.ForEach((l) => { l.Bounds = l.ChildrenBounds; });
        }

        /// <summary>
        /// Splits one line's content into segments by hierarchical clustering of pairwise
        /// distances. A vertical separator between two visuals makes their distance infinite. Zero
        /// visuals yield nothing, and one visual yields a single segment.
        /// </summary>
        private static IEnumerable<SegmentVisual> BuildSegments(IEnumerable<ContentVisual> visuals, IEnumerable<BorderLineVisual> separators)
        {
            // Visuals with zero width or height are dropped before indexing.
            visuals = visuals.Where((v) => { return v.Bounds.Width > 0.0 && v.Bounds.Height > 0.0; });
            var items = new List<ContentVisual>(visuals);
            int index = 0;
            // Overwrites each visual's Index with its position here, so the distance lambda can
            // address the matrix.
            items.ForEach((v) => { v.Index = index++; });
            switch (items.Count)
            {
                case 0:
                    {
                        break;
                    }
                case 1:
                    {
                        var segment = new SegmentVisual();
                        segment.Children.Add(items[0]);
                        segment.Bounds = segment.ChildrenBounds;
                        yield return segment;
                        break;
                    }
                default:
                    {
                        // Starting split threshold. It grows by 25% each time an infinite-level
                        // cluster is split.
                        double maxDistance = 14.173228346456694;
                        DistanceMatrix distanceMatrix = new DistanceMatrix(items.Count);
                        for (int i = 0; i < items.Count - 1; i++)
                        {
                            for (int j = i + 1; j < items.Count; j++)
                            {
                                // Only pairs with i < j are filled.
                                distanceMatrix[i, j] = FindTableVerticalSeparator(items[i], items[j], separators) ? double.PositiveInfinity : VisualHelper.GetDistance(items[i].Bounds, items[j].Bounds, true);
                            }
                        }
                        // The clustering builds a tree whose nodes carry a Level and child
                        // clusters. The loop below walks it breadth-first from the root.
                        var cluster = ClusteringAlgorithm<ContentVisual>.Action((v1, v2) => { return distanceMatrix[v1.Index, v2.Index]; }, items);
                        var clusters = new Queue<ClusterVisual>();
                        clusters.Enqueue(cluster);
                        ClusterVisual item = null;
                        int count = 0;
                        double distance = 0.0;
                        while (clusters.Count > 0)
                        {
                            item = clusters.Dequeue();
                            var clusterDistance = item.Level;
                            // A cluster is split when its Level exceeds maxDistance, or exceeds a
                            // third of the mean finite level split so far. For example, a root
                            // split at 30 makes the next limit 30 / 1 / 3 = 10. A child at level
                            // 12 is then split too, while one at level 8 becomes a segment.
                            if (clusterDistance > maxDistance || (count > 0 && clusterDistance > distance / count / 3))
                            {
                                if (clusterDistance < double.PositiveInfinity)
                                {
                                    distance += clusterDistance;
                                    count++;
                                }
                                else
                                {
                                    // An infinite level comes from a separator, not spacing. It
                                    // does not enter the mean, but it loosens the absolute
                                    // threshold.
                                    maxDistance *= 1.25;
                                }

                                foreach (var c in item.Children)
                                {
                                    clusters.Enqueue((ClusterVisual)c);
                                }
                                continue;
                            }
                            else
                            {
                                // Every unsplit cluster becomes one segment holding all of its
                                // items.
                                var segment = new SegmentVisual();
                                foreach (var i in item.GetItems<ContentVisual>())
                                {
                                    segment.Children.Add(i);
                                }
                                segment.Bounds = segment.ChildrenBounds;
                                yield return segment;
                            }
                        }
                        break;
                    }
            }
        }

        /// <summary>
        /// Returns true when some vertical separator lies entirely inside the horizontal gap
        /// between the two visuals and spans both of them vertically. For example, with visuals at
        /// x 10–50 and 70–120, a separator at x 60 that reaches from the higher top to the lower
        /// bottom qualifies.
        /// </summary>
        private static bool FindTableVerticalSeparator(Visual v1, Visual v2, IEnumerable<BorderLineVisual> separators)
        {
            double top = Math.Min(v1.Bounds.Top, v2.Bounds.Top);
            double bottom = Math.Max(v1.Bounds.Bottom, v2.Bounds.Bottom);
            // left0 is the nearer right edge and left1 the farther left edge, so [left0, left1] is
            // the gap. When the visuals overlap horizontally the range is inverted, and only a tie
            // under DoubleComparer could match.
            double left0 = Math.Min(v1.Bounds.Right, v2.Bounds.Right);
            double left1 = Math.Max(v1.Bounds.Left, v2.Bounds.Left);

            foreach (var separator in separators)
            {
                if (separator.IsVertical &&
                    DoubleComparer.Compare(separator.Bounds.Top, top) <= 0 &&
                    DoubleComparer.Compare(separator.Bounds.Bottom, bottom) >= 0 &&
                    DoubleComparer.Compare(separator.Bounds.Left, left0) >= 0 &&
                    DoubleComparer.Compare(separator.Bounds.Left, left1) <= 0 &&
                    DoubleComparer.Compare(separator.Bounds.Right, left0) >= 0 &&
                    DoubleComparer.Compare(separator.Bounds.Right, left1) <= 0)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// The vertical counterpart: a horizontal separator must lie wholly between the lower
        /// bottom edge and the higher top edge of the two visuals, and reach across both of them
        /// from left to right.
        /// </summary>
        private static bool FindTableHorizontalSeparator(Visual v1, Visual v2, IEnumerable<BorderLineVisual> separators)
        {
            double top0 = Math.Min(v1.Bounds.Bottom, v2.Bounds.Bottom);
            double top1 = Math.Max(v1.Bounds.Top, v2.Bounds.Top);
            double left = Math.Min(v1.Bounds.Left, v2.Bounds.Left);
            double right = Math.Max(v1.Bounds.Right, v2.Bounds.Right);

            foreach (var separator in separators)
            {
                if (!separator.IsVertical &&
                    DoubleComparer.Compare(separator.Bounds.Top, top0) >= 0 &&
                    DoubleComparer.Compare(separator.Bounds.Top, top1) <= 0 &&
                    DoubleComparer.Compare(separator.Bounds.Bottom, top0) >= 0 &&
                    DoubleComparer.Compare(separator.Bounds.Bottom, top1) <= 0 &&
                    DoubleComparer.Compare(separator.Bounds.Left, left) <= 0 &&
                    DoubleComparer.Compare(separator.Bounds.Right, right) >= 0)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Derives the table's columns from all segments of its lines. Narrow segments seed columns
        /// first, wide ones are fitted afterwards. The columns are then ordered left to right,
        /// merged, and stretched to meet each other.
        /// </summary>
        private static IEnumerable<TableColumnVisual> BuildColumns(PageVisual page, TableVisual table, IEnumerable<BorderLineVisual> separators)
        {
            var segments = new List<SegmentVisual>();
            var segmentLines = new Dictionary<SegmentVisual, int>();
            SegmentLineVisual line = null;
            SegmentVisual segment = null;
            for (int i = 0; i < table.Lines.Count; i++)
            {
                line = table.Lines[i];
                for (int j = 0; j < line.Children.Count; j++)
                {
                    segments.Add(segment = line.Children[j]);
                    // Records which table line each segment came from. Dictionary.Add throws if
                    // the same segment appears twice.
                    segmentLines.Add(segment, i);
                }
            }
            // Narrowest first, with ties broken by left edge. This keeps a wide heading from
            // founding a column that would swallow the narrower ones beneath it.
            segments.Sort((s1, s2) =>
            {
                int c = 0;
                return (c = DoubleComparer.Compare(s1.Bounds.Width, s2.Bounds.Width)) == 0 ? DoubleComparer.Compare(s1.Bounds.Left, s2.Bounds.Left) : c;
            });

            var columns = new List<TableColumnVisual>();
            CreateColumns(table, columns, segments, segmentLines);
            columns.Sort((col1, col2) =>
            {
                return DoubleComparer.Compare(col1.Bounds.Left, col2.Bounds.Left);
            });

            // Merging assumes left-to-right order, since it only ever joins neighbours at index ±
            // 1.
            MergeColumns(table, columns);

            SetColumnBounds(page, table, columns, separators);

            foreach (var column in columns)
            {
                yield return column;
            }
        }

        /// <summary>
        /// Places each segment into columns, using overlap as measured with the flag false. Each
        /// column keeps one SegmentLineVisual per table line, indexed by line number, and starts
        /// out as tall as the table.
        /// </summary>
        private static void CreateColumns(TableVisual table, IList<TableColumnVisual> columns, IList<SegmentVisual> segments, IDictionary<SegmentVisual, int> segmentLines)
        {
            TableColumnVisual column = null;
            SegmentVisual segment = null;
            var top = table.Bounds.Top;
            var bottom = table.Bounds.Bottom;
            var overflowedSegments = new List<SegmentVisual>();
            for (int i = 0; i < segments.Count; i++)
            {
                segment = segments[i];
                var intersectingSegments = new List<SegmentVisual>();
                bool isOverflowed = false;
                SegmentVisual intersectingSegment = null;
                for (int j = 0; j < segments.Count; j++)
                {
                    if (isOverflowed == true) break;
                    if (j != i)
                    {
                        intersectingSegment = segments[j];
                        // Collects the other segments this one overlaps. If a newly found one
                        // fails to overlap any segment collected before it, this segment bridges
                        // separate stacks and is marked overflowed.
                        if (VisualHelper.GetOverlappingRatio(segment.Bounds, intersectingSegment.Bounds, false) > 0.0)
                        {
                            foreach (var interSegment in intersectingSegments)
                            {
                                if (VisualHelper.GetOverlappingRatio(intersectingSegment.Bounds, interSegment.Bounds, false) <= 0.0)
                                {
                                    isOverflowed = true;
                                    break;
                                }
                            }
                            intersectingSegments.Add(intersectingSegment);
                        }
                    }
                }
                // Overflowed segments are held back until all columns exist.
                if (isOverflowed == true)
                {
                    overflowedSegments.Add(segment);
                    continue;
                }
                else
                {
                    int count = 0;
                    foreach (var col in columns)
                    {
                        if (VisualHelper.GetOverlappingRatio(col.Bounds, segment.Bounds, false) > 0.0)
                        {
                            count++;
                            column = col;
                        }
                    }
                    // Zero matching columns founds a new one, and one match widens it. A segment
                    // overlapping two or more columns matches no case and is placed nowhere.
                    switch (count)
                    {
                        case 0:
                            {
                                columns.Add(column = new TableColumnVisual(new Rectangle(segment.Bounds.Left, top, segment.Bounds.Right, bottom), table.Lines.Count));
                                // avoid the case that sum of children in column's line(s) is more than 1
                                for (int j = 0; j < column.Lines.Count; j++)
                                {
                                    column.Lines[j] = new SegmentLineVisual();
                                }
                                column.Lines[segmentLines[segment]].Children.Add(segment);
                                break;
                            }
                        case 1:
                            {
                                // Widens the matched column to cover the segment. The vertical
                                // extent stays the table's.
                                column.Bounds = new Rectangle(Math.Min(column.Bounds.Left, segment.Bounds.Left), column.Bounds.Top, Math.Max(column.Bounds.Right, segment.Bounds.Right), column.Bounds.Bottom);
                                column.Lines[segmentLines[segment]].Children.Add(segment);
                                break;
                            }
                    }
                }
            }

            // Each overflowed segment is added to every column it overlaps, so the same segment
            // can sit in the same line of several columns.
            foreach (var os in overflowedSegments)
            {
                foreach (var col in columns)
                {
                    if (VisualHelper.GetOverlappingRatio(col.Bounds, os.Bounds, false) > 0.0)
                    {
                        col.Lines[segmentLines[os]].Children.Add(os);
                    }
                }
            }
        }

        /// <summary>
        /// Merges sparsely filled columns into neighbours in two passes. Each pass restarts after
        /// every merge, because indices and occupancy counts change. Only columns occupying at most
        /// half the table lines are candidates, and they are visited from least occupied upward.
        /// </summary>
        private static void MergeColumns(TableVisual table, IList<TableColumnVisual> columns)
        {
            // step one
            bool doContinue = true;
            int count0 = 0;
            int count1 = 0;
            List<TableColumnVisual> sortedColumns = null;
            while (doContinue == true)
            {
                doContinue = false;
                sortedColumns = new List<TableColumnVisual>(columns);
                sortedColumns.Sort((c1, c2) =>
                {
                    // Columns are ranked by occupied lines. They are looked up by their current
                    // position, since GetNumberOfColumnOccupiedLines compares against the left
                    // neighbour.
                    return GetNumberOfColumnOccupiedLines(columns, columns.IndexOf(c1)).CompareTo(GetNumberOfColumnOccupiedLines(columns, columns.IndexOf(c2)));
                });
                for (int i = 0; i < sortedColumns.Count; i++)
                {
                    // The list is sorted ascending, so once one column is over half full, all
                    // remaining ones are too.
                    if ((double)GetNumberOfColumnOccupiedLines(columns, columns.IndexOf(sortedColumns[i])) / table.Lines.Count > 0.5) break;
                    int index = columns.IndexOf(sortedColumns[i]);
                    // A missing neighbour counts as fully occupied. That side's CanMergeColumns is
                    // then false anyway.
                    count0 = index > 0 ? GetNumberOfColumnOccupiedLines(columns, index - 1) : table.Lines.Count;
                    count1 = index < columns.Count - 1 ? GetNumberOfColumnOccupiedLines(columns, index + 1) : table.Lines.Count;
                    if (CanMergeColumns(table, columns, index - 1, index))
                    {
                        // Merges left when only the left side is allowed, or when the left
                        // neighbour is more than twice as occupied as the right. For example, with
                        // counts 8 and 3 the ratio is 2.67, so it goes left. With 5 and 4 neither
                        // ratio passes and step two decides.
                        if (CanMergeColumns(table, columns, index + 1, index) == false ||
                            (double)count0 / count1 > 2.0)
                        {
                            MergeColumns(columns, index - 1, index);
                            doContinue = true;
                            break;
                        }
                    }
                    if (CanMergeColumns(table, columns, index + 1, index))
                    {
                        if (CanMergeColumns(table, columns, index - 1, index) == false ||
                            (double)count1 / count0 > 2.0)
                        {
                            // Merging to the right keeps the candidate's slot and removes the
                            // right column, so index stays the lower of the pair.
                            MergeColumns(columns, index, index + 1);
                            doContinue = true;
                            break;
                        }
                    }
                }
            }

            // step two
            doContinue = true;
            // Step two handles candidates that fit both neighbours equally. Their content is
            // copied into both sides and the candidate column is removed.
            while (doContinue == true)
            {
                doContinue = false;
                sortedColumns = new List<TableColumnVisual>(columns);
                sortedColumns.Sort((c1, c2) =>
                {
                    return GetNumberOfColumnOccupiedLines(columns, columns.IndexOf(c1)).CompareTo(GetNumberOfColumnOccupiedLines(columns, columns.IndexOf(c2)));
                });
                for (int i = 0; i < sortedColumns.Count; i++)
                {
                    if ((double)GetNumberOfColumnOccupiedLines(columns, columns.IndexOf(sortedColumns[i])) / table.Lines.Count > 0.5) break;
                    int index = columns.IndexOf(sortedColumns[i]);
                    if (CanMergeColumns(table, columns, index - 1, index) &&
                        CanMergeColumns(table, columns, index + 1, index))
                    {
                        MergeColumns(columns, index - 1, index, index + 1);
                        doContinue = true;
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Makes adjacent columns meet edge to edge. Each shared edge is placed on the tallest
        /// vertical separator in the gap between the two columns, or otherwise at the gap's
        /// midpoint. The outer edges use a separator between the column and the page edge, or else
        /// the column edge kept within the page. With a single column the loop does not run and its
        /// bounds stay as they were.
        /// </summary>
        private static void SetColumnBounds(PageVisual page, TableVisual table, IList<TableColumnVisual> columns, IEnumerable<BorderLineVisual> separators)
        {
            TableColumnVisual column0 = null;
            TableColumnVisual column1 = null;
            double left0 = table.Bounds.Left;
            double left1 = table.Bounds.Right;
            double center = 0.0;
            for (int i = 0; i < columns.Count - 1; i++)
            {
                column0 = columns[i];
                column1 = columns[i + 1];
                center = 0.0;
                if (RetrieveColumnBorder(table, column0.Bounds.Right, column1.Bounds.Left, separators, out center) <= 0)
                {
                    // For example, columns at 10–50 and 70–120 with no separator in between meet
                    // at 60.
                    center = (column1.Bounds.Left + column0.Bounds.Right) / 2.0;
                }
                if (i == 0 && RetrieveColumnBorder(table, page.Bounds.Left, column0.Bounds.Left, separators, out left0) <= 0)
                {
                    // Without a separator, the first column keeps its own left edge, limited to
                    // the page.
                    left0 = Math.Max(column0.Bounds.Left, page.Bounds.Left);
                }
                if (i == columns.Count - 2 && RetrieveColumnBorder(table, column1.Bounds.Right, page.Bounds.Right, separators, out left1) <= 0)
                {
                    left1 = Math.Min(column1.Bounds.Right, page.Bounds.Right);
                }
                // Only the first pair sets an outer left edge and only the last pair an outer
                // right edge. Middle columns get just their shared centers.
                column0.Bounds = new Rectangle(i == 0 ? left0 : column0.Bounds.Left, column0.Bounds.Top, center, column0.Bounds.Bottom);
                column1.Bounds = new Rectangle(center, column1.Bounds.Top, i == columns.Count - 2 ? left1 : column1.Bounds.Right, column1.Bounds.Bottom);
            }
            // The table width now follows the adjusted columns, while its top and bottom are
            // unchanged.
            table.Bounds = Rectangle.Union(VisualHelper.SelectBounds<TableColumnVisual>(columns));
        }

        /// <summary>
        /// Counts vertical separators that overlap the table vertically and lie entirely within
        /// [minVal, maxVal] horizontally. It reports the CenterX of the tallest one through border.
        /// When nothing qualifies, border is 0 and the count of 0 tells callers to use their
        /// fallback.
        /// </summary>
        private static int RetrieveColumnBorder(TableVisual table, double minVal, double maxVal, IEnumerable<BorderLineVisual> separators, out double border)
        {
            border = 0.0;
            var count = 0;
            var max = double.MinValue;
            foreach (var separator in separators)
            {
                if (separator.IsVertical &&
                    DoubleComparer.Compare(separator.Bounds.Top, table.Bounds.Bottom) < 0 &&
                    DoubleComparer.Compare(separator.Bounds.Bottom, table.Bounds.Top) > 0 &&
                    DoubleComparer.Compare(separator.Bounds.Left, minVal) >= 0 &&
                    DoubleComparer.Compare(separator.Bounds.Left, maxVal) <= 0 &&
                    DoubleComparer.Compare(separator.Bounds.Right, minVal) >= 0 &&
                    DoubleComparer.Compare(separator.Bounds.Right, maxVal) <= 0)
                {
                    // With two qualifying separators of heights 40 and 100, the border is the
                    // center of the 100-high one and the return value is 2.
                    if (separator.Bounds.Height > max)
                    {
                        max = separator.Bounds.Height;
                        border = separator.Bounds.CenterX;
                    }
                    count++;
                }
            }
            return count;
        }

        private static int GetNumberOfColumnOccupiedLines(IList<TableColumnVisual> columns, int index)
        {
            int count = 0;
            var col = columns[index];
            SegmentLineVisual line = null;
            SegmentLineVisual line0 = null;
            for (int i = 0; i < col.Lines.Count; i++)
            {
                line = col.Lines[i];
                line0 = index > 0 ? columns[index - 1].Lines[i] : null;
                if (line != null && line.Children.Count > 0)
                {
                    if (line0 == null || line0.Children.Count == 0 || line0.Children[0] != line.Children[0])
                    {
                        count++;
                    }
                }
            }
            return count;
        }

        /// <summary>
        /// Decides whether candidate column index2 may be folded into neighbour index1.
        /// Out-of-range indices, differing line counts, or a line where both columns start with
        /// different segments all reject the merge. Otherwise it compares vertical spacing.
        /// Distances are measured between the table lines themselves, not between the column
        /// contents.
        /// </summary>
        private static bool CanMergeColumns(TableVisual table, IList<TableColumnVisual> columns, int index1, int index2)
        {
            if (index1 < 0 || index1 >= columns.Count) return false;
            if (index2 < 0 || index2 >= columns.Count) return false;
            var column0 = columns[index1];
            var column1 = columns[index2];
            if (column0.Lines.Count != column1.Lines.Count) return false;
            SegmentLineVisual tableLine = null;
            SegmentLineVisual line0 = null;
            SegmentLineVisual line1 = null;
            SegmentLineVisual preLine = null;
            SegmentLineVisual nextLine = null;
            bool hasLine0 = false;
            bool hasLine1 = false;
            List<double> distances0 = new List<double>();
            List<double> distances1 = new List<double>();
            var minIndex = column0.Lines.Count;
            var maxIndex = -1;
            for (int i = 0; i < column0.Lines.Count; i++)
            {
                tableLine = table.Lines[i];
                line0 = column0.Lines[i];
                hasLine0 = line0 != null && line0.Children.Count > 0;
                line1 = column1.Lines[i];
                hasLine1 = line1 != null && line1.Children.Count > 0;
                // Two columns that both hold content in one line, each starting with a different
                // segment, are separate cells of that line.
                if (hasLine0 && hasLine1 && line0.Children[0] != line1.Children[0])
                {
                    return false;
                }
                if (hasLine0 || hasLine1)
                {
                    if (hasLine0)
                    {
                        // minIndex is the first line where the neighbour has content.
                        if (i < minIndex) minIndex = i;
                        if (preLine != null)
                        {
                            // distances0 collects gaps between successive lines where the
                            // neighbour has content. Overlapping lines count as 0.
                            distances0.Add(tableLine.Bounds.Top > preLine.Bounds.Bottom ? tableLine.Bounds.Top - preLine.Bounds.Bottom : 0.0);
                        }
                        preLine = tableLine;
                    }
                    // maxIndex is the last line where the candidate has content. distances1 below
                    // collects gaps over the lines where either column has content.
                    if (hasLine1 && i > maxIndex) maxIndex = i;
                    if (nextLine != null)
                    {
                        distances1.Add(tableLine.Bounds.Top > nextLine.Bounds.Bottom ? tableLine.Bounds.Top - nextLine.Bounds.Bottom : 0.0);
                    }
                    nextLine = tableLine;
                }
            }
            // True when the candidate is empty, or when all its content lies above the neighbour's
            // first content.
            if (maxIndex < minIndex)
            {
                return true;
            }

            double stdDev0 = CalculateStandardDeviation(distances0);
            double stdDev1 = CalculateStandardDeviation(distances1);
            double fontSize = 2.834645669291339;
            // Merging is accepted when adding the candidate keeps spacing about as regular as
            // before. If the neighbour's deviation is under the fontSize threshold, the combined
            // deviation must be under it too. Otherwise the combined deviation must be below 1.5
            // times the neighbour's. Gaps 4, 4, 4 against combined gaps 4, 20, 4 (deviation 7.54)
            // are rejected. If the neighbour has fewer than two content lines, its deviation is
            // NaN and the result is false.
            return (stdDev0 < fontSize ? stdDev1 < fontSize : stdDev1 / stdDev0 < 1.5);
        }
        
        /// <summary>
        /// Appends column index2's segments line by line into index1, widens index1 to cover both,
        /// and removes index2. Both callers pass index1 &lt; index2, so the removal does not shift
        /// index1.
        /// </summary>
        private static void MergeColumns(IList<TableColumnVisual> columns, int index1, int index2)
        {
            var column0 = columns[index1];
            var column1 = columns[index2];
            for (int i = 0; i < column0.Lines.Count; i++)
            {
                foreach (var s in column1.Lines[i].Children)
                {
                    column0.Lines[i].Children.Add(s);
                }
            }
            column0.Bounds = new Rectangle(Math.Min(column0.Bounds.Left, column1.Bounds.Left), column0.Bounds.Top, Math.Max(column0.Bounds.Right, column1.Bounds.Right), column0.Bounds.Bottom);
            columns.RemoveAt(index2);
        }

        /// <summary>
        /// Copies the middle column's segments into the same lines of both neighbours, then removes
        /// the middle column. Neighbour bounds are left unchanged, and SetColumnBounds later splits
        /// the freed gap at its midpoint.
        /// </summary>
        private static void MergeColumns(IList<TableColumnVisual> columns, int index1, int index2, int index3)
        {
            //column0 merge column1 and column1 merge column2
            var column0 = columns[index1];
            var column1 = columns[index2];
            var column2 = columns[index3];
            for (int i = 0; i < column0.Lines.Count; i++)
            {
                foreach (var s in column1.Lines[i].Children)
                {
                    column0.Lines[i].Children.Add(s);
                    column2.Lines[i].Children.Add(s);
                }
            }
            columns.RemoveAt(index2);
        }

        /// <summary>
        /// Builds row structure from blocks, mirroring BuildColumns on the vertical axis. Blocks
        /// are clustered across the table lines and stored in table.Blocks for BuildCells. Rows are
        /// then seeded from the shortest blocks, ordered top to bottom, merged, and stretched to
        /// meet each other.
        /// </summary>
        private static IEnumerable<TableRowVisual> BuildRows(PageVisual page, TableVisual table, IEnumerable<BorderLineVisual> separators, IList<SegmentLineVisual> segmentLines)
        {
            // the query can build blocks
            foreach (var b in BuildBlocks(table, separators))
            {
                // table.Blocks is filled here, inside the iterator, so it is complete only once
                // the caller has enumerated all rows.
                if (b != null) table.Blocks.Add(b);
            }

            var rows = new List<TableRowVisual>();
            var blocks = new List<SegmentBlockVisual>(table.Blocks);
            // Shortest blocks first, with ties broken by top. Blocks spanning several rows are
            // fitted after the single-row ones exist.
            blocks.Sort((b1, b2) =>
            {
                int c = 0;
                return (c = DoubleComparer.Compare(b1.Bounds.Height, b2.Bounds.Height)) == 0 ? DoubleComparer.Compare(b1.Bounds.Top, b2.Bounds.Top) : c;
            });

            CreateRows(table, rows, blocks);
            rows.Sort((col1, col2) =>
            {
                return DoubleComparer.Compare(col1.Bounds.Top, col2.Bounds.Top);
            });

            MergeRows(table, rows);

            SetRowBounds(page, table, rows, separators, segmentLines);

            foreach (var row in rows)
            {
                yield return row;
            }
        }

        /// <summary>
        /// Assigns each block to rows. A row is as wide as the table and holds one block slot per
        /// column, indexed by column. A block fills every slot whose column it overlaps by more
        /// than 0.2 (flag false). Row matching uses overlap above 0.1 with the flag true.
        /// </summary>
        private static void CreateRows(TableVisual table, IList<TableRowVisual> rows, IList<SegmentBlockVisual> blocks)
        {
            TableRowVisual row = null;
            SegmentBlockVisual block = null;
            var left = table.Bounds.Left;
            var right = table.Bounds.Right;
            Dictionary<SegmentBlockVisual, List<int>> blockColIndices = new Dictionary<SegmentBlockVisual, List<int>>();
            List<SegmentBlockVisual> overflowedBlocks = new List<SegmentBlockVisual>();
            for (int i = 0; i < blocks.Count; i++)
            {
                block = blocks[i];
                blockColIndices.Add(block, new List<int>());
                for (int j = 0; j < table.Columns.Count; j++)
                {
                    if (VisualHelper.GetOverlappingRatio(block.Bounds, table.Columns[j].Bounds, false) > 0.2)
                    {
                        blockColIndices[block].Add(j);
                    }
                }
                // All blocks touching this one are gathered first. The block is overflowed if any
                // of them fails to touch another of them, meaning it bridges rows that are
                // otherwise separate.
                var contactedBlocks = new List<SegmentBlockVisual>();
                bool isOverflowed = false;
                SegmentBlockVisual contactedBlock = null;
                for (int j = 0; j < blocks.Count; j++)
                {
                    if (j != i)
                    {
                        contactedBlock = blocks[j];
                        if (VisualHelper.GetOverlappingRatio(block.Bounds, contactedBlock.Bounds, true) > 0.1)
                        {
                            contactedBlocks.Add(contactedBlock);
                        }
                    }
                }
                for (int j = 0; j < blocks.Count; j++)
                {
                    if (isOverflowed == true) break;
                    if (j != i)
                    {
                        contactedBlock = blocks[j];
                        if (VisualHelper.GetOverlappingRatio(block.Bounds, contactedBlock.Bounds, true) > 0.1)
                        {
                            foreach (var cb in contactedBlocks)
                            {
                                if (VisualHelper.GetOverlappingRatio(contactedBlock.Bounds, cb.Bounds, true) <= 0.1)
                                {
                                    isOverflowed = true;
                                    break;
                                }
                            }
                        }
                    }
                }
                if (isOverflowed)
                {
                    overflowedBlocks.Add(block);
                    continue;
                }
                else
                {
                    // Zero matching rows founds a new row and one match stretches it. A block
                    // matching two or more rows is not placed in this pass.
                    int count = 0;
                    foreach (var r in rows)
                    {
                        if (VisualHelper.GetOverlappingRatio(r.Bounds, block.Bounds, true) > 0.1)
                        {
                            count++;
                            row = r;
                        }
                    }
                    switch (count)
                    {
                        case 0:
                            {
                                rows.Add(row = new TableRowVisual(new Rectangle(left, block.Bounds.Top, right, block.Bounds.Bottom), table.Columns.Count));
                                for (int k = 0; k < blockColIndices[block].Count; k++)
                                {
                                    row.Blocks[blockColIndices[block][k]] = block;
                                }
                                break;
                            }
                        case 1:
                            {
                                row.Bounds = new Rectangle(row.Bounds.Left, Math.Min(row.Bounds.Top, block.Bounds.Top), row.Bounds.Right, Math.Max(row.Bounds.Bottom, block.Bounds.Bottom));
                                for (int k = 0; k < blockColIndices[block].Count; k++)
                                {
                                    row.Blocks[blockColIndices[block][k]] = block;
                                }
                                break;
                            }
                    }
                }
            }

            // Each overflowed block is written into every row it overlaps, so one block can fill
            // slots in several rows and overwrite what was there.
            foreach (var ob in overflowedBlocks)
            {
                foreach (var r in rows)
                {
                    if (VisualHelper.GetOverlappingRatio(r.Bounds, ob.Bounds, true) > 0.1)
                    {
                        for (int j = 0; j < blockColIndices[ob].Count; j++)
                        {
                            r.Blocks[blockColIndices[ob][j]] = ob;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Folds a sparse row into the rows around it. The row must fill under half of the columns
        /// and be mergeable with both neighbours. Both neighbours must fill at least half of the
        /// columns, with filled-slot counts and distinct-block counts each within a ratio between
        /// 0.75 and 1/0.75. For example, with 6 columns, a middle row filling 2 slots and
        /// neighbours filling 5 and 4 (ratio 1.25) merges. Neighbours filling 6 and 3 (ratio 2) do
        /// not.
        /// </summary>
        private static void MergeRows(TableVisual table, IList<TableRowVisual> rows)
        {
            int count0 = 0;
            int count1 = 0;
            for (int i = 0; i < rows.Count; i++)
            {
                // CanMergeRows returns false for out-of-range indices, and the && stops evaluation
                // there, so rows[i − 1] and rows[i + 1] are only read when both exist.
                if ((double)GetNumberOfRowOccupiedCols(rows[i]) / table.Columns.Count < 0.5 &&
                    CanMergeRows(rows, i - 1, i) && CanMergeRows(rows, i, i + 1))
                {
                    count0 = GetNumberOfRowOccupiedCols(rows[i - 1]);
                    count1 = GetNumberOfRowOccupiedCols(rows[i + 1]);
                    if ((double)count0 / table.Columns.Count >= 0.5 && (double)count1 / table.Columns.Count >= 0.5)
                    {
                        double count0Ratio = (double)count0 / count1;
                        if (count0Ratio > 0.75 && count0Ratio < 1.0 / 0.75)
                        {
                            double blockCount0Ratio = (double)GetNumberOfUniqueBlocks(rows[i - 1]) / GetNumberOfUniqueBlocks(rows[i + 1]);
                            if (blockCount0Ratio > 0.75 && blockCount0Ratio < 1.0 / 0.75)
                            {
                                MergeRows(rows, i - 1, i, i + 1);
                                // After the middle row is removed, the next row moves into
                                // position i. Stepping back makes the loop examine that row next.
                                i--;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Makes adjacent rows meet and gives every column the final table top and bottom.
        /// Boundaries prefer the widest horizontal separator between two rows, falling back to the
        /// midpoint. The outer limits run to halfway toward the page lines just outside the table,
        /// or to the page edge when the table starts or ends the page.
        /// </summary>
        private static void SetRowBounds(PageVisual page, TableVisual table, IList<TableRowVisual> rows, IEnumerable<BorderLineVisual> separators, IList<SegmentLineVisual> segmentLines)
        {
            TableRowVisual row0 = null;
            TableRowVisual row1 = null;
            double top0 = table.Bounds.Top;
            double top1 = table.Bounds.Bottom;
            // Index is the line's position in the full segmentLines list, as set by
            // BuildSegmentLines. table.Lines must not be empty.
            int i0 = table.Lines[0].Index;
            int i1 = table.Lines[table.Lines.Count - 1].Index;
            // For example, a previous page line ending at 200 and a first table line starting at
            // 210 give a top limit of 205.
            double top = i0 > 0 ? (segmentLines[i0].Bounds.Top + segmentLines[i0 - 1].Bounds.Bottom) / 2.0 : page.Bounds.Top;
            double bottom = i1 < segmentLines.Count - 1 ? (segmentLines[i1].Bounds.Bottom + segmentLines[i1 + 1].Bounds.Top) / 2.0 : page.Bounds.Bottom;
            double center = 0.0;
            for (int i = 0; i < rows.Count - 1; i++)
            {
                row0 = rows[i];
                row1 = rows[i + 1];
                center = 0.0;
                if (RetrieveRowBorder(table, row0.Bounds.Bottom, row1.Bounds.Top, separators, out center) <= 0)
                {
                    center = (row1.Bounds.Top + row0.Bounds.Bottom) / 2.0;
                }
                // Only the first pair sets the outer top and only the last pair the outer bottom.
                // With a single row the loop is skipped, and top0 and top1 keep the table's own
                // top and bottom.
                if (i == 0 && RetrieveRowBorder(table, top, row0.Bounds.Top, separators, out top0) <= 0)
                {
                    top0 = Math.Max(row0.Bounds.Top, top);
                }
                if (i == rows.Count - 2 && RetrieveRowBorder(table, row1.Bounds.Bottom, bottom, separators, out top1) <= 0)
                {
                    top1 = Math.Min(row1.Bounds.Bottom, bottom);
                }
                row0.Bounds = new Rectangle(row0.Bounds.Left, i == 0 ? top0 : row0.Bounds.Top, row0.Bounds.Right, center);
                row1.Bounds = new Rectangle(row1.Bounds.Left, center, row1.Bounds.Right, i == rows.Count - 2 ? top1 : row1.Bounds.Bottom);
            }
            // Columns take the row extent, so column and row grids share the same outer edges.
            foreach (var col in table.Columns)
            {
                col.Bounds = new Rectangle(col.Bounds.Left, top0, col.Bounds.Right, top1);
            }
            table.Bounds = Rectangle.Union(VisualHelper.SelectBounds<TableColumnVisual>(table.Columns));
        }

        /// <summary>
        /// The horizontal counterpart of RetrieveColumnBorder. It counts horizontal separators that
        /// overlap the table horizontally and lie wholly within [minVal, maxVal] vertically, and
        /// reports the CenterY of the widest one. border is 0 when the count is 0.
        /// </summary>
        private static int RetrieveRowBorder(TableVisual table, double minVal, double maxVal, IEnumerable<BorderLineVisual> separators, out double border)
        {
            border = 0.0;
            var count = 0;
            var max = double.MinValue;
            foreach (var separator in separators)
            {
                if (!separator.IsVertical &&
                    DoubleComparer.Compare(separator.Bounds.Left, table.Bounds.Right) < 0 &&
                    DoubleComparer.Compare(separator.Bounds.Right, table.Bounds.Left) > 0 &&
                    DoubleComparer.Compare(separator.Bounds.Top, minVal) >= 0 &&
                    DoubleComparer.Compare(separator.Bounds.Top, maxVal) <= 0 &&
                    DoubleComparer.Compare(separator.Bounds.Bottom, minVal) >= 0 &&
                    DoubleComparer.Compare(separator.Bounds.Bottom, maxVal) <= 0)
                {
                    if (separator.Bounds.Width > max)
                    {
                        max = separator.Bounds.Width;
                        border = separator.Bounds.CenterY;
                    }
                    count++;
                }
            }

            return count;
        }

        /// <summary>
        /// Number of non-null column slots in the row. A block covering three columns counts three
        /// times.
        /// </summary>
        private static int GetNumberOfRowOccupiedCols(TableRowVisual row)
        {
            int count = 0;
            for (int i = 0; i < row.Blocks.Count; i++)
            {
                if (row.Blocks[i] != null) count++;
            }
            return count;
        }

        /// <summary>
        /// Number of distinct blocks among the row's slots. Unlike the occupied count, a block
        /// spanning several columns counts once.
        /// </summary>
        private static int GetNumberOfUniqueBlocks(TableRowVisual row)
        {
            var blocks = new List<SegmentBlockVisual>();
            foreach (var b in row.Blocks)
            {
                if (b != null && !blocks.Contains(b))
                {
                    blocks.Add(b);
                }
            }
            return blocks.Count;
        }

        /// <summary>
        /// Two rows can merge when no column slot holds a different block in each of them. A slot
        /// that is empty in either row never blocks a merge.
        /// </summary>
        private static bool CanMergeRows(IList<TableRowVisual> rows, int index1, int index2)
        {
            if (index1 < 0 || index1 >= rows.Count) return false;
            if (index2 < 0 || index2 >= rows.Count) return false;
            var row0 = rows[index1];
            var row1 = rows[index2];
            if (row0.Blocks.Count != row1.Blocks.Count) return false;
            for (int i = 0; i < row0.Blocks.Count; i++)
            {
                if (row0.Blocks[i] != null && row1.Blocks[i] != null && row0.Blocks[i] != row1.Blocks[i])
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Copies every non-null slot of the middle row into both neighbours, overwriting their
        /// slots, then removes the middle row. Row bounds are not changed here, and SetRowBounds
        /// later sets the shared edges.
        /// </summary>
        private static void MergeRows(IList<TableRowVisual> rows, int index1, int index2, int index3)
        {
            var row0 = rows[index1];
            var row1 = rows[index2];
            var row2 = rows[index3];
            SegmentBlockVisual b = null;
            for (int i = 0; i < row0.Blocks.Count; i++)
            {
                if ((b = row1.Blocks[i]) != null)
                {
                    row0.Blocks[i] = b;
                    row2.Blocks[i] = b;
                }
            }
            rows.RemoveAt(index2);
        }

        /// <summary>
        /// Emits the cells row by row. Each block becomes one cell spanning the rows and columns it
        /// overlaps by more than 0.2. Uncovered grid positions become empty 1 × 1 cells, except
        /// where a cell from a row above still spans down into them.
        /// </summary>
        private static void BuildCells(TableVisual table, IEnumerable<BorderLineVisual> separators)
        {
            var segmentBlocks = new List<SegmentBlockVisual>(table.Blocks);
            segmentBlocks.Sort((b1, b2) =>
            {
                int c = 0;
                return (c = DoubleComparer.Compare(b1.Bounds.Top, b2.Bounds.Top)) == 0 ? DoubleComparer.Compare(b1.Bounds.Left, b2.Bounds.Left) : c;
            });

            // Each block is listed only under its first row. Cells spanning several rows are
            // therefore added to that row's Children.
            List<List<SegmentBlockVisual>> rowBlocks = new List<List<SegmentBlockVisual>>();
            for (int i = 0; i < table.Children.Count; i++)
            {
                rowBlocks.Add(new List<SegmentBlockVisual>());
            }

            Dictionary<SegmentBlockVisual, BlockRowColIndex> blockIndices = new Dictionary<SegmentBlockVisual, BlockRowColIndex>();

            int rowBeginIndex = -1;
            int rowEndIndex = -1;
            int colBeginIndex = -1;
            int colEndIndex = -1;
            foreach (var block in segmentBlocks)
            {
                if (RetrieveBlockRowIndices(table, block, out rowBeginIndex, out rowEndIndex) &&
                    RetrieveBlockColumnIndices(table, block, out colBeginIndex, out colEndIndex))
                {
                    // The retrieved ranges are clamped into the grid, and each end is kept at or
                    // after its start.
                    rowBeginIndex = VerifyCellIndex(rowBeginIndex, 0, table.Children.Count - 1, "Block first row index is out of range.");
                    rowEndIndex = VerifyCellIndex(rowEndIndex, rowBeginIndex, table.Children.Count - 1, "Block last row index is out of range.");
                    colBeginIndex = VerifyCellIndex(colBeginIndex, 0, table.Columns.Count - 1, "Block first column index is out of range.");
                    colEndIndex = VerifyCellIndex(colEndIndex, colBeginIndex, table.Columns.Count - 1, "Block last column index is out of range.");
                    rowBlocks[rowBeginIndex].Add(block);
                    blockIndices.Add(block, new BlockRowColIndex(rowBeginIndex, rowEndIndex, colBeginIndex, colEndIndex));
                }
            }

            // For each column, the row span of the most recent spanning cell. A count above 1
            // means a later row must leave that column empty instead of adding a cell.
            int[] cellOverflowedRowIndices = new int[table.Columns.Count];
            TableRowVisual row = null;
            SegmentBlockVisual rowBlock = null;
            int endIndex = 0;
            for (int i = 0; i < rowBlocks.Count; i++)
            {
                segmentBlocks = rowBlocks[i];
                // Blocks of one row are handled left to right, so endIndex can track the next
                // column still without a cell.
                segmentBlocks.Sort((b1, b2) =>
                {
                    int c = 0;
                    return (c = DoubleComparer.Compare(b1.Bounds.Left, b2.Bounds.Left)) == 0 ? DoubleComparer.Compare(b1.Bounds.Top, b2.Bounds.Top) : c;
                });
                endIndex = 0;
                row = table.Children[i];
                for (int j = 0; j < segmentBlocks.Count; j++)
                {
                    rowBlock = segmentBlocks[j];
                    BlockRowColIndex index = blockIndices[rowBlock];
                    row = table.Children[index.RowBeginIndex];
                    int numOfColSpan = index.ColEndIndex - index.ColBeginIndex + 1;
                    int numOfRowSpan = index.RowEndIndex - index.RowBeginIndex + 1;
                    if (index.ColBeginIndex > endIndex)
                    {
                        for (int k = endIndex; k < index.ColBeginIndex; k++)
                        {
                            // For example, a cell spanning rows 0–2 in column 1 sets the count to
                            // 3. Row 1 skips column 1 and lowers it to 2, and row 2 skips it and
                            // lowers it to 1. Row 3 then gets an ordinary empty cell there.
                            if (cellOverflowedRowIndices[k] > 1)
                            {
                                cellOverflowedRowIndices[k]--;
                                continue;
                            }
                            else
                            {
                                row.Children.Add(CreateCell(new Rectangle(table.Columns[k].Bounds.Left, row.Bounds.Top, table.Columns[k].Bounds.Right, row.Bounds.Bottom), 1, 1, null, separators));
                            }
                        }
                    }
                    // The cell rectangle runs from its first column's left edge to its last
                    // column's right edge, and from its first row's top to its last row's bottom.
                    row.Children.Add(CreateCell(new Rectangle(table.Columns[index.ColBeginIndex].Bounds.Left, table.Children[index.RowBeginIndex].Bounds.Top, table.Columns[index.ColEndIndex].Bounds.Right, table.Children[index.RowEndIndex].Bounds.Bottom), numOfColSpan, numOfRowSpan, rowBlock, separators));
                    if (numOfRowSpan > 1)
                    {
                        for (int k = 0; k < numOfColSpan; k++)
                        {
                            cellOverflowedRowIndices[index.ColBeginIndex + k] = numOfRowSpan;
                        }
                    }
                    // The next gap starts after this block's last column.
                    endIndex = index.ColEndIndex + 1;
                }
                // Fills the columns to the right of the row's last block, with the same skipping
                // for cells spanning down from above.
                if (endIndex < table.Columns.Count)
                {
                    for (int k = endIndex; k < table.Columns.Count; k++)
                    {
                        if (cellOverflowedRowIndices[k] > 1)
                        {
                            cellOverflowedRowIndices[k]--;
                            continue;
                        }
                        else
                        {
                            row.Children.Add(CreateCell(new Rectangle(table.Columns[k].Bounds.Left, row.Bounds.Top, table.Columns[k].Bounds.Right, row.Bounds.Bottom), 1, 1, null, separators));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Clamps index into [minIndex, maxIndex]. For example, an end index of −1 with a start of
        /// 3 becomes 3.
        /// </summary>
        private static int VerifyCellIndex(int index, int minIndex, int maxIndex, string message)
        {
            if (index < minIndex)
            {
                return minIndex;
            }
            else if (index > maxIndex)
            {
                return maxIndex;
            }
            return index;
        }

        /// <summary>
        /// Builds one cell over the given bounds. When a block is given, each of its segments
        /// becomes a LineVisual with the same content, and ParagraphBuilder turns those lines into
        /// the paragraphs offered to the cell. A null block yields an empty cell that still gets
        /// spans, formatting and borders.
        /// </summary>
        private static TableCellVisual CreateCell(Rectangle bounds, int columnSpan, int rowSpan, SegmentBlockVisual block, IEnumerable<BorderLineVisual> separators)
        {
            var cell = new TableCellVisual(bounds);
            if (block != null)
            {
                List<LineVisual> lines = new List<LineVisual>();
                foreach (var segment in block.Children)
                {
                    LineVisual line = new LineVisual();
                    foreach (var v in segment.Children)
                    {
                        line.Children.Add(v);
                    }
                    lines.Add(line);
                }
                foreach (var p in ParagraphBuilder.ConvertLinesToParagraphs(lines))
                {
                    cell.TryAdd(p);
                }
            }
            var contentBounds = cell.SetContentBounds(new Rectangle(0.0, 0.0, 0.0, 0.0));
            cell.SetBlockSpaceIndent(contentBounds);
            // Spans are assigned before formatting and border matching run.
            cell.ColumnSpan = columnSpan;
            cell.RowSpan = rowSpan;
            cell.SetCellFormatting();
            SetBorders(cell.Borders, cell.Bounds, separators);
            return cell;
        }

        /// <summary>
        /// Fills each supported side still unset with the first separator lying on that edge that
        /// covers the edge's full length. A vertical separator can fill Left or Right, a horizontal
        /// one Top or Bottom. For example, with a cell from left 100 and top 50 to bottom 80, a
        /// vertical separator at position 100 reaching from 40 to 90 becomes the Left border. One
        /// ending at 70 does not.
        /// </summary>
        private static void SetBorders(MultipleBordersVisual borders, Rectangle bounds, IEnumerable<BorderLineVisual> separators)
        {
            var supportedTypes = new List<SingleBorderType>(borders.SupportedBorderTypes);
            var containsLeft = supportedTypes.Contains(SingleBorderType.Left);
            var containsRight = supportedTypes.Contains(SingleBorderType.Right);
            var containsTop = supportedTypes.Contains(SingleBorderType.Top);
            var containsBottom = supportedTypes.Contains(SingleBorderType.Bottom);
            int count = 0;
            foreach (var separator in separators)
            {
                // Stops early once as many borders were filled as the target supports.
                if (count >= supportedTypes.Count) return;
                if (separator.IsVertical)
                {
                    if (containsLeft && borders[SingleBorderType.Left] == null &&
                        DoubleComparer.Compare(separator.Position, bounds.Left) == 0 &&
                        DoubleComparer.Compare(separator.Bounds.Top, bounds.Top) <= 0 &&
                        DoubleComparer.Compare(separator.Bounds.Bottom, bounds.Bottom) >= 0)
                    {
                        borders[SingleBorderType.Left] = new SingleBorderVisual(separator);
                        count++;
                        // A separator used as the left border is not tested again as the right
                        // border.
                        continue;
                    }
                    if (containsRight && borders[SingleBorderType.Right] == null &&
                        DoubleComparer.Compare(separator.Position, bounds.Right) == 0 &&
                        DoubleComparer.Compare(separator.Bounds.Top, bounds.Top) <= 0 &&
                        DoubleComparer.Compare(separator.Bounds.Bottom, bounds.Bottom) >= 0)
                    {
                        borders[SingleBorderType.Right] = new SingleBorderVisual(separator);
                        count++;
                    }
                }
                else
                {
                    if (containsTop && borders[SingleBorderType.Top] == null &&
                        DoubleComparer.Compare(separator.Position, bounds.Top) == 0 &&
                        DoubleComparer.Compare(separator.Bounds.Left, bounds.Left) <= 0 &&
                        DoubleComparer.Compare(separator.Bounds.Right, bounds.Right) >= 0)
                    {
                        borders[SingleBorderType.Top] = new SingleBorderVisual(separator);
                        count++;
                        continue;
                    }
                    if (containsBottom && borders[SingleBorderType.Bottom] == null &&
                        DoubleComparer.Compare(separator.Position, bounds.Bottom) == 0 &&
                        DoubleComparer.Compare(separator.Bounds.Left, bounds.Left) <= 0 &&
                        DoubleComparer.Compare(separator.Bounds.Right, bounds.Right) >= 0)
                    {
                        borders[SingleBorderType.Bottom] = new SingleBorderVisual(separator);
                        count++;
                    }
                }
            }
        }

        /// <summary>
        /// Inclusive first and last row and column indices of one block in the grid.
        /// </summary>
        private struct BlockRowColIndex
        {
            public int RowBeginIndex { get; private set; }
            public int RowEndIndex { get; private set; }
            public int ColBeginIndex { get; private set; }
            public int ColEndIndex { get; private set; }
            public BlockRowColIndex(int rowBeginIndex, int rowEndIndex, int colBeginIndex, int colEndIndex)
                : this()
            {
                this.RowBeginIndex = rowBeginIndex;
                this.RowEndIndex = rowEndIndex;
                this.ColBeginIndex = colBeginIndex;
                this.ColEndIndex = colEndIndex;
            }
        }

        /// <summary>
        /// Finds the first and last rows that the block overlaps by more than 0.2 (flag true). It
        /// returns true in every case. When no row qualifies, begin stays at Count and end at −1,
        /// and BuildCells' clamping then puts the block in the last row alone.
        /// </summary>
        private static bool RetrieveBlockRowIndices(TableVisual table, SegmentBlockVisual block, out int rowBeginIndex, out int rowEndIndex)
        {
            rowBeginIndex = table.Children.Count;
            rowEndIndex = -1;
            for (int i = 0; i < table.Children.Count; i++)
            {
                if (VisualHelper.GetOverlappingRatio(table.Children[i].Bounds, block.Bounds, true) > 0.2)
                {
                    if (i < rowBeginIndex)
                    {
                        rowBeginIndex = i;
                    }

                    if (i > rowEndIndex)
                    {
                        rowEndIndex = i;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Column counterpart of RetrieveBlockRowIndices, with the flag false. When no column
        /// qualifies, clamping puts the block in the last column.
        /// </summary>
        private static bool RetrieveBlockColumnIndices(TableVisual table, SegmentBlockVisual block, out int colBeginIndex, out int colEndIndex)
        {
            colBeginIndex = table.Columns.Count;
            colEndIndex = -1;
            for (int i = 0; i < table.Columns.Count; i++)
            {
                if (VisualHelper.GetOverlappingRatio(table.Columns[i].Bounds, block.Bounds, false) > 0.2)
                {
                    if (i < colBeginIndex)
                    {
                        colBeginIndex = i;
                    }

                    if (i > colEndIndex)
                    {
                        colEndIndex = i;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Groups the table's segments into blocks by hierarchical clustering across lines. Each
        /// unsplit cluster, at or below the table's distance threshold, becomes one block. Zero
        /// segments yield nothing and one yields a single block.
        /// </summary>
        private static IEnumerable<SegmentBlockVisual> BuildBlocks(TableVisual table, IEnumerable<BorderLineVisual> separators)
        {
            var dict = new Dictionary<SegmentVisual, SegmentLineVisual>();
            var segments = new List<SegmentVisual>();
            int index = 0;
            foreach (var l in table.Lines)
            {
                foreach (var s in l.Children)
                {
                    segments.Add(s);
                    // Maps each segment to its table line so CalculateSegmentDistance can check
                    // the segment's line-mates.
                    dict.Add(s, l);
                    // Overwrites each segment's Index with a table-wide position used to address
                    // the distance matrix.
                    s.Index = index++;
                }
            }

            switch (segments.Count)
            {
                case 0:
                    {
                        break;
                    }
                case 1:
                    {
                        var block = new SegmentBlockVisual();
                        block.Children.Add(segments[0]);
                        block.Bounds = block.ChildrenBounds;
                        yield return block;
                        break;
                    }
                default:
                    {
                        // A fixed threshold, unlike BuildSegments. For a one-line table it is NaN,
                        // every Level comparison is then false, and all segments form a single
                        // block.
                        double maxDistance = CalculateBlockDistanceThreshold(table.Lines);
                        DistanceMatrix distanceMatrix = new DistanceMatrix(segments.Count);
                        for (int i = 0; i < segments.Count - 1; i++)
                        {
                            for (int j = i + 1; j < segments.Count; j++)
                            {
                                distanceMatrix[i, j] = CalculateSegmentDistance(segments[i], segments[j], dict, separators);
                            }
                        }
                        var cluster = ClusteringAlgorithm<SegmentVisual>.Action((s1, s2) => { return distanceMatrix[s1.Index, s2.Index]; }, segments);
                        var clusters = new Queue<ClusterVisual>();
                        clusters.Enqueue(cluster);
                        ClusterVisual item = null;
                        while (clusters.Count > 0)
                        {
                            item = clusters.Dequeue();
                            // Clusters above the threshold are broken into their children,
                            // breadth-first, until each piece is close enough.
                            if (item.Level > maxDistance)
                            {
                                foreach (var c in item.Children)
                                {
                                    clusters.Enqueue((ClusterVisual)c);
                                }
                                continue;
                            }
                            else
                            {
                                var block = new SegmentBlockVisual();
                                foreach (var i in item.GetItems<SegmentVisual>())
                                {
                                    block.Children.Add(i);
                                }
                                block.Bounds = block.ChildrenBounds;
                                yield return block;
                            }
                        }
                        break;
                    }
            }
        }

        /// <summary>
        /// Distance used for block clustering. It is finite only for two segments that overlap with
        /// the flag false and have no horizontal separator between them. Neither may also overlap
        /// another segment on the other's line. A wide heading over two segments of one line
        /// therefore stays apart from both.
        /// </summary>
        private static double CalculateSegmentDistance(SegmentVisual s1, SegmentVisual s2, Dictionary<SegmentVisual, SegmentLineVisual> segmentLines, IEnumerable<BorderLineVisual> separators)
        {
            if (FindTableHorizontalSeparator(s1, s2, separators)) return double.PositiveInfinity;
            if (VisualHelper.GetOverlappingRatio(s1.Bounds, s2.Bounds, false) > 0.0)
            {
                foreach (var s in segmentLines[s1].Children)
                {
                    if (s != s1 && VisualHelper.GetOverlappingRatio(s.Bounds, s2.Bounds, false) > 0.0)
                    {
                        return double.PositiveInfinity;
                    }

                }
                foreach (var s in segmentLines[s2].Children)
                {
                    if (s != s2 && VisualHelper.GetOverlappingRatio(s1.Bounds, s.Bounds, false) > 0.0)
                    {
                        return double.PositiveInfinity;
                    }

                }
                return VisualHelper.GetDistance(s1.Bounds, s2.Bounds, false);
            }
            // Segments with no overlap never join directly, though they can still end up in one
            // cluster through intermediate segments.
            return double.PositiveInfinity;
        }

        /// <summary>
        /// Threshold for block clustering, derived from gaps between consecutive table lines
        /// ordered by top. If gaps vary a lot (deviation over 0.2 of the mean), the mean gap is
        /// used, otherwise half of it. The result is capped at half the mean line height. For
        /// example, gaps 4, 4, 4 with height 10 give min(2, 5) = 2, and gaps 2 and 10 give min(6,
        /// 5) = 5.
        /// </summary>
        private static double CalculateBlockDistanceThreshold(IEnumerable<SegmentLineVisual> items)
        {
            var values = new List<SegmentLineVisual>(items);
            values.Sort((l1, l2) =>
            {
                return DoubleComparer.Compare(l1.Bounds.Top, l2.Bounds.Top);
            });
            var distances = new List<double>();
            for (int i = 0; i < values.Count - 1; i++)
            {
                distances.Add(values[i].Bounds.Bottom < values[i + 1].Bounds.Top ? values[i + 1].Bounds.Top - values[i].Bounds.Bottom : 0.0);
            }
            double avg = 0.0;
            // If the mean gap is 0, the ratio is NaN, the half-mean branch is taken and the
            // threshold becomes 0.
            double maxDistance = CalculateStandardDeviation(distances, out avg) / avg > 0.2 ? avg : avg / 2.0;
            double lineHeightMean = 0.0;
            values.ForEach((l) => { lineHeightMean += l.Bounds.Height; });
            lineHeightMean /= values.Count;
            return Math.Min(maxDistance, lineHeightMean / 2.0);
        }

        /// <summary>
        /// Convenience overload that discards the mean.
        /// </summary>
        private static double CalculateStandardDeviation(IEnumerable<double> items)
        {
            double average = 0.0;
            return CalculateStandardDeviation(items, out average);
        }

        /// <summary>
        /// Population standard deviation, dividing by the count, not count − 1. For example, 4, 20,
        /// 4 has mean 9.33 and deviation 7.54. An empty input divides zero by zero, so both the
        /// mean and the deviation come out NaN.
        /// </summary>
        private static double CalculateStandardDeviation(IEnumerable<double> items, out double average)
        {
            var values = new List<double>(items);
            double mean = 0.0;
            values.ForEach((s) => { mean += s; });
            mean /= values.Count;
            double stdDev = 0.0;
            values.ForEach((s) => { stdDev += Math.Pow(s - mean, 2); });
            stdDev = Math.Sqrt(stdDev / values.Count);
            average = mean;
            return stdDev;
        }
    }
}
