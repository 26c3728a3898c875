/*
 * Holds up to thirteen conditional table-style formats, one slot per TableStyleFormatType value,
 * in an array indexed by the enum's integer value. Reading a slot through the indexer creates an
 * empty format on demand. Contains, Remove, Clear and enumeration see only slots already filled.
 * GetTableStyleFormats filters the filled slots by a TableStyleOptions flag set and yields them
 * from the last slot to the first.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;

namespace RalsaLin.Document.Tables
{
    public sealed class TableStyleFormatCollection : IEnumerable<TableStyleFormat>
    {
        /// <summary>
        /// Slot i holds the format whose FormatType casts to i; ConvertTableStyleFormatTypeToIndex
        /// rejects any value outside 0 to 12.
        /// </summary>
        private readonly TableStyleFormat[] items = new TableStyleFormat[13];

        internal TableStyleFormatCollection()
        {
        }

        public TableStyleFormat this[TableStyleFormatType formatType]
        {
            get
            {
                int index = ConvertTableStyleFormatTypeToIndex(formatType);
                // Reading an empty slot fills it, so after this[type] is read, Contains(type)
                // returns true even if nothing was assigned. The new format gets no Document here.
                if (this.items[index] == null)
                    this.items[index] = new TableStyleFormat(formatType);
                return this.items[index];
            }
        }

        public bool Contains(TableStyleFormatType formatType)
        {
            int index = ConvertTableStyleFormatTypeToIndex(formatType);
            return this.items[index] != null;
        }

        public bool Remove(TableStyleFormatType formatType)
        {
            int index = ConvertTableStyleFormatTypeToIndex(formatType);
            // Returns false when the slot was already empty, which includes slots never read
            // through the indexer.
            if (this.items[index] != null)
            {
                this.items[index] = null;
                return true;
            }
            return false;
        }

        public void Clear()
        {
            for (int i = 0; i < this.items.Length; i++)
            {
                if (this.items[i] != null)
                    this.items[i] = null;
            }
        }

        internal IEnumerable<TableStyleFormat> GetTableStyleFormats(TableStyleOptions options)
        {
            // Walks from slot 12 down to 0, so callers receive higher-numbered formats first. For
            // example, with options FirstRow|BandedRows, WholeTable, both banded-row formats and
            // FirstRow pass, while TopLeftCell fails because FirstColumn is not set.
            for (int i = this.items.Length - 1; i >= 0; i--)
            {
                if (this.items[i] != null && CheckTableStyleFormat((TableStyleFormatType)i, options))
                    yield return this.items[i];
            }
            yield break;
        }

        private int ConvertTableStyleFormatTypeToIndex(TableStyleFormatType formatType)
        {
            int value = (int)formatType;
            if (value < 0 || value >= this.items.Length)
                throw new ArgumentOutOfRangeException("formatType");
            return value;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void Add(TableStyleFormat styleFormat)
        {
            if (styleFormat == null)
                throw new ArgumentNullException("styleFormat");
            // The argument itself is not stored. A new format built from clones of its five parts
            // replaces whatever occupied the slot for its FormatType.
            this.items[ConvertTableStyleFormatTypeToIndex(styleFormat.FormatType)] = new TableStyleFormat(styleFormat.FormatType)
            {
                ParagraphFormat = styleFormat.ParagraphFormat.Clone(),
                CharacterFormat = styleFormat.CharacterFormat.Clone(),
                TableFormat = styleFormat.TableFormat.Clone(),
                RowFormat = styleFormat.RowFormat.Clone(),
                CellFormat = styleFormat.CellFormat.Clone()
            };
        }

        #region IEnumerable<TableStyleFormat> Members
        public IEnumerator<TableStyleFormat> GetEnumerator()
        {
            // Yields filled slots in ascending order, the opposite of GetTableStyleFormats.
            for (int i = 0; i < this.items.Length; i++)
            {
                if (this.items[i] != null)
                    yield return this.items[i];
            }
            yield break;
        }
        #endregion

        #region IEnumerable Members
        IEnumerator IEnumerable.GetEnumerator()
        {
            return ((IEnumerable<TableStyleFormat>)this).GetEnumerator();
        }
        #endregion

        private static bool CheckTableStyleFormat(TableStyleFormatType formatType, TableStyleOptions options)
        {
            // WholeTable always applies, each corner cell needs both its row option and its column
            // option, and any type not listed yields false.
            switch (formatType)
            {
                case TableStyleFormatType.WholeTable:
                    return true;
                case TableStyleFormatType.OddBandedColumns:
                case TableStyleFormatType.EvenBandedColumns:
                    return CheckTableStyleOptions(options, TableStyleOptions.BandedColumns);
                case TableStyleFormatType.OddBandedRows:
                case TableStyleFormatType.EvenBandedRows:
                    return CheckTableStyleOptions(options, TableStyleOptions.BandedRows);
                case TableStyleFormatType.FirstRow:
                    return CheckTableStyleOptions(options, TableStyleOptions.FirstRow);
                case TableStyleFormatType.LastRow:
                    return CheckTableStyleOptions(options, TableStyleOptions.LastRow);
                case TableStyleFormatType.FirstColumn:
                    return CheckTableStyleOptions(options, TableStyleOptions.FirstColumn);
                case TableStyleFormatType.LastColumn:
                    return CheckTableStyleOptions(options, TableStyleOptions.LastColumn);
                case TableStyleFormatType.TopLeftCell:
                    return CheckTableStyleOptions(options, TableStyleOptions.FirstRow) && CheckTableStyleOptions(options, TableStyleOptions.FirstColumn);
                case TableStyleFormatType.TopRightCell:
                    return CheckTableStyleOptions(options, TableStyleOptions.FirstRow) && CheckTableStyleOptions(options, TableStyleOptions.LastColumn);
                case TableStyleFormatType.BottomLeftCell:
                    return CheckTableStyleOptions(options, TableStyleOptions.LastRow) && CheckTableStyleOptions(options, TableStyleOptions.FirstColumn);
                case TableStyleFormatType.BottomRightCell:
                    return CheckTableStyleOptions(options, TableStyleOptions.LastRow) && CheckTableStyleOptions(options, TableStyleOptions.LastColumn);
                default:
                    return false;
            }
        }

        internal static bool CheckTableStyleOptions(TableStyleOptions options, TableStyleOptions singleOption)
        {
            // True only when every bit of singleOption is set in options. For example, options
            // FirstRow|LastColumn checked against LastColumn gives true, and a zero singleOption
            // always gives true.
            return (options & singleOption) == singleOption;
        }
    }
}
