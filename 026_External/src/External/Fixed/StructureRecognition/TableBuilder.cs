/*
 * Turns text lines on a page, plus ruling lines (separators), into table visuals laid out as
 * columns, rows and cells. RecognizeTables wraps each input line as a segment line whose children
 * are found by greedy clustering. It then yields one table for every segment line that has a
 * Parent, each built by BuildTable. BuildTable works out columns, then rows, then cells. Columns
 * and rows follow the same steps: cluster, merge neighbours, snap edges to page borders or
 * separators, drop entries with a NaN edge, then sort. BuildCells reads table.Rows and
 * table.Columns, and the segmentLines list filled in the first step is reused when rows get their
 * bounds.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows;
using External.Fixed.Primitives;
using External.Fixed.StructureRecognition.Rendering;
using External.Framework;

namespace External.Fixed.StructureRecognition
{
    #region TableBuilder
    /// <summary>
    /// Holds no static fields, so calls share state only through the table, lists and separators
    /// passed to them.
    /// </summary>
    internal static class TableBuilder
    {
        /// <summary>
        /// The inclusive row and column range of one block, stored per block in BuildCells. Ends
        /// are checked against Count - 1, and any of the four may be -1, which VerifyCellIndex lets
        /// through.
        /// </summary>
        private struct BlockRowColIndex
        {
            #region Constructors
            /// <summary>
            /// Calling this() first lets the auto-property setters run in a struct constructor,
            /// because it assigns every backing field before they are used.
            /// </summary>
            public BlockRowColIndex(int rowBeginIndex, int rowEndIndex, int colBeginIndex, int colEndIndex) : this()
            {
                RowBeginIndex = rowBeginIndex;
                RowEndIndex = rowEndIndex;
                ColBeginIndex = colBeginIndex;
                ColEndIndex = colEndIndex;
            }
            #endregion

            #region Properties
            public int RowBeginIndex { get; private set; }
            public int RowEndIndex { get; private set; }
            public int ColBeginIndex { get; private set; }
            public int ColEndIndex { get; private set; }
            #endregion
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static IEnumerable<TableVisual> RecognizeTables(IEnumerable<LineVisual> lines, PageVisual page, IEnumerable<BorderLineVisual> separators, List<SegmentLineVisual> segmentLines)
        {
            // Because this method is an iterator, these checks run only when enumeration starts,
            // so a null argument throws at the first MoveNext rather than at the call.
            Check.ArgumentNotNull(lines, "lines");
            Check.ArgumentNotNull(page, "page");
            Check.ArgumentNotNull(separators, "separators");

            // Build segment lines.
            BuildSegmentLines(lines, separators, segmentLines);
            // All built lines stay in segmentLines, including those skipped here for having no
            // Parent. Entries already in the caller's list before the call are iterated too, and
            // the whole list goes into every BuildTable call.
            foreach (var l in segmentLines)
                // If line doesn't have a parent line, we discard it.
                if (l.Parent != null)
                {
                    // Each table starts out seeded from a single segment line.
                    var t = new TableVisual(l);

                    // Create table visual.
                    yield return BuildTable(t, page, separators, segmentLines);
                }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static TableVisual BuildTable(TableVisual table, PageVisual page, IEnumerable<BorderLineVisual> separators, List<SegmentLineVisual> segmentLines)
        {
            Check.ArgumentNotNull(table, "table");
            Check.ArgumentNotNull(page, "page");
            Check.ArgumentNotNull(separators, "separators");

            // Columns.
            var columns = BuildColumns(page, table, separators);

            // Rows.
            var rows = BuildRows(page, table, separators, segmentLines);

            // Cells.
            BuildCells(table, separators);

            // Returns the same table instance it was given. Cells come last because BuildCells
            // reads table.Rows and table.Columns.
            return table;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void BuildSegmentLines(IEnumerable<LineVisual> lines, IEnumerable<BorderLineVisual> separators, List<SegmentLineVisual> segmentLines)
        {
            // Makes one SegmentLineVisual per input line, in input order. A line with no children
            // still gets one, and BuildSegments yields nothing for it.
            foreach (var l in lines)
            {
                var segmentLine = new SegmentLineVisual(l);
                segmentLine.AddChildren(BuildSegments(l.Children, separators));
                segmentLines.Add(segmentLine);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static IEnumerable<SegmentVisual> BuildSegments(IEnumerable<ContentVisual> visuals, IEnumerable<BorderLineVisual> separators)
        {
            // The children are copied into a list so the sort leaves the caller's sequence alone.
            // CompareFlow on the bounds sets the order: the first item seeds the first cluster,
            // and later items are tried in that order.
            var items = visuals.ToList();
            items.Sort((v1, v2) => StructureUtility.CompareFlow(v1.Bounds, v2.Bounds));
            if (items.Count > 0)
            {
                var segment = new SegmentVisual(items[0]);
                var queue = new Queue<ClusterVisual>();

                // The tolerance scales with the first item's font box height. For example, a ratio
                // r and a height of 12 give 12r, and every cluster created in this method shares
                // that one value.
                var toleranceThreshold = StructureConstants.SegmentVisualGroupToleranceMinorRatio * items[0].Content.FontBox.Height;
                var cluster = new ClusterVisual(items[0], toleranceThreshold);
                queue.Enqueue(cluster);
                // Distance between two content visuals. Overlapping pairs get MaximumDistance.
                // With separators, the bounds distance is scaled down by a confidence score.
                // Without them, the plain bounds distance is returned.
                var distanceMatrix = new DistanceMatrix((v1, v2) =>
                    {
                        // Overlap of the visuals themselves is checked before any separator logic,
                        // so overlapping items are pushed to the maximum distance on both
                        // branches.
                        if (v1.Intersects(v2))
                            return StructureConstants.MaximumDistance;

                        if (separators != null)
                        {
                            // Overlap of the bounds rectangles is tested as well, and it also
                            // yields MaximumDistance.
                            if (v1.Bounds.Intersects(v2.Bounds))
                                return StructureConstants.MaximumDistance;

                            var d = MathHelper.Distance(v1.Bounds, v2.Bounds);
                            double scoreStep = 20;
                            double confindenceThreshold = 1000;
                            double confidenceScore = 0;
                            // Small items raise the score and large ones are floored at 1000. For
                            // areas 500 and 2000 the score is 20/1000 + 20/2000 = 0.03.
                            double score = scoreStep / Math.Max(confindenceThreshold, v1.Area) + scoreStep / Math.Max(confindenceThreshold, v2.Area);

                            // Only vertical separators count, and their x position is never
                            // compared with the two items here.
                            foreach (var sep in separators.Where(e => !e.IsHorizontal))
                            {
                                // A separator counts when its Bottom lies between the two tops, or
                                // level with one of them, which makes the product zero or
                                // negative. For tops 100 and 120 with a bottom at 110, the product
                                // is -10 * 10 = -100.
                                double border = sep.Bottom;
                                double distanceToT1 = v1.Top - border;
                                double distanceToT2 = v2.Top - border;

                                // Every matching separator contributes the same score, so several
                                // of them count no more than one.
                                if (distanceToT1 * distanceToT2 <= 0)
                                    confidenceScore = Math.Max(score, confidenceScore);
                            }
                            // The +1 always applies, so even with no matching separator the
                            // distance is cut by 1 percent (factor 0.99). With the 0.03 score
                            // above, the factor is 0.9897. The cap of 100 keeps the factor from
                            // going negative.
                            confidenceScore = Math.Min(100, confidenceScore + 1);

                            d *= (100 - confidenceScore) / 100;
                            return d;
                        }
                        else
                        {
                            return MathHelper.Distance(v1.Bounds, v2.Bounds);
                        }
                    });
                Check.ArgumentNotNull(distanceMatrix, "distanceMatrix");

                int index = 1;
                // Greedy pass. Each later item goes to the first cluster, in creation order, whose
                // AddItem returns true. Otherwise it seeds a new cluster with the shared
                // tolerance.
                foreach (var v in items.Skip(1))
                {
                    bool added = false;
                    foreach (var c in queue)
                    {
                        if (c.AddItem(v, bounds => bounds.Value))
                        {
                            added = true;
                            break;
                        }
                    }

                    if (!added)
                    {
                        cluster = new ClusterVisual(v, toleranceThreshold);
                        queue.Enqueue(cluster);
                    }
                }

                // Empty clusters are skipped, and each remaining cluster yields one SegmentVisual
                // built from its first item. Being an iterator, all of this clustering runs only
                // when AddChildren enumerates the result.
                foreach (var c in queue.Where(e => e.Items.Count > 0))
                {
                    var block = new SegmentVisual(c.Items[0]);
                    yield return block;
                }
            }
        }

        /// <summary>
        /// True when some vertical separator spans the gap from v1's bottom down to v2's top, with
        /// its Left lying between the two lefts or between the two rights, in either order. If v1's
        /// bottom is not above v2's top the answer is false, so v1 must be the upper visual.
        /// Example: v1 bottom 50, v2 top 60, separator from 40 to 70 at x 100, lefts 90 and 110
        /// gives true.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static bool FindTableVerticalSeparator(Visual v1, Visual v2, IEnumerable<BorderLineVisual> separators)
        {
            return (from e in separators
                    where !e.IsHorizontal
                    let top = v1.Bottom
                    let bottom = v2.Top
                    where top < bottom
                    // vertical line cross both visuals
                    where e.Top <= top && e.Bottom >= bottom
                    // abscissa of vertical line must be in [v1.Left, v2.Left] U [v1.Right, v2.Right]
                    where (e.Left >= v1.Left && e.Left <= v2.Left || e.Left <= v1.Left && e.Left >= v2.Left
                            || e.Left >= v1.Right && e.Left <= v2.Right || e.Left <= v1.Right && e.Left >= v2.Right)
                    select e).Any();
        }

        /// <summary>
        /// Mirror of FindTableVerticalSeparator on the other axis. A horizontal separator must span
        /// the gap from v1's right edge to v2's left edge, and its Top must lie between the two
        /// tops or the two bottoms. v1 must be the one on the left.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static bool FindTableHorizontalSeparator(Visual v1, Visual v2, IEnumerable<BorderLineVisual> separators)
        {
            return (from e in separators
                    where e.IsHorizontal
                    let left = v1.Right
                    let right = v2.Left
                    where left < right
                    // horizontal line cross both visuals
                    where e.Left <= left && e.Right >= right
                    // ordinate of horizontal line must be in [v1.Top, v2.Top] U [v1.Bottom, v2.Bottom]
                    where (e.Top >= v1.Top && e.Top <= v2.Top || e.Top <= v1.Top && e.Top >= v2.Top
                            || e.Top >= v1.Bottom && e.Top <= v2.Bottom || e.Top <= v1.Bottom && e.Top >= v2.Bottom)
                    select e).Any();
        }

        /// <summary>
        /// JoinItems gets the table's children, a pairwise test (CanJoinHorizontalItems with the
        /// separators) and a lambda that turns each joined group into columns. The method returns
        /// whatever JoinItems returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static IEnumerable<TableColumnVisual> BuildColumns(PageVisual page, TableVisual table, IEnumerable<BorderLineVisual> separators)
        {
            return StructureUtility.JoinItems(table.Children.ToList(), (s1, s2) => StructureUtility.CanJoinHorizontalItems(s1, s2, separators),
                children =>
                {
                    var totalChildren = new List<SegmentVisual>();
                    var childrenDictionary = new Dictionary<SegmentVisual, int>();
                    for (int i = 0; i < children.Count; i++)
                    {
                        var segmentLine = children[i];
                        // Only a line's first child stands for it, and lines without children are
                        // skipped, so the stored indices can have gaps. Dictionary.Add throws if
                        // the same segment heads two lines.
                        var item = segmentLine.Children.FirstOrDefault();
                        if (item != null)
                        {
                            totalChildren.Add(item);
                            childrenDictionary.Add(item, i);
                        }
                    }

                    var columns = new List<TableColumnVisual>();
                    // CreateColumns reads segments[0], so the group must supply at least one
                    // segment.
                    CreateColumns(table, columns, totalChildren, childrenDictionary);

                    MergeColumns(table, columns);
                    SetColumnBounds(page, table, columns, separators);

                    // The loop runs backwards so RemoveAt does not shift indices still to be
                    // visited. A NaN Left or Right drops the column.
                    for (int i = columns.Count - 1; i >= 0; i--)
                    {
                        var col = columns[i];
                        if (double.IsNaN(col.Left) || double.IsNaN(col.Right))
                            columns.RemoveAt(i);
                    }
                    columns.Sort((c1, c2) => c1.Left.CompareTo(c2.Left));
                    return columns;
                });
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void CreateColumns(TableVisual table, IList<TableColumnVisual> columns, IList<SegmentVisual> segments, IDictionary<SegmentVisual, int> segmentLines)
        {
            var queue = new Queue<ClusterVisual>();

            // When associating segments, suppose that neigboring segments's height might not be perfectly equal.
            // Thus, we give a small add-on error to capture this case.
            // This formula is in relationship with the one used in initializing StructureConstants.MinTextSegmentHeight.
            double toleranceThreshold = StructureConstants.TextSegmentGroupToleranceMinorRatio * StructureConstants.MinTextSegmentHeight;
            // Unlike in BuildSegments, the tolerance is a fixed product of two constants and does
            // not depend on any item's size.
            var cluster = new ClusterVisual(segments[0], toleranceThreshold);
            queue.Enqueue(cluster);

            // Overlapping segments get MaximumDistance. Otherwise the horizontal distance to the
            // segment lines is used. When the table border has only its Left side set, any
            // distance below MinimumSegmentInterval is raised to MaximumDistance, which keeps
            // close segments apart.
            var distanceMatrix = new DistanceMatrix((s1, s2) =>
                {
                    if (s1.Intersects(s2))
                            return StructureConstants.MaximumDistance;

                    var d = StructureUtility.HorizontalDistanceToSegmentLine(s1, s2.Bounds, segmentLines);

                    var border = table.Border;
                    if (border.Left && !border.Bottom && !border.Right && !border.Top)
                        d = d >= StructureConstants.MinimumSegmentInterval ? d : StructureConstants.MaximumDistance;

                    return d;
                });
            Check.ArgumentNotNull(distanceMatrix, "distanceMatrix");

            // Starts at 1 because segments[0] already seeds the first cluster. Each segment joins
            // the first cluster that accepts it, or else starts a new one.
            for (int i = 1; i < segments.Count; i++)
            {
                var s = segments[i];
                bool added = false;
                foreach (var c in queue)
                    if (c.AddItem(s, bounds => bounds.Value.Bounds))
                    {
                        added = true;
                        break;
                    }

                if (!added)
                {
                    cluster = new ClusterVisual(s, toleranceThreshold);
                    queue.Enqueue(cluster); 
                }
            }

            // If parent line does not have any children, we should discard this parent line.
            foreach (var c in queue.Where(e => e.Items.Count > 1))
            {
                // The filter above keeps only clusters with more than one item, so a lone segment
                // never forms a column. Each column is seeded from its cluster's first item.
                var column = new TableColumnVisual(c.Items[0]);
                columns.Add(column);
            }          
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void MergeColumns(TableVisual table, IList<TableColumnVisual> columns)
        {
            // Sorting by Left makes list order match left-to-right order, which the neighbour
            // pairs below depend on.
            columns.Sort((col1, col2) => col1.Left.CompareTo(col2.Left));

            int index = columns.Count - 3;
            // The scan starts at Count - 3, so with fewer than three columns nothing merges. For
            // five columns with no merges it tries the pairs (2,3), (1,2) and (0,1).
            while (index >= 0)
            {
                // Min number of columns is 2.
                int minIndex = Math.Max(0, index);
                int maxIndex = Math.Min(columns.Count - 1, index + 1);
                bool merged = false;

                // A pair that does not overlap (the left column ends before the right one starts)
                // is tested with CanMergeColumns and, if allowed, folded into minIndex.
                if (columns[minIndex].Right < columns[maxIndex].Left)
                {
                    if (CanMergeColumns(table, columns, minIndex, maxIndex))
                    {
                        MergeColumns(columns, minIndex, maxIndex);
                        merged = true;
                    }
                }
                else
                {
                    for (int i = minIndex + 1; i < maxIndex && !merged; ++i)
                    {
                        if (CanMergeColumns(table, columns, columns[minIndex].Left < columns[i].Left ? minIndex : maxIndex, i))
                        {
                            MergeColumns(columns, minIndex, maxIndex, i);
                            merged = true;
                        }
                    }
                }

                // After a merge, index stays where it is so the same slot is retried against its
                // new neighbour. Only a failed attempt moves it left.
                if (!merged)
                    index--;

                // Merges shrink the list, so index is pulled back to Count - 3 whenever it runs
                // past the end.
                if (index >= columns.Count)
                    index = columns.Count - 3;
            }
        }

        /// <summary>
        /// The first pass may snap column edges to page borders. The second pass places each side
        /// that has no border flag between this column's separator-based edge and its neighbour's
        /// edge.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void SetColumnBounds(PageVisual page, TableVisual table, IList<TableColumnVisual> columns, IEnumerable<BorderLineVisual> separators)
        {
            for (int i = 0; i < columns.Count; i++)
            {
                var col = columns[i];

                // If border is found, we don't compare alignment to determine boundary.
                double left, right;

                // The column's border flag for that side is passed to RetrieveBorder. When it
                // returns true, its out value becomes the new edge.
                if (BorderHelper.RetrieveBorder(page, Direction.Left, col.Border.Left, col, out left))
                    col.SetBoundsLeft(left);
                if (BorderHelper.RetrieveBorder(page, Direction.Right, col.Border.Right, col, out right))
                    col.SetBoundsRight(right);
            }

            for (int i = 0; i < columns.Count; i++)
            {
                double left, right;

                // Passing -1 as minVal searches, without a left limit, for separators at or left
                // of this column's Left. The call on the next line searches from its Right onward.
                // Each call defaults to the column's own edge.
                RetrieveColumnBorder(table, -1, columns[i].Left, separators, out left);
                RetrieveColumnBorder(table, columns[i].Right, -1, separators, out right);

                var col = columns[i];
                var border = col.Border;

                // The outer sides of the first and last columns are always cleared here, so those
                // edges are always taken from the separator search below. These flags are read
                // from the local border value.
                if (i == columns.Count - 1)
                    border.Right = false;

                if (i == 0)
                    border.Left = false;

                if (!border.Left)
                {
                    // Example: a separator edge at 200 and a previous Right of 180 give (200 + 180
                    // + 1) / 2 = 190.5. columns[i - 1].Right may already have been moved in the
                    // previous iteration, while columns[i + 1].Left below still holds its
                    // first-pass value.
                    if (i > 0)
                        columns[i].SetBoundsLeft((left + columns[i - 1].Right + 1) / 2);
                    else
                        columns[i].SetBoundsLeft(left);
                }

                if (!border.Right)
                {
                    if (i < columns.Count - 1)
                        columns[i].SetBoundsRight((right + columns[i + 1].Left) / 2);
                    else
                        columns[i].SetBoundsRight(right);
                }
            }
        }

        /// <summary>
        /// A minVal or maxVal of -1 means that side is unbounded. border defaults to maxVal, or to
        /// minVal when maxVal is -1, and is replaced only when a separator wins. The return value
        /// is the winner's count, or 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static int RetrieveColumnBorder(TableVisual table, double minVal, double maxVal, IEnumerable<BorderLineVisual> separators, out double border)
        {
            border = maxVal == -1 ? minVal : maxVal;
            // For each row, counts the cells lying at or left of minVal and at or right of maxVal,
            // with non-zero area, grouped by row Top and Bottom, and keeps the largest count. With
            // minVal = -1, outerMin is -1 and fails the >= 0 test, so no cell counts. The result
            // is then 0 and any matching separator wins.
            int maxEffectedRowCount = (from e in table.Rows
                                       from entry in e.Cells
                                       let outerMin = minVal == -1 ? -1 : minVal.CompareTo(entry.Bounds.Right)
                                       let outerMax = maxVal.CompareTo(entry.Bounds.Left)
                                       where outerMin >= 0 && outerMax <= 0
                                       where entry.Bounds.GetArea() > 0
                                       group e by new { e.Top, e.Bottom } into g
                                       select g.Count()).OrderByDescending(e => e).FirstOrDefault();

            // Keeps vertical separators that overlap the table vertically and whose Left lies in
            // [minVal, maxVal], where -1 leaves that side open. Groups them by exact Left and
            // takes the most frequent one. Ties go to the group seen first, since GroupBy keeps
            // first-seen order and OrderByDescending is stable.
            var separator = (from e in separators
                             where !e.IsHorizontal
                             where e.Top <= table.Bottom && table.Top <= e.Bottom
                             let outerMin = minVal == -1 ? -1 : minVal.CompareTo(e.Left)
                             let outerMax = maxVal == -1 ? 1 : maxVal.CompareTo(e.Left)
                             where outerMin <= 0 && outerMax >= 0
                             group e.Left by e.Left into g
                             select new { Border = g.Key, Count = g.Count() }).OrderByDescending(e => e.Count).FirstOrDefault();

            // With Lefts 100, 100 and 150 inside the range, 100 wins with a count of 2, even when
            // 150 is nearer. A tie with the cell count still favours the separator.
            if (separator != null && separator.Count >= maxEffectedRowCount)
            {
                border = separator.Border;
                return separator.Count;
            }

            return 0;
        }

        /// <summary>
        /// Counts the column's items whose horizontal extent overlaps or touches the column's span.
        /// For a column 100–200, an item at 190–250 counts (190 &lt;= 200), while one at 210–260
        /// does not.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static int GetNumberOfColumnOccupiedLines(IList<TableColumnVisual> columns, int index)
        {
            int count = 0;
            foreach (var v in columns[index].Items)
            {
                var left = Math.Max(columns[index].Left, v.Bounds.Left);
                var right = Math.Min(columns[index].Right, v.Bounds.Right);
                if (left <= right && columns[index].Left <= left && right <= columns[index].Right)
                    count++;
            }
            return count;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static bool CanMergeColumns(TableVisual table, IList<TableColumnVisual> columns, int index1, int index2)
        {
            // For columns that are not adjacent, a ratio constant of 1 rules out merging outright.
            // Otherwise every column in between must lie wholly left of index1 or wholly right of
            // index2.
            if (index2 > index1 + 1)
            {
                // No need to merge.
                if (StructureConstants.MinimumTableColumnRowRatio == 1)
                    return false;

                int start = index1 + 1;
                while (start < index2)
                {
                    if (columns[start].Right < columns[index1].Left || columns[index2].Right < columns[start].Left)
                        start++;
                    else
                        return false;
                }
            }

            // Each column needs at least two items.
            if (columns[index1].Items.Count < 2 || columns[index2].Items.Count < 2)
                return false;

            double left = columns[index1].Left;
            double right = columns[index2].Right;

            // Each column needs enough items inside its span. With a ratio of 0.8 and 5 items, at
            // least 4 must overlap the column.
            if (GetNumberOfColumnOccupiedLines(columns, index1) < StructureConstants.MinimumTableColumnRowRatio * columns[index1].Items.Count
                    || GetNumberOfColumnOccupiedLines(columns, index2) < StructureConstants.MinimumTableColumnRowRatio * columns[index2].Items.Count)
                return false;

            // Rejects the merge when some child row has a child between the two columns that
            // blocks it.
            foreach (var rows in table.Children)
                foreach (var s in rows.Children)
                {
                    double l = columns[index1].Left;
                    double r = columns[index2].Right;
                    // The hit rectangle spans from index1's Left to index2's Right at the child's
                    // symbol-box height. System.Windows.Rect throws on a negative width, so
                    // index2's Right must not lie left of index1's Left.
                    var hitRect = new Rect(l, s.Content.SymbolBox.Top, r - l, s.Content.SymbolBox.Height);

                    // Check if there is any item between index1 and index2.
                    int pred = s.Children.InsertionIndex(v => v.Content.SymbolBox.Left.CompareTo(left));
                    // InsertionIndex by SymbolBox.Left locates the child just before left and the
                    // child at the insertion point for right. An empty child list or an
                    // out-of-range index leaves them null.
                    var predecessor = s.Children.Count <= 0 || pred <= 0 ? null : s.Children[pred - 1];
                    int succ = s.Children.InsertionIndex(v => v.Content.SymbolBox.Left.CompareTo(right));
                    var successor = s.Children.Count <= 0 || succ >= s.Children.Count ? null : s.Children[succ];

                    // Blocks the merge when at least one child lies between the two, the successor
                    // reaches into the hit rectangle, and the predecessor either covers or sits
                    // inside one of the two columns.
                    if (successor != null && predecessor != null && pred + 1 < succ && successor.Content.SymbolBox.IntersectsWith(hitRect)
                            && ((predecessor.Right >= columns[index1].Right && predecessor.Left <= columns[index1].Left)
                                || (predecessor.Right >= columns[index2].Right && predecessor.Left <= columns[index2].Left)
                                || (predecessor.Right <= columns[index1].Right && predecessor.Left >= columns[index1].Left)
                                || (predecessor.Right <= columns[index2].Right && predecessor.Left >= columns[index2].Left)))
                        return false;
                }

            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void MergeColumns(IList<TableColumnVisual> columns, int index1, int index2)
        {
            // Moves index2's items into index1 and removes index2. Callers pass index2 > index1,
            // so the removal does not shift index1.
            columns[index1].Items.AddRange(columns[index2].Items);
            columns.RemoveAt(index2);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void MergeColumns(IList<TableColumnVisual> columns, int index1, int index2, int index3)
        {
            int minIndex = Math.Min(index1, index3);
            // Of index1 and index3, the lower index keeps the items and the higher one is removed.
            // For example, (4, _, 2) keeps 2 and removes 4.
            int maxIndex = index1 + index3 - minIndex;

            columns[minIndex].Items.AddRange(columns[maxIndex].Items);
            columns.RemoveAt(maxIndex);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static IEnumerable<TableRowVisual> BuildRows(PageVisual page, TableVisual table, IEnumerable<BorderLineVisual> separators, IList<SegmentLineVisual> segmentLines)
        {
            // Same pattern as BuildColumns, on the vertical axis. The join test wraps
            // FindTableVerticalSeparator and ignores the distance argument.
            return StructureUtility.JoinItems(table.Children.ToList(), (s1, s2) => StructureUtility.CanJoinVerticalItems(s1, s2, (v1, v2, d) => FindTableVerticalSeparator(v1, v2, separators)),
                children =>
                {
                    var rows = new List<TableRowVisual>();
                    var blocks = new List<SegmentBlockVisual>();
                    // CreateRows reads blocks[0], so BuildBlocks must yield at least one block. It
                    // yields none when table.Native is empty.
                    blocks.AddRange(BuildBlocks(table, separators));

                    CreateRows(table, rows, blocks);

                    MergeRows(table, rows);
                    SetRowBounds(page, table, rows, separators, segmentLines);

                    // The test i-- > 0 checks, then decrements, so the body visits Count - 1 down
                    // to 0 and RemoveAt never shifts an unvisited row.
                    for (int i = rows.Count; i-- > 0; )
                    {
                        var r = rows[i];
                        if (double.IsNaN(r.Top) || double.IsNaN(r.Bottom))
                            rows.RemoveAt(i);
                    }

                    // Rows end up ordered by Bottom, ascending.
                    rows.Sort((r1, r2) => r1.Bottom.CompareTo(r2.Bottom));
                    return rows;
                });
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void CreateRows(TableVisual table, IList<TableRowVisual> rows, IList<SegmentBlockVisual> blocks)
        {
            var queue = new Queue<ClusterVisual>();

            // When associating segments, suppose that neigboring segments's height might not be perfectly equal.
            // Thus, we give a small add-on error to capture this case.
            // This formula is in relationship with the one used in initializing StructureConstants.MinTextSegmentHeight.
            double toleranceThreshold = StructureConstants.TextSegmentGroupToleranceMinorRatio * StructureConstants.MinTextSegmentHeight;
            var cluster = new ClusterVisual(blocks[0], toleranceThreshold);
            queue.Enqueue(cluster);

            var distanceMatrix = new DistanceMatrix((b1, b2) =>
                {
                    if (b1.Intersects(b2))
                            return StructureConstants.MaximumDistance;

                    // Unlike the column case, the vertical distance takes no segment-line map.
                    var d = StructureUtility.VerticalDistanceToSegmentLine(b1, b2.Bounds);

                    // Do not allow to have big height
                    var border = table.Border;
                    // When the table border has only its Top side set, distances below
                    // MinimumSegmentInterval become MaximumDistance.
                    if (border.Top && !border.Bottom && !border.Right && !border.Left)
                    {
                        var thres = d >= StructureConstants.MinimumSegmentInterval;
                        d = thres ? d : StructureConstants.MaximumDistance;
                    }

                    return d;
                });
            Check.ArgumentNotNull(distanceMatrix, "distanceMatrix");

            for (int i = 1; i < blocks.Count; i++)
            {
                var b = blocks[i];
                bool added = false;
                foreach (var c in queue)
                    if (c.AddItem(b, bounds => bounds.Value.Bounds))
                    {
                        added = true;
                        break;
                    }

                if (!added)
                {
                    cluster = new ClusterVisual(b, toleranceThreshold);
                    queue.Enqueue(cluster);
                }
            }

            // Every non-empty cluster becomes a row, even one holding a single block. Columns, by
            // contrast, need two items.
            foreach (var c in queue.Where(e => e.Items.Count > 0))
            {
                var row = new TableRowVisual(c.Items[0]);
                rows.Add(row);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void MergeRows(TableVisual table, IList<TableRowVisual> rows)
        {
            // Sorting by Bottom makes list order match vertical order for the neighbour pairs
            // below.
            rows.Sort((r1, r2) => r1.Bottom.CompareTo(r2.Bottom));

            int index = rows.Count - 3;
            // Pairs (index, index + 1) are tried from Count - 3 downward. A successful merge keeps
            // index, so the row just merged is tested again against its next neighbour.
            while (index >= 0)
            {
                // Min number of columns is 2.
                if (index + 1 < rows.Count && CanMergeRows(rows, index, index + 1))
                    MergeRows(rows, index, index + 1, index + 1);
                else
                    index--;

                // Merges shrink the list, so index is clamped back to Count - 3 once it runs past
                // the end.
                if (index >= rows.Count)
                    index = rows.Count - 3;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void SetRowBounds(PageVisual page, TableVisual table, IList<TableRowVisual> rows, IEnumerable<BorderLineVisual> separators, IList<SegmentLineVisual> segmentLines)
        {
            for (int i = 0; i < rows.Count; i++)
            {
                var row = rows[i];

                // If border is found, we don't compare alignment to determine boundary.
                double topValue, bottomValue;

                // The row's Top and Bottom flags are passed to RetrieveBorder, and a true result
                // snaps that edge to its out value.
                if (BorderHelper.RetrieveBorder(page, Direction.Top, row.Border.Top, row, out topValue))
                    row.SetBoundsTop(topValue);

                if (BorderHelper.RetrieveBorder(page, Direction.Bottom, row.Border.Bottom, row, out bottomValue))
                    row.SetBoundsBottom(bottomValue);
            }

            for (int i = 0; i < rows.Count; i++)
            {
                double toppieces, bottompieces;

                // A -1 minVal searches upward from this row's Top. The next call searches downward
                // from its Bottom, and each defaults to the row's own edge.
                RetrieveRowBorder(table, -1, rows[i].Top, separators, out toppieces);
                RetrieveRowBorder(table, rows[i].Bottom, -1, separators, out bottompieces);

                var row = rows[i];
                var border = row.Border;
                bool isFirst = i == 0;
                bool isLast = i == rows.Count - 1;

                // Clearing the outer flags of the first and last rows makes their outer edges
                // always come from the separator search.
                if (isLast)
                    border.Bottom = false;
                if (isFirst)
                    border.Top = false;

                if (!border.Top)
                {
                    // Example: a separator edge at 300 and a previous Bottom of 290 give (300 +
                    // 290 + 1) / 2 = 295.5. rows[i - 1].Bottom may already have been moved, while
                    // rows[i + 1].Top still holds its first-pass value.
                    if (!isFirst)
                        rows[i].SetBoundsTop((toppieces + rows[i - 1].Bottom + 1) / 2);
                    else
                        rows[i].SetBoundsTop(toppieces);
                }
                if (!border.Bottom)
                {
                    if (!isLast)
                        rows[i].SetBoundsBottom((bottompieces + rows[i + 1].Top) / 2);
                    else
                        rows[i].SetBoundsBottom(bottompieces);
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static int RetrieveRowBorder(TableVisual table, double minVal, double maxVal, IEnumerable<BorderLineVisual> separators, out double border)
        {
            border = maxVal == -1 ? minVal : maxVal;
            // The row-axis mirror of RetrieveColumnBorder. Cells are taken from table.Columns and
            // grouped by column Left and Right, and a -1 minVal again makes this count 0.
            int maxEffectedColumnCount = (from e in table.Columns
                                          from entry in e.Cells
                                          let outerMin = minVal == -1 ? -1 : minVal.CompareTo(entry.Bounds.Bottom)
                                          let outerMax = maxVal.CompareTo(entry.Bounds.Top)
                                          where entry.Bounds.GetArea() > 0
                                          where outerMin >= 0 && outerMax <= 0
                                          group e by new { e.Left, e.Right } into g
                                          select g.Count()).OrderByDescending(e => e).FirstOrDefault();

            // Horizontal separators overlapping the table horizontally are grouped by exact Top,
            // and the most frequent Top wins, with ties going to the group seen first.
            var separator = (from e in separators
                             where e.IsHorizontal
                             where e.Left <= table.Right && table.Left <= e.Right
                             let outerMin = minVal == -1 ? -1 : minVal.CompareTo(e.Top)
                             let outerMax = maxVal == -1 ? 1 : maxVal.CompareTo(e.Top)
                             where outerMin <= 0 && outerMax >= 0
                             group e.Top by e.Top into g
                             select new { Border = g.Key, Count = g.Count() }).OrderByDescending(e => e.Count).FirstOrDefault();
            // The separator replaces the default edge when its count is at least the cell count.
            // Otherwise the return value is 0 and border keeps its default.
            if (separator != null && separator.Count >= maxEffectedColumnCount)
            {
                border = separator.Border;
                return separator.Count;
            }

            return 0;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static int GetNumberOfRowOccupiedCols(TableRowVisual row)
        {
            // Counts the distinct column indices covered by the row's cells, so overlapping spans
            // count once. Cells at column 0 with span 2 and at column 1 with span 1 give {0, 1},
            // which is 2. A span of zero or less adds nothing.
            var cols = new HashSet<int>();
            foreach (var cell in row.Cells)
            {
                for (int i = 0; i < cell.ColumnSpan; i++)
                    cols.Add(cell.Column + i);
            }

            return cols.Count;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static int GetNumberOfUniqueBlocks(TableRowVisual row)
        {
            // Counts distinct blocks across all the row's cells, using the set's equality for
            // SegmentBlockVisual, so a block shared by two cells counts once.
            var blocks = new HashSet<SegmentBlockVisual>();
            foreach (var cell in row.Cells)
            {
                foreach (var block in cell.Blocks)
                    blocks.Add(block);
            }

            return blocks.Count;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static bool CanMergeRows(IList<TableRowVisual> rows, int index1, int index2)
        {
            var row1 = rows[index1];
            var row2 = rows[index2];

            // The candidate merged box runs from row1's Top to row2's Bottom and spans both rows
            // horizontally.
            double top = row1.Top;
            double bottom = row2.Bottom;
            double left = Math.Min(row1.Left, row2.Left);
            double right = Math.Max(row1.Right, row2.Right);
            int count = 0;

            // Walks back over earlier rows whose Top is not above row1's. If any of them starts
            // before the merged Bottom, the merge is refused.
            int index = index1 - 1;
            while (index >= 0 && rows[index].Top >= row1.Top)
            {
                if (rows[index].Top < bottom)
                    return false;
                index--;
            }

            // Walks forward over later rows ending no lower than row2. If any of them overlaps the
            // merged box horizontally and ends below its Top, the merge is refused.
            index = index2 + 1;
            while (index < rows.Count && rows[index].Bottom <= row2.Bottom)
            {
                if (left <= rows[index].Right && rows[index].Bottom > top && rows[index].Left < right)
                    return false;
                index++;
            }

            // Counts every row, row1 and row2 included, that overlaps the merged box.
            foreach (var r in rows)
                if (left <= r.Right && r.Top < bottom && r.Bottom > top && r.Left < right)
                    count++;

            // two lines have to have similar max width
            var children = row1.Native.Select(e => row1.Bounds.Left.CompareTo(e.Bounds.Left)).DistinctWhen(Math2.IsZero).ToList();
            // children holds, for each of the two rows, the results of comparing the row's Left
            // with each Native item's Left, de-duplicated by DistinctWhen with Math2.IsZero. Its
            // count must stay below MaximumLineSegmentNumberOnBorder.
            children.AddRange(row2.Native.Select(e => row2.Bounds.Left.CompareTo(e.Bounds.Left)).DistinctWhen(Math2.IsZero));
            // Each width is padded by 4 * MaximumDistance before it is compared with
            // MultipleLineMinWidthThreshold.
            var length1 = row1.Bounds.Width + 4 * StructureConstants.MaximumDistance;
            var length2 = row2.Bounds.Width + 4 * StructureConstants.MaximumDistance;
            var rectWidth = Math.Max(length1, length2);
            // A merge needs few left-edge groups and either a wide enough row, or a table with
            // more than MinimumLineNumberInTable rows, more than that many overlapping rows, and a
            // merged height below MultipleLineMaxGapSize.
            var ok = children.Count < StructureConstants.MaximumLineSegmentNumberOnBorder && (
                    // long width, easy to merge
                    (rectWidth > StructureConstants.MultipleLineMinWidthThreshold)
                    // long line, easy to merge
                    || (rows.Count > StructureConstants.MinimumLineNumberInTable
                        && count > StructureConstants.MinimumLineNumberInTable
                        && Math.Abs(bottom - top) < StructureConstants.MultipleLineMaxGapSize));

            return ok;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]

        private static void MergeRows(IList<TableRowVisual> rows, int index1, int index2, int index3)
        {
            int minIndex = Math.Min(index1, index3);
            int maxIndex = index1 + index3 - minIndex;

            rows[minIndex].Items.AddRange(rows[maxIndex].Items);
            rows.RemoveAt(maxIndex);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void BuildCells(TableVisual table, IEnumerable<BorderLineVisual> separators)
        {
            // Maps each block in every row's Native to its checked indices. An out-of-range index
            // throws FormatException, while -1 passes. Dictionary.Add throws if a block appears in
            // two rows.
            var blocksDictionary = new Dictionary<SegmentBlockVisual, BlockRowColIndex>();
            foreach (var row in table.Rows)
                foreach (var block in row.Native)
                {
                    int rowIndex = VerifyCellIndex(block.Index.Row, 0, table.Rows.Count - 1, "RowBeginIndex");
                    int rowEndIndex = VerifyCellIndex(block.Index.RowEnd, 0, table.Rows.Count - 1, "RowEndIndex");

                    int columnIndex = VerifyCellIndex(block.Index.Column, 0, table.Columns.Count - 1, "ColumnBeginIndex");
                    int columnEndIndex = VerifyCellIndex(block.Index.ColumnEnd, 0, table.Columns.Count - 1, "ColumnEndIndex");

                    blocksDictionary.Add(block, new BlockRowColIndex(rowIndex, rowEndIndex, columnIndex, columnEndIndex));
                }

            // Visits every grid position row by row. A position is skipped when any existing cell
            // in any row has a range covering it.
            for (int row = 0; row < table.Rows.Count; ++row)
                for (int column = 0; column < table.Columns.Count; ++column)
                {
                    // Don't create a cell if there's already a cell spaning on this location
                    var alreadyExisting = (from r in table.Rows
                                           from e in r.Children
                                           where e.Column <= column && column <= e.ColumnEnd
                                                 && e.Row <= row && row <= e.RowEnd
                                           select e).Any();

                    if (alreadyExisting)
                        continue;

                    // The blocks whose begin indices equal this position.
                    var blocks = blocksDictionary.Where(e => e.Value.RowBeginIndex == row && e.Value.ColBeginIndex == column).Select(e => e.Key).ToList();
                    // A span is the largest span among those blocks, checked to lie in [1, Count].
                    // With no blocks, DefaultIfEmpty gives 1.
                    int colSpan = blocks.Select(e => VerifyCellIndex(e.Index.ColumnSpan, 1, table.Columns.Count, "ColumnSpan")).DefaultIfEmpty(1).Max();
                    int rowSpan = blocks.Select(e => VerifyCellIndex(e.Index.RowSpan, 1, table.Rows.Count, "RowSpan")).DefaultIfEmpty(1).Max();
                    var cells = from entry in table.Rows[row].Children
                                where entry.Column == column
                                select entry;

                    // No cell in this row starts at this column yet.
                    if (!cells.Any())
                    {
                        // One cell is made, from the first distinct column range that gives one.
                        // blocks[0] seeds it, and the remaining blocks are attached to it.
                        foreach (var bounds in from entry in blocks
                                               group entry by new { entry.Index.ColumnBeginIndex, entry.Index.ColumnEndIndex } into g
                                               select g.First().Bounds)
                        {
                            // CreateCell as shown always returns a cell, so only the first grouped
                            // range is used and the break follows. With no blocks the grouping is
                            // empty, so blocks[0] is never read and no cell is created.
                            TableCellVisual cell = CreateCell(bounds, colSpan, rowSpan, blocks[0], separators);
                            if (cell != null)
                            {
                                cell.Row = row;
                                cell.Column = column;
                                cell.RowSpan = rowSpan;
                                cell.ColumnSpan = colSpan;

                                table.Rows[row].Children.Add(cell);

                                // blocks[0] already seeds the cell, so the rest are attached
                                // starting from index 1.
                                for (int i = 1; i < blocks.Count; ++i)
                                    cell.Blocks.Add(blocks[i]);

                                break;
                            }
                        }
                    }
                    else
                    {
                        // cells is not empty here, so FirstOrDefault returns a cell. Blocks from
                        // the second one on are added only when their size is in proper proportion
                        // to both the column and row bounds, as judged by
                        // MaxMergingBlockCellRatio.
                        TableCellVisual cell = cells.FirstOrDefault();
                        for (int i = 1; i < blocks.Count; ++i)
                        {
                            var bounds = blocks[i].Bounds;
                            if (StructureUtility.HasProperRelativeSize(bounds, table.Columns[column].Bounds, StructureConstants.MaxMergingBlockCellRatio)
                                && StructureUtility.HasProperRelativeSize(bounds, table.Rows[row].Bounds, StructureConstants.MaxMergingBlockCellRatio))
                                cell.Blocks.Add(blocks[i]);
                        }
                    }
                }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static int VerifyCellIndex(int index, int minIndex, int maxIndex, string message)
        {
            // -1 is passed through before the range test, so it never throws.
            if (index == -1)
                return index;

            // The message names the field. For example, 5 against a maximum of 4 gives
            // "RowEndIndex is incorrect."
            if (index < minIndex || index > maxIndex)
                throw new FormatException(string.Format("{0} is incorrect.", message));

            return index;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static TableCellVisual CreateCell(Rectangle bounds, int columnSpan, int rowSpan, SegmentBlockVisual block, IEnumerable<BorderLineVisual> separators)
        {
            // BuildCells sets RowSpan and ColumnSpan again to the same values after this call.
            var cell = new TableCellVisual(block);

            cell.Bounds = bounds;
            cell.RowSpan = rowSpan;
            cell.ColumnSpan = columnSpan;
            SetBorders(cell.Borders, bounds, separators);
            return cell;
        }

        /// <summary>
        /// For each separator covering more than OccupyRate of the bounds, the matching side's
        /// width is raised to the separator's BorderWidth. Math.Max keeps the widest separator per
        /// side.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void SetBorders(MultipleBordersVisual borders, Rectangle bounds, IEnumerable<BorderLineVisual> separators)
        {
            foreach (var sep in separators)
            {
                var occupy = MathHelper.MeasureLineToRectRate(sep.Left, sep.Right, sep.Top, sep.Bottom, bounds);

                if (occupy > StructureConstants.OccupyRate)
                {
                    // The variable names are kept as they stand. The first pair compares sep.Top
                    // with the bounds' Top and Bottom, and the second pair compares sep.Left with
                    // the bounds' Left and Right.
                    var left = sep.Top.CompareTo(bounds.Top);
                    var right = sep.Top.CompareTo(bounds.Bottom);
                    var top = sep.Left.CompareTo(bounds.Left);
                    var bottom = sep.Left.CompareTo(bounds.Right);

                    double ratio = 0.10;
                    // When sep.Top lies within the bounds' vertical range, the first branch
                    // handles it and the second is never tried. An exact match with Top or Bottom
                    // sets that side.
                    if (left >= 0 && right <= 0)
                    {
                        if (left == 0)
                            borders.Top = Math.Max(borders.Top, sep.BorderWidth);
                        else if (right == 0)
                            borders.Bottom = Math.Max(borders.Bottom, sep.BorderWidth);

                        // Ends within 10 percent of the width count as the Left or Right side.
                        // With Left 100 and width 200 the tolerance is 20, so a sep.Left of 115
                        // sets Left.
                        if (Math.Abs(sep.Left - bounds.Left) < ratio * bounds.Width)
                            borders.Left = Math.Max(borders.Left, sep.BorderWidth);
                        else if (Math.Abs(sep.Right - bounds.Right) < ratio * bounds.Width)
                            borders.Right = Math.Max(borders.Right, sep.BorderWidth);
                    }
                    else if (top >= 0 && bottom <= 0)
                    {
                        // The same steps across the other axis: an exact match with Left or Right
                        // sets that side, and a Top or Bottom within 10 percent of the height sets
                        // the matching side.
                        if (top == 0)
                            borders.Left = Math.Max(borders.Left, sep.BorderWidth);
                        else if (bottom == 0)
                            borders.Right = Math.Max(borders.Right, sep.BorderWidth);

                        if (Math.Abs(sep.Top - bounds.Top) < ratio * bounds.Height)
                            borders.Top = Math.Max(borders.Top, sep.BorderWidth);
                        else if (Math.Abs(sep.Bottom - bounds.Bottom) < ratio * bounds.Height)
                            borders.Bottom = Math.Max(borders.Bottom, sep.BorderWidth);
                    }
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static bool RetrieveBlockRowIndices(TableVisual table, SegmentBlockVisual block, out int rowBeginIndex, out int rowEndIndex)
        {
            var rows = table.Rows;
            // The margin grows with the block's width. The scans stop at the first row that
            // qualifies, so they give the intended range only when table.Rows runs top to bottom.
            double margin = Math2.Tangent * block.Bounds.Width / 2 + StructureConstants.MinimumSegmentInterval;

            // Search rowBeginIndex.
            rowBeginIndex = 0;
            // The begin index is the first row whose Bottom plus margin reaches the block's Top.
            // When there is none, rowBeginIndex is left at Count and false is returned.
            while (rowBeginIndex < rows.Count && block.Bounds.Top > rows[rowBeginIndex].Bounds.Bottom + margin)
                ++rowBeginIndex;
            if (rowBeginIndex >= rows.Count)
            {
                rowEndIndex = -1;
                return false;
            }

            // Search rowEndIndex.
            rowEndIndex = table.Rows.Count;
            // Walks up from the last row past rows that start below the block's Bottom plus
            // margin, then steps back to the index. Example: row tops 0, 10, 20, bottoms 10, 20,
            // 30, a block spanning 15–25 and a margin of 2 give begin 1 and end 2.
            while (rowEndIndex > 0 && rows[rowEndIndex - 1].Bounds.Top > block.Bounds.Bottom + margin)
                --rowEndIndex;
            rowEndIndex--;
            if (rowEndIndex < 0 || rowEndIndex < rowBeginIndex)
                return false;

            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static bool RetrieveBlockColumnIndices(TableVisual table, SegmentBlockVisual block, out int colBeginIndex, out int colEndIndex)
        {
            var columns = table.Columns;
            // The same search across columns, with the margin based on the block's height and the
            // comparison using Left against Right.
            double margin = Math2.Tangent * block.Bounds.Height / 2 + StructureConstants.MinimumSegmentInterval;

            // Search colBeginIndex.
            colBeginIndex = 0;
            while (colBeginIndex < columns.Count && block.Bounds.Left > columns[colBeginIndex].Bounds.Right + margin)
                ++colBeginIndex;
            if (colBeginIndex >= columns.Count)
            {
                colEndIndex = -1;
                return false;
            }

            // Search colEndIndex.
            colEndIndex = table.Columns.Count;
            while (colEndIndex > 0 && columns[colEndIndex - 1].Bounds.Left > block.Bounds.Right + margin)
                --colEndIndex;
            colEndIndex--;
            if (colEndIndex < 0 || colEndIndex < colBeginIndex)
                return false;

            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static IEnumerable<SegmentBlockVisual> BuildBlocks(TableVisual table, IEnumerable<BorderLineVisual> separators)
        {
            // Returns nothing when table.Native is empty. Otherwise it clusters the items in
            // CompareFlow order, the same way BuildSegments does.
            var items = table.Native.ToList();
            items.Sort((v1, v2) => StructureUtility.CompareFlow(v1.Bounds, v2.Bounds));
            if (items.Count > 0)
            {
                // Maps every segment of every column to its parent line. Dictionary.Add throws if
                // a segment belongs to two columns.
                var segmentLines = new Dictionary<SegmentVisual, SegmentLineVisual>();
                foreach (var columns in table.Columns)
                    foreach (var s in columns.Native)
                        segmentLines.Add(s, s.Parent);

                var segment = new SegmentBlockVisual(items[0]);
                var queue = new Queue<ClusterVisual>();

                // The threshold comes from the parent lines, one entry per mapped segment, so a
                // line with many segments weighs more in the mean. With no segments the mean is
                // 0/0 = NaN, and the threshold stays NaN.
                var toleranceThreshold = CalculateBlockDistanceThreshold(segmentLines.Select(e => e.Value).ToList());

                var cluster = new ClusterVisual(items[0], toleranceThreshold);
                queue.Enqueue(cluster);
                var distanceMatrix = new DistanceMatrix((s1, s2) => CalculateSegmentDistance(s1, s2, segmentLines, separators));
                Check.ArgumentNotNull(distanceMatrix, "distanceMatrix");

                int index = 1;
                foreach (var v in items.Skip(1))
                {
                    bool added = false;
                    foreach (var c in queue)
                        if (c.AddItem(v, bounds => bounds.Value.Bounds))
                        {
                            added = true;
                            break;
                        }

                    if (!added)
                    {
                        cluster = new ClusterVisual(v, toleranceThreshold);
                        queue.Enqueue(cluster);
                    }
                }

                // Each non-empty cluster yields one block seeded by its first item. Like
                // BuildSegments, the clustering runs only when the result is enumerated.
                foreach (var c in queue.Where(e => e.Items.Count > 0))
                {
                    var block = new SegmentBlockVisual(c.Items[0]);
                    yield return block;
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static double CalculateSegmentDistance(SegmentVisual s1, SegmentVisual s2, Dictionary<SegmentVisual, SegmentLineVisual> segmentLines, IEnumerable<BorderLineVisual> separators)
        {
            // Starts from the horizontal distance to the segment lines and applies the same
            // confidence scaling as BuildSegments, but with a step of 10 and a floor of 10.
            var d = StructureUtility.HorizontalDistanceToSegmentLine(s1, s2.Bounds, segmentLines.Values);

            double scoreStep = 10;
            double confidenceThreshold = 10;
            double confidenceScore = 0;
            // Example: areas 5 and 40 give 10/10 + 10/40 = 1.25. A matching separator then gives
            // 2.25 and a factor of 0.9775, and no match gives 0.99.
            double score = scoreStep / Math.Max(confidenceThreshold, s1.Area) + scoreStep / Math.Max(confidenceThreshold, s2.Area);

            foreach (var sep in separators.Where(e => !e.IsHorizontal))
            {
                double border = sep.Bottom;
                double left = Math.Max(sep.Left, Math.Min(s1.Left, s2.Left));
                double right = Math.Min(sep.Right, Math.Max(s1.Right, s2.Right));

                double distanceToT1 = s1.Top - border;
                double distanceToT2 = s2.Top - border;

                // Unlike BuildSegments, the separator must also overlap horizontally the span
                // covered by both segments.
                if (left < right && distanceToT1 * distanceToT2 <= 0)
                    confidenceScore = Math.Max(score, confidenceScore);
            }
            confidenceScore = Math.Min(100, confidenceScore + 1);

            d *= (100 - confidenceScore) / 100;
            return d;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static double CalculateBlockDistanceThreshold(IEnumerable<SegmentLineVisual> items)
        {
            var toleranceThreshold = double.NaN;
            var lineHeightMean = double.NaN;
            // The mean is the total height divided by the count.
            lineHeightMean = items.Aggregate(0.0, (c, l) => c + l.Bounds.Height) / items.Count();
            // Keeps the largest value of ratio * min(height, mean). The tallest line is never
            // below the mean, so the result is ratio * mean. Heights 10 and 14 give a mean of 12
            // and a result of ratio * 12.
            foreach (var l in items)
                if (double.IsNaN(toleranceThreshold)
                        || toleranceThreshold < StructureConstants.SegmentBlockToleranceRatio * Math.Min(l.Bounds.Height, lineHeightMean))
                    toleranceThreshold = StructureConstants.SegmentBlockToleranceRatio * Math.Min(l.Bounds.Height, lineHeightMean);
            return toleranceThreshold;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static double CalculateStandardDeviation(IEnumerable<double> items)
        {
            double average;
            return CalculateStandardDeviation(items, out average);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static double CalculateStandardDeviation(IEnumerable<double> items, out double average)
        {
            // average is the arithmetic mean of the items. The result is the mean of Math2.Pow(val
            // - mean) over the items. An empty sequence gives 0/0 = NaN, and the source is
            // enumerated several times.
            average = items.Sum() / items.Count();
            var mean = average;
            var devnou = items.Aggregate(0.0, (current, val) => current + Math2.Pow(val - mean));
            devnou /= items.Count();
            return devnou;
        }

    }
    #endregion
}
