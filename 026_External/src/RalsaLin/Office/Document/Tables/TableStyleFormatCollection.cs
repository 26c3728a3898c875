/*
 * Stores at most one TableStyleFormat per TableStyleFormatType in a fixed array indexed by the
 * enum's integer value. The indexer creates and stores a format on first access, so reading
 * through it never returns null but does add an entry; Contains and Remove inspect a slot without
 * creating one. Enumeration yields only filled slots in enum order, and GetTableStyleFormats
 * further filters them against TableStyleOptions flags.
 */
using System.ComponentModel;

namespace RalsaLin.Office.Document.Tables
{
    using Collections;
    using Definitions;
    using System.Collections.Generic;
    using StyleImplementation;

    public sealed class TableStyleFormatCollection : IEnumerable<TableStyleFormat>
    {
        private readonly TableStyleFormat[] items;

        internal TableStyleFormatCollection()
        {
            // Thirty-three slots, one per enum member from 0 to 32; all start empty and are filled
            // by the indexer or directly by Add.
            this.items = new TableStyleFormat[33] {
                /* TableStyleFormatType.WholeTable               0 */   null,
                /* TableStyleFormatType.Header                   1 */   null,
                /* TableStyleFormatType.Footer                   2 */   null,
                /* TableStyleFormatType.FirstRow                 3 */   null,
                /* TableStyleFormatType.LastRow                  4 */   null,
                /* TableStyleFormatType.FirstColumn              5 */   null,
                /* TableStyleFormatType.LastColumn               6 */   null,
                /* TableStyleFormatType.OddRowBanding            7 */   null,
                /* TableStyleFormatType.EvenRowBanding           8 */   null,
                /* TableStyleFormatType.OddColumnBanding         9 */   null,
                /* TableStyleFormatType.EvenColumnBanding       10 */   null,
                /* TableStyleFormatType.TopLeftCell             11 */   null,
                /* TableStyleFormatType.TopRightCell            12 */   null,
                /* TableStyleFormatType.BottomLeftCell          13 */   null,
                /* TableStyleFormatType.BottomRightCell         14 */   null,
                /* TableStyleFormatType.OddColumn1              15 */   null,
                /* TableStyleFormatType.OddColumn1FirstRow      16 */   null,
                /* TableStyleFormatType.OddColumn1LastRow       17 */   null,
                /* TableStyleFormatType.EvenColumn1             18 */   null,
                /* TableStyleFormatType.EvenColumn1FirstRow     19 */   null,
                /* TableStyleFormatType.EvenColumn1LastRow      20 */   null,
                /* TableStyleFormatType.OddColumn3              21 */   null,
                /* TableStyleFormatType.OddColumn3FirstRow      22 */   null,
                /* TableStyleFormatType.OddColumn3LastRow       23 */   null,
                /* TableStyleFormatType.EvenColumn3             24 */   null,
                /* TableStyleFormatType.EvenColumn3FirstRow     25 */   null,
                /* TableStyleFormatType.EvenColumn3LastRow      26 */   null,
                /* TableStyleFormatType.OddRow1                 27 */   null,
                /* TableStyleFormatType.OddRow2                 28 */   null,
                /* TableStyleFormatType.OddRow3                 29 */   null,
                /* TableStyleFormatType.EvenRow1                30 */   null,
                /* TableStyleFormatType.EvenRow2                31 */   null,
                /* TableStyleFormatType.EvenRow3                32 */   null
                };
        }

        public TableStyleFormat this[TableStyleFormatType formatType]
        {
            get
            {
                // No range check: a value cast from an integer outside 0 to 32 throws
                // IndexOutOfRangeException here, as it also does in Contains, Remove and Add.
                var index = (int)formatType;

                var item = this.items[index];

                if (item == null)
                {
                    item = new TableStyleFormat(formatType);

                    // Storing the new format makes later reads of the same type return this
                    // instance and makes Contains report true.
                    this.items[index] = item;
                }

                return item;
            }
        }

        public bool Contains(TableStyleFormatType formatType)
        {
            return this.items[this.ConvertTableStyleFormatTypeToIndex(formatType)] != null;
        }

        public bool Remove(TableStyleFormatType formatType)
        {
            var index = this.ConvertTableStyleFormatTypeToIndex(formatType);

            // Reports false when the slot was already empty, so removing the same type twice
            // returns true and then false.
            if (this.items[index] == null)
                return false;

            this.items[index] = null;
            return true;
        }

        public void Clear()
        {
            for (var index = 0; index < this.items.Length; index++)
                this.items[index] = null;
        }

        internal IEnumerable<TableStyleFormat> GetTableStyleFormats(TableStyleOptions options)
        {
            for (var index = 0; index < this.items.Length; index++)
            {
                var item = this.items[index];

                // Empty slots are skipped before the option check, so a type is considered only if
                // a format was created or added for it.
                if (item != null)
                {
                    var type = item.FormatType;

                    if (CheckTableStyleFormat(type, options))
                        yield return item;
                }
            }
        }

        private int ConvertTableStyleFormatTypeToIndex(TableStyleFormatType formatType)
        {
            return (int)formatType;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void Add(TableStyleFormat styleFormat)
        {
            // The slot comes from the format's own FormatType, replacing any format already stored
            // there; a null argument throws NullReferenceException on this line.
            var formatType = styleFormat.FormatType;

            var index = (int)formatType;

            this.items[index] = styleFormat;
        }

        /// <summary>
        /// Iterates lazily with yield over the array by index, so slots changed during enumeration
        /// are seen once the loop reaches them.
        /// </summary>
        public IEnumerator<TableStyleFormat> GetEnumerator()
        {
            for (var index = 0; index < this.items.Length; index++)
            {
                var item = this.items[index];

                if (item != null)
                    yield return item;
            }
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }

        private static bool CheckTableStyleFormat(TableStyleFormatType formatType, TableStyleOptions options)
        {
            // Each listed part is kept unless its matching Exclude flag is present in options; for
            // example, options containing ExcludeFirstRow make FirstRow return false, and either
            // banding type returns false when its shared banding flag is set.
            switch (formatType)
            {
                case TableStyleFormatType.FirstColumn: return (options & TableStyleOptions.ExcludeFirstColumn) == 0;
                case TableStyleFormatType.LastColumn: return (options & TableStyleOptions.ExcludeLastColumn) == 0;
                case TableStyleFormatType.OddColumnBanding:
                case TableStyleFormatType.EvenColumnBanding: return (options & TableStyleOptions.ExcludeColumnBanding) == 0;
                case TableStyleFormatType.LastRow: return (options & TableStyleOptions.ExcludeLastRow) == 0;
                case TableStyleFormatType.FirstRow: return (options & TableStyleOptions.ExcludeFirstRow) == 0;
                case TableStyleFormatType.OddRowBanding:
                case TableStyleFormatType.EvenRowBanding: return (options & TableStyleOptions.ExcludeRowBanding) == 0;
                // Every type without a case here, including WholeTable, Header, Footer, the corner
                // cells and the numbered column and row types, returns false, so
                // GetTableStyleFormats never yields them.
                default:
                    return false;
            }
        }

        internal static bool CheckTableStyleOptions(TableStyleOptions options, TableStyleOptions singleOption)
        {
            var num = (uint)(int)options;

            // True when options has any bit set that is also set in singleOption or in ExcludeAll;
            // false only when options shares no bit with either.
            return (num & (uint)(singleOption | TableStyleOptions.ExcludeAll)) != 0;
        }
    }
}
