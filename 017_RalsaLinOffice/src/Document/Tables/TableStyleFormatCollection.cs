/*
 * Keeps at most one TableStyleFormat per TableStyleFormatType in a fixed 13-slot array, indexed by
 * the enum's integer value, with null marking an unset slot. The indexer creates a format on first
 * access. Contains, Remove, Clear and enumeration only inspect or empty slots. Add stores a new
 * instance built from clones of the given format's five layers, and GetTableStyleFormats filters
 * the set slots by the table's style options through CheckTableStyleFormat.
 */
namespace RalsaLin.Office.Document.Tables
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.ComponentModel;

    /// <summary>
    /// Represents a collection of TableStyleFormat instances. Exactly one
    /// instance of each format will be included in the collection. If one
    /// is not set it will be created automatically when being accessed.
    /// </summary>
    public sealed class TableStyleFormatCollection : IEnumerable<TableStyleFormat>
    {
        /// <summary>
        /// Gets formatting for a single table style formatting type.
        /// </summary>
        /// <param name="formatType">The type of table style formatting.</param>
        public TableStyleFormat this[ TableStyleFormatType formatType ]
        {
            get
            {
                // Reading the indexer always yields a non-null format. An empty slot is filled
                // with a new TableStyleFormat of the requested type, so a mere read changes what
                // Contains and enumeration report afterwards.
                int index = this.ConvertTableStyleFormatTypeToIndex( formatType );
                if ( items[ index ] == null )
                {
                    items[ index ] = new TableStyleFormat( formatType );
                }
                return items[ index ];
            }
        }


        /// <summary>
        /// Checks if the collection contains formatting for a single
        /// table style formatting type.
        /// </summary>
        /// <param name="formatType">The type of table style formatting.</param>
        public bool Contains( TableStyleFormatType formatType )
        {
            // Unlike the indexer, this does not create a missing format. An out-of-range type
            // throws ArgumentOutOfRangeException from the index conversion.
            return this.items[ ConvertTableStyleFormatTypeToIndex( formatType ) ] != null;
        }


        /// <summary>
        /// Removes formatting for a single table style formatting type.
        /// When removed the collection will create a default object in place
        /// when accessed.
        /// </summary>
        /// <param name="formatType">The type of table style formatting.</param>
        public bool Remove( TableStyleFormatType formatType )
        {
            // Returns false when the slot was already empty. After removal, the next indexer read
            // creates a new default format in that slot.
            int index = this.ConvertTableStyleFormatTypeToIndex( formatType );
            if ( this.items[ index ] != null )
            {
                this.items[ index ] = null;
                return true;
            }
            return false;
        }


        /// <summary>
        /// Clears all the formatting.
        /// </summary>
        public void Clear()
        {
            // Empties every slot. Formats obtained earlier still exist but are no longer reachable
            // through the collection.
            for ( int i = 0; i < this.items.Length; i++ )
            {
                if ( this.items[ i ] != null )
                {
                    this.items[ i ] = null;
                }
            }
        }


        /// <summary>
        /// Adds an existing TableStyleFormat instance to the collection.
        /// This call overrides previous formatting for a given table
        /// style format type.
        /// </summary>
        /// <param name="styleFormat">The style formatting to add.</param>
        [EditorBrowsable( EditorBrowsableState.Never )]
        public void Add( TableStyleFormat styleFormat )
        {
            if ( styleFormat == null )
            {
                throw new ArgumentNullException( "styleFormat" );
            }

            // The slot receives a new instance of the same type built from Clone() of each of the
            // five wrappers, not styleFormat itself. A format already in that slot is discarded.
            this.items[ ConvertTableStyleFormatTypeToIndex( styleFormat.FormatType ) ] = new TableStyleFormat( styleFormat.FormatType )
            {
                ParagraphFormat = styleFormat.ParagraphFormat.Clone(),
                CharacterFormat = styleFormat.CharacterFormat.Clone(),

                TableFormat = styleFormat.TableFormat.Clone(),
                RowFormat = styleFormat.RowFormat.Clone(),
                CellFormat = styleFormat.CellFormat.Clone()
            };
        }


        #region Helper Methods

        internal IEnumerable<TableStyleFormat> GetTableStyleFormats( TableStyleOptions options )
        {
            // Runs lazily and walks from the highest index down to 0, so formats come out in
            // descending enum value order; empty slots are skipped and none are created. Example:
            // with slots 0 and 5 set and both allowed by options, slot 5 is yielded before slot 0.
            for ( int i = this.items.Length - 1; i >= 0; i-- )
            {
                if ( this.items[ i ] != null && TableStyleFormatCollection.CheckTableStyleFormat( (TableStyleFormatType)i, options ) )
                {
                    yield return this.items[ i ];
                }
            }
        }


        private int ConvertTableStyleFormatTypeToIndex( TableStyleFormatType formatType )
        {
            int style = (int)formatType;
            // Valid indexes are 0 to 12, bounded by the array length. For example, a type cast
            // from 13 or -1 throws ArgumentOutOfRangeException before any slot is touched.
            if ( style < 0 || style >= items.Length )
            {
                throw new ArgumentOutOfRangeException( "formatType" );
            }

            return style;
        }


        #endregion


        #region IEnumerable<TableStyleFormat> Members

        /// <summary>
        /// Returns an enumerator that iterates through all non-null style
        /// formatting. Expect no enumeration if no style formatting was created.
        /// </summary>
        public IEnumerator<TableStyleFormat> GetEnumerator()
        {
            // Yields set slots in ascending index order. Unlike the indexer it creates nothing, so
            // a new collection enumerates nothing.
            for ( int i = 0; i < items.Length; i++ )
            {
                if ( items[ i ] != null )
                {
                    yield return items[ i ];
                }
            }
        }

        #endregion


        #region Style Option Checks

        private static bool CheckTableStyleFormat( TableStyleFormatType formatType, TableStyleOptions options )
        {
            // WholeTable applies regardless of options. Banded types need their banding flag, edge
            // types need their single flag, and corner cells need both their row and their column
            // flag. Example: with options FirstRow and BandedRows, FirstRow and both banded row
            // types pass, but TopLeftCell fails because FirstColumn is missing.
            switch ( formatType )
            {
                case TableStyleFormatType.WholeTable:
                    {
                        return true;
                    }
                case TableStyleFormatType.OddBandedColumns:
                case TableStyleFormatType.EvenBandedColumns:
                    {
                        return TableStyleFormatCollection.CheckTableStyleOptions( options, TableStyleOptions.BandedColumns );
                    }
                case TableStyleFormatType.OddBandedRows:
                case TableStyleFormatType.EvenBandedRows:
                    {
                        return TableStyleFormatCollection.CheckTableStyleOptions( options, TableStyleOptions.BandedRows );
                    }
                case TableStyleFormatType.FirstRow:
                    {
                        return TableStyleFormatCollection.CheckTableStyleOptions( options, TableStyleOptions.FirstRow );
                    }
                case TableStyleFormatType.LastRow:
                    {
                        return TableStyleFormatCollection.CheckTableStyleOptions( options, TableStyleOptions.LastRow );
                    }
                case TableStyleFormatType.FirstColumn:
                    {
                        return TableStyleFormatCollection.CheckTableStyleOptions( options, TableStyleOptions.FirstColumn );
                    }
                case TableStyleFormatType.LastColumn:
                    {
                        return TableStyleFormatCollection.CheckTableStyleOptions( options, TableStyleOptions.LastColumn );
                    }
                case TableStyleFormatType.TopLeftCell:
                    {
                        return
                            TableStyleFormatCollection.CheckTableStyleOptions( options, TableStyleOptions.FirstRow ) &&
                            TableStyleFormatCollection.CheckTableStyleOptions( options, TableStyleOptions.FirstColumn );
                    }
                case TableStyleFormatType.TopRightCell:
                    {
                        return
                            TableStyleFormatCollection.CheckTableStyleOptions( options, TableStyleOptions.FirstRow ) &&
                            TableStyleFormatCollection.CheckTableStyleOptions( options, TableStyleOptions.LastColumn );
                    }
                case TableStyleFormatType.BottomLeftCell:
                    {
                        return
                            TableStyleFormatCollection.CheckTableStyleOptions( options, TableStyleOptions.LastRow ) &&
                            TableStyleFormatCollection.CheckTableStyleOptions( options, TableStyleOptions.FirstColumn );
                    }
                case TableStyleFormatType.BottomRightCell:
                    {
                        return
                            TableStyleFormatCollection.CheckTableStyleOptions( options, TableStyleOptions.LastRow ) &&
                            TableStyleFormatCollection.CheckTableStyleOptions( options, TableStyleOptions.LastColumn );
                    }
                // Any other value, such as an integer cast outside the named members, is never
                // applied.
                default:
                    {
                        return false;
                    }
            }
        }


        internal static bool CheckTableStyleOptions( TableStyleOptions options, TableStyleOptions singleOption )
        {
            // True only when every bit of singleOption is set in options. Example: for options
            // BandedRows and singleOption FirstRow, the mask lacks the FirstRow bits, so the
            // result is false. A singleOption of zero would always give true.
            return ( options & singleOption ) == singleOption;
        }

        #endregion


        /// <summary>
        /// Internal, so only code in this assembly creates collections; all slots start null.
        /// </summary>
        internal TableStyleFormatCollection()
        {
        }

        /// <summary>
        /// One slot per format type; ConvertTableStyleFormatTypeToIndex checks indexes against this
        /// length.
        /// </summary>
        private readonly TableStyleFormat[] items = new TableStyleFormat[ 13 ];

        IEnumerator IEnumerable.GetEnumerator()
        {
            // Reuses the generic enumerator, so both yield the same set slots in the same order.
            return this.GetEnumerator();
        }
    }
}
