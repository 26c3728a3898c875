/*
 * Applies functions cell by cell across ranges and returns new SimpleRange results. The
 * single-range Map keeps the input shape. The multi-range Map sizes its result to the largest row
 * and column counts and stretches operands that are one cell tall or wide across the result. It
 * fills cells that some operand cannot cover with NoValue. The two-range Map is the multi-range
 * one with a two-argument transform, as used for element-wise binary operators.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.CalculationEngine.Ranges
{
    /// <summary>
    /// Calculations on ranges.
    /// </summary>
    internal class RangeCalculator
    {
        /// <summary>
        /// Value placed in result cells that some operand cannot supply; the transform is not
        /// called for those cells.
        /// </summary>
        public const string NoValue = "#N/A";

        /// <summary>
        /// Maps a range to another range using the provided transform function.
        /// </summary>
        public static IRange Map(IRange range, Func<object, object> transform) {
            var singleRange = range.ToSingleRange();
            var arr = new object[singleRange.RowCount, singleRange.ColumnCount];
            for (int r = 0; r < singleRange.RowCount; r++) {
                for (int c = 0; c < singleRange.ColumnCount; c++) {
                    arr[r, c] = transform(singleRange[r, c]);
                }
            }
            return new SimpleRange(arr);
        }

        /// <summary>
        /// Merges two ranges to a new range using the provided transform function.
        /// </summary>
        public static IRange Map(IRange range1, IRange range2, Func<object, object, object> transform) {
            return Map(new[] {range1, range2}, objects => transform(objects[0], objects[1]));
        }

        /// <summary>
        /// Merges multiple ranges to a new range using the provided transform function.
        /// </summary>
        public static IRange Map(IList<IRange> ranges,
                                 Func<IList<object>, object> transform,
                                 Func<Exception, object> exceptionTransform = null)
        {
            // The ranges list must be non-empty, because Max over no ranges throws.
            var singleRanges = ranges.Select(range => range.ToSingleRange()).ToList();

            // The result has the largest row count by the largest column count. A 3x1 and a 1x2
            // operand give a 3x2 result, in which each cell pairs row r of the first operand with
            // column c of the second.
            var arr = new object[singleRanges.Max(range => range.RowCount), singleRanges.Max(range => range.ColumnCount)];
            for (int r = 0; r < arr.GetLength(0); r++) {
                for (int c = 0; c < arr.GetLength(1); c++) {
                    var objects = new List<object>();
                    var noValue = false;
                    foreach (var singleRow in singleRanges) {
                        var rowIndex = GetOperandIndex(r, singleRow.RowCount);
                        var colIndex = GetOperandIndex(c, singleRow.ColumnCount);
                        // If any one operand cannot supply this cell, the whole cell becomes
                        // NoValue. With a 2x1 and a 3x1 operand, row index 2 has no partner in the
                        // first, so that cell becomes NoValue.
                        if (rowIndex == null || colIndex == null) {
                            noValue = true;
                            break;
                        }

                        object value;
                        // A failure while reading a cell is rethrown unless exceptionTransform is
                        // given, in which case its return value takes the cell's place. Failures
                        // inside transform itself are not caught here.
                        try {
                            value = singleRow[rowIndex.Value, colIndex.Value];
                        } catch (Exception ex) {
                            if (exceptionTransform == null) {
                                throw;
                            }

                            value = exceptionTransform(ex);
                        }
                        objects.Add(value);
                    }

                    object result;
                    if (noValue) {
                        result = NoValue;
                    } else {
                        result = transform(objects);
                    }

                    arr[r, c] = result;
                }
            }
            // A one-by-one result holding a range is returned as that range instead of being
            // wrapped in another.
            if (arr.GetLength(0) == 1 && arr.GetLength(1) == 1) {
                if (arr[0, 0] is IRange range) {
                    return range;
                }
            }

            return new SimpleRange(arr);
        }

        /// <summary>
        /// Returns the index itself when it lies inside the operand, 0 when the operand has length
        /// 1 so its single cell repeats, and null otherwise. For length 1 and index 2 it gives 0;
        /// for length 2 and index 2 it gives null.
        /// </summary>
        private static int? GetOperandIndex(int expectedIndex, int length) {
            if (expectedIndex < length) {
                return expectedIndex;
            }
            if (length == 1) {
                return 0;
            }

            return null;

        }
    }
}
