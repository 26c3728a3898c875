/*
 * Stores a rectangular block of values as a two-dimensional array indexed by row, then column.
 * Constructors accept a 2D array, a jagged array, a single row or a single value, and all end in
 * that 2D form. The range serves as its own single-range form, exposes rows, columns and the first
 * cell, and enumerates cells row by row. Equality and hashing compare dimensions and cell values.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.CalculationEngine.Ranges
{
    internal class SimpleRange : ISingleRange
    {
        private readonly object[,] values;

        public SimpleRange() {
            values = new object[0, 0];
        }

        /// <summary>
        /// The array is kept as given, not copied.
        /// </summary>
        public SimpleRange(object[,] values) {
            this.values = values;
        }

        public SimpleRange(object[][] values) {
            // Width is the longest row, and shorter rows are padded with null. Rows of 3 and 1
            // items give a 2x3 range whose second row holds one value and two nulls. The outer
            // array must be non-empty, because Max over no rows throws.
            var maxRowLength = values.Max(row => row.Length);
            this.values = new object[values.Length, maxRowLength];
            for (var r = 0; r < values.Length; r++) {
                for (var c = 0; c < values[r].Length; c++) {
                    this.values[r, c] = values[r][c];
                }
            }
        }

        /// <summary>
        /// Becomes one row with one column per item.
        /// </summary>
        public SimpleRange(object[] values) : this(new[] { values }) { }

        public SimpleRange(object o) : this(new[] { new[] { o } }) {
        }

        public int RowCount => values.GetLength(0);
        public int ColumnCount => values.GetLength(1);

        public object this[int row, int column] => values[row, column];
        
        public ISingleRange ToSingleRange() => this;

        public object FirstValue {
            get {
                // A range with no rows or no columns has no first value and gives null.
                if (RowCount <= 0 || ColumnCount <= 0) {
                    return null;
                }

                return values[0, 0];
            }
        }

        /// <summary>
        /// Cells are yielded lazily, so the row index is checked only as each cell is read.
        /// </summary>
        public IEnumerable<object> GetRow(int index) {
            for (var i = 0; i < ColumnCount; i++) {
                yield return this[index, i];
            }
        }

        public IEnumerable<object> GetColumn(int index) {
            for (var i = 0; i < RowCount; i++) {
                yield return this[i, index];
            }
        }

        protected bool Equals(SimpleRange other) {
            if (RowCount != other.RowCount) {
                return false;
            }

            if (ColumnCount != other.ColumnCount) {
                return false;
            }

            // Cells are compared with the left value's Equals, and null matches only null.
            for (int i = 0; i < RowCount; i++) {
                for (int j = 0; j < ColumnCount; j++) {
                    if (values[i, j] == null && other.values[i, j] != null) {
                        return false;
                    }
                    if (values[i, j] != null && !values[i, j].Equals(other.values[i, j])) {
                        return false;
                    }
                }
            }
            return true;
        }

        public override bool Equals(object obj) {
            if (ReferenceEquals(null, obj))
                return false;
            if (ReferenceEquals(this, obj))
                return true;
            // Only the exact same runtime type counts, so a subclass instance never equals a plain
            // SimpleRange.
            if (obj.GetType() != GetType())
                return false;
            return Equals((SimpleRange)obj);
        }

        public override int GetHashCode() {
            if (values == null) {
                return 0;
            }

            // Hashes the dimensions and cell values, matching the content comparison in Equals.
            unchecked {
                // For a 1x2 range holding 5 and null, the hash starts at 1*31+2 = 33, becomes
                // 33*31+5 = 1028, then 1028*31+0 = 31868. Unchecked lets larger products wrap
                // instead of throwing.
                var hash = RowCount * 31 + ColumnCount;
                foreach (var v in values) {
                    hash = hash * 31 + (v?.GetHashCode() ?? 0);
                }
                return hash;
            }
        }

        public IEnumerator<object> GetEnumerator() {
            // Enumerating a two-dimensional array visits row 0 left to right, then row 1, so cells
            // come out in row-major order.
            foreach (var s in values) {
                yield return s;
            }
        }

        IEnumerator IEnumerable.GetEnumerator() {
            return GetEnumerator();
        }
    }
}
