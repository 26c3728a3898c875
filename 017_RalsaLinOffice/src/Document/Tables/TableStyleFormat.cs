/*
 * Holds the five formatting layers of one table style formatting type (table, row, cell, paragraph
 * and character) as separate data objects. Each layer is exposed through a public wrapper property
 * whose getter builds a new wrapper bound to this instance. The explicit interface members let
 * those wrappers work on the layer: Item reads or swaps the data object, Factory returns the
 * owning document's cache for it, and TryResolve runs a lookup against the current data. The
 * document is stored only inside the data objects and is read back from the table layer. Assigning
 * Document therefore also registers this instance with all five caches, and ClearFormatting must
 * carry the document over to the fresh layers it creates.
 */
using System;

using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document.Tables
{
    using System;

    using Debug = System.Diagnostics.Debug;
    using Diagnostics = System.Diagnostics;

    /// <summary>
    /// Represents a single formatting of a Word table style, containing
    /// information about associated table, row, column, paragraph and
    /// character formatting.
    /// </summary>
    public sealed class TableStyleFormat : Format,
                                           IFormatProvider<TableFormatData>,
                                           IResolver<TableFormatData>,
                                           IFlyweightProvider<TableFormatData>,
                                           IFormatProvider<TableRowFormatData>,
                                           IResolver<TableRowFormatData>,
                                           IFlyweightProvider<TableRowFormatData>,
                                           IFormatProvider<TableCellFormatData>,
                                           IResolver<TableCellFormatData>,
                                           IFlyweightProvider<TableCellFormatData>,
                                           IFormatProvider<ParagraphFormatData>,
                                           IResolver<ParagraphFormatData>,
                                           IFlyweightProvider<ParagraphFormatData>,
                                           IFormatProvider<CharacterFormatData>,
                                           IResolver<CharacterFormatData>,
                                           IFlyweightProvider<CharacterFormatData>
    {
        /// <summary>
        /// Creates a new instance of this type.
        /// </summary>
        /// <param name="formatType">The type of table style formatting (e.g. applied to even rows).</param>
        public TableStyleFormat( TableStyleFormatType formatType )
        {
            // Only the constructor assigns FormatType. TableStyleFormatCollection uses it to pick
            // this instance's slot in its array, so the value must stay stable once the instance
            // is stored.
            this.FormatType = formatType;
        }


        /// <summary>
        /// Gets the type of the table style formatting (e.g. a formatting applied to odd rows).
        /// </summary>
        public TableStyleFormatType FormatType { get; private set; }


        /// <summary>
        /// Gets clone of the table style table formatting.
        /// </summary>
        public TableFormat TableFormat
        {
            // Each read constructs a new TableFormat bound to this instance, so two reads return
            // different objects.
            get
            {
                return new TableFormat( this );
            }

            // A null value resets the table layer through the flyweight Item setter, which puts an
            // empty data object in place instead of storing null. A non-null value is given this
            // instance and the field by reference, so SetOwner is able to replace the field.
            [param: Diagnostics::CodeAnalysis.AllowNull]
            set
            {
                if ( value == null )
                {
                    ( (IFlyweightProvider<TableFormatData>)this ).Item = null;
                }
                else
                {
                    value.SetOwner( this, ref this.tableFormatData );
                }
            }
        }


        /// <summary>
        /// Gets clone of the table style row formatting.
        /// </summary>
        public TableRowFormat RowFormat
        {
            // Like TableFormat, each read builds a new row wrapper over this instance.
            get
            {
                return new TableRowFormat( this );
            }

            // Null resets the row layer to an empty data object via the flyweight setter;
            // otherwise the wrapper receives tableRowFormatData by reference.
            [param: Diagnostics::CodeAnalysis.AllowNull]
            set
            {
                if ( value == null )
                {
                    ( (IFlyweightProvider<TableRowFormatData>)this ).Item = null;
                }
                else
                {
                    value.SetOwner( this, ref this.tableRowFormatData );
                }
            }
        }


        /// <summary>
        /// Gets clone of the table style cell formatting.
        /// </summary>
        public TableCellFormat CellFormat
        {
            get
            {
                return new TableCellFormat( this );
            }

            // Null resets the cell layer to an empty data object; otherwise the wrapper receives
            // tableCellFormatData by reference.
            [param: Diagnostics::CodeAnalysis.AllowNull]
            set
            {
                if ( value == null )
                {
                    ( (IFlyweightProvider<TableCellFormatData>)this ).Item = null;
                }
                else
                {
                    value.SetOwner( this, ref this.tableCellFormatData );
                }
            }
        }


        /// <summary>
        /// Gets clone of the table style paragraph formatting.
        /// </summary>
        public ParagraphFormat ParagraphFormat
        {
            get
            {
                return new ParagraphFormat( this );
            }

            // Null resets the paragraph layer to an empty data object; otherwise the wrapper
            // receives paragraphFormatData by reference.
            [param: Diagnostics::CodeAnalysis.AllowNull]
            set
            {
                if ( value == null )
                {
                    ( (IFlyweightProvider<ParagraphFormatData>)this ).Item = null;
                }
                else
                {
                    value.SetOwner( this, ref this.paragraphFormatData );
                }
            }
        }


        /// <summary>
        /// Gets clone of the table style character formatting.
        /// </summary>
        public CharacterFormat CharacterFormat
        {
            get
            {
                return new CharacterFormat( this );
            }

            // Null resets the character layer to an empty data object; otherwise the wrapper
            // receives characterFormatData by reference.
            [param: Diagnostics::CodeAnalysis.AllowNull]
            set
            {
                if ( value == null )
                {
                    ( (IFlyweightProvider<CharacterFormatData>)this ).Item = null;
                }
                else
                {
                    value.SetOwner( this, ref this.characterFormatData );
                }
            }
        }


        /// <summary>
        /// Gets document associated with this format.
        /// </summary>
        public DocumentModel Document
        {
            // Comes from DocumentCore, which reads it from the table layer only. The other four
            // layers share the same document because the setter and ClearFormatting assign all
            // five together.
            get
            {
                return this.DocumentCore;
            }

            [param: Diagnostics::CodeAnalysis.DisallowNull]
            internal set
            {
                // Null throws InvalidOperationException before any layer is touched, so a failed
                // assignment leaves all five layers and caches as they were.
                if ( value == null )
                {
                    throw new InvalidOperationException();
                }

                // Each layer first gets the document, and then this instance is registered with
                // that layer's cache in the document's FormatCache. Every assignment calls AddItem
                // again on all five caches.
                this.tableFormatData.Document = value;
                value.FormatCache.TableFormatDataCache.AddItem( this );

                this.tableRowFormatData.Document = value;
                value.FormatCache.TableRowFormatDataCache.AddItem( this );

                this.tableCellFormatData.Document = value;
                value.FormatCache.TableCellFormatDataCache.AddItem( this );

                this.paragraphFormatData.Document = value;
                value.FormatCache.ParagraphFormatDataCache.AddItem( this );

                this.characterFormatData.Document = value;
                value.FormatCache.CharacterFormatDataCache.AddItem( this );
            }
        }


        /// <summary>
        /// Clears this formatting removing all properties and their settings.
        /// </summary>
        public override void ClearFormatting()
        {
            // The document must be captured before the fields are replaced, because DocumentCore
            // reads it from tableFormatData, which the next line overwrites with a fresh object.
            DocumentModel document = this.DocumentCore;
            this.tableFormatData = new TableFormatData();
            this.tableRowFormatData = new TableRowFormatData();
            this.tableCellFormatData = new TableCellFormatData();
            this.paragraphFormatData = new ParagraphFormatData();
            this.characterFormatData = new CharacterFormatData();

            // Without a document, the fresh layers stay detached, the same as in a newly
            // constructed instance.
            if ( document != null )
            {
                this.tableFormatData.Document = document;
                this.tableRowFormatData.Document = document;
                this.tableCellFormatData.Document = document;
                this.paragraphFormatData.Document = document;
                this.characterFormatData.Document = document;
            }
        }


        /// <summary>
        /// Gets document associated with this format.
        /// </summary>
        protected override DocumentModel DocumentCore
        {
            get
            {
                // Returns null when tableFormatData is null or carries no document, which is the
                // state of a new instance before Document is set.
                return this.tableFormatData != null ? this.tableFormatData.Document : null;
            }
        }


        #region Format Resolver

        /// <summary>
        /// Each TryResolve forwards to whichever data object is currently stored for that layer, so
        /// it sees replacements made through Item, the wrapper setters or ClearFormatting
        /// immediately.
        /// </summary>
        bool IResolver<TableFormatData>.TryResolve<U>( Func<TableFormatData, U> resolverFunc, out U value )
        {
            return ( (IFlyweightProvider<TableFormatData>)this ).Item.TryResolve( resolverFunc, out value );
        }

        bool IResolver<TableRowFormatData>.TryResolve<U>( Func<TableRowFormatData, U> resolverFunc, out U value )
        {
            return ( (IFlyweightProvider<TableRowFormatData>)this ).Item.TryResolve( resolverFunc, out value );
        }

        bool IResolver<TableCellFormatData>.TryResolve<U>( Func<TableCellFormatData, U> resolverFunc, out U value )
        {
            return ( (IFlyweightProvider<TableCellFormatData>)this ).Item.TryResolve( resolverFunc, out value );
        }

        bool IResolver<ParagraphFormatData>.TryResolve<U>( Func<ParagraphFormatData, U> resolverFunc, out U value )
        {
            return ( (IFlyweightProvider<ParagraphFormatData>)this ).Item.TryResolve( resolverFunc, out value );
        }

        bool IResolver<CharacterFormatData>.TryResolve<U>( Func<CharacterFormatData, U> resolverFunc, out U value )
        {
            return ( (IFlyweightProvider<CharacterFormatData>)this ).Item.TryResolve( resolverFunc, out value );
        }

        #endregion


        #region IFlyweightProvider<TableFormatData> Members

        TableFormatData IFlyweightProvider<TableFormatData>.Item
        {
            get
            {
                return this.tableFormatData;
            }

            set
            {
                // Null is never stored. Without a document, a new empty TableFormatData is created
                // for this instance alone; with a document, the cache's shared
                // EmptyTableFormatData is used.
                this.tableFormatData = value ?? ( this.Document == null ? new TableFormatData() : this.Document.FormatCache.EmptyTableFormatData );
            }
        }

        FlyweightFactory<TableFormatData> IFlyweightProvider<TableFormatData>.Factory
        {
            get
            {
                // Null while no document is assigned, so callers must handle a missing cache
                // before using it.
                return this.Document == null ? null : this.Document.FormatCache.TableFormatDataCache;
            }
        }

        #endregion


        #region IFlyweightProvider<TableRowFormatData> Members

        TableRowFormatData IFlyweightProvider<TableRowFormatData>.Item
        {
            get
            {
                return this.tableRowFormatData;
            }

            set
            {
                // Same fallback as the table layer: a new empty TableRowFormatData when detached,
                // otherwise the document's shared empty instance.
                this.tableRowFormatData = value ?? ( this.Document == null ? new TableRowFormatData() : this.Document.FormatCache.EmptyTableRowFormatData );
            }
        }

        FlyweightFactory<TableRowFormatData> IFlyweightProvider<TableRowFormatData>.Factory
        {
            get
            {
                return this.Document == null ? null : this.Document.FormatCache.TableRowFormatDataCache;
            }
        }

        #endregion


        #region IFlyweightProvider<TableCellFormatData> Members

        TableCellFormatData IFlyweightProvider<TableCellFormatData>.Item
        {
            get
            {
                return this.tableCellFormatData;
            }

            set
            {
                // A null value falls back to a new TableCellFormatData when detached, or to the
                // document's EmptyTableCellFormatData.
                this.tableCellFormatData = value ?? ( this.Document == null ? new TableCellFormatData() : this.Document.FormatCache.EmptyTableCellFormatData );
            }
        }

        FlyweightFactory<TableCellFormatData> IFlyweightProvider<TableCellFormatData>.Factory
        {
            get
            {
                return this.Document == null ? null : this.Document.FormatCache.TableCellFormatDataCache;
            }
        }

        #endregion


        #region IFlyweightProvider<ParagraphFormatData> Members

        ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item
        {
            get
            {
                return this.paragraphFormatData;
            }

            set
            {
                // A null value falls back to a new ParagraphFormatData when detached, or to the
                // document's EmptyParagraphFormatData.
                this.paragraphFormatData = value ?? ( this.Document == null ? new ParagraphFormatData() : this.Document.FormatCache.EmptyParagraphFormatData );
            }
        }

        FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory
        {
            get
            {
                return this.Document == null ? null : this.Document.FormatCache.ParagraphFormatDataCache;
            }
        }

        #endregion


        #region IFlyweightProvider<CharacterFormatData> Members

        CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
        {
            get
            {
                return this.characterFormatData;
            }

            set
            {
                // A null value falls back to a new CharacterFormatData when detached, or to the
                // document's EmptyCharacterFormatData.
                this.characterFormatData = value ?? ( this.Document == null ? new CharacterFormatData() : this.Document.FormatCache.EmptyCharacterFormatData );
            }
        }

        FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
        {
            get
            {
                return this.Document == null ? null : this.Document.FormatCache.CharacterFormatDataCache;
            }
        }

        #endregion


        /// <summary>
        /// Checks structural equality of two TableStyleFormat instances.
        /// </summary>
        /// <param name="format">The format to check.</param>
        internal bool StructurallyEquals( TableStyleFormat format )
        {
            // Compares the stored data objects layer by layer and stops at the first layer that
            // differs. Unlike ResolvedEquals, it does not go through the wrapper properties.
            return
                this.tableFormatData.StructurallyEquals( format.tableFormatData ) &&
                this.tableRowFormatData.StructurallyEquals( format.tableRowFormatData ) &&
                this.tableCellFormatData.StructurallyEquals( format.tableCellFormatData ) &&
                this.paragraphFormatData.StructurallyEquals( format.paragraphFormatData ) &&
                this.characterFormatData.StructurallyEquals( format.characterFormatData );
        }


        /// <summary>
        /// Checks resolved equality of two TableStyleFormat instances.
        /// </summary>
        /// <param name="format">The format to check.</param>
        internal bool ResolvedEquals( TableStyleFormat format )
        {
            // Each operand reads a wrapper property on both sides, so comparing all five layers
            // builds up to ten new wrapper objects. The chain stops at the first layer that
            // differs.
            return
                this.TableFormat.ResolvedEquals( format.TableFormat ) &&
                this.RowFormat.ResolvedEquals( format.RowFormat ) &&
                this.CellFormat.ResolvedEquals( format.CellFormat ) &&
                this.ParagraphFormat.ResolvedEquals( format.ParagraphFormat ) &&
                this.CharacterFormat.ResolvedEquals( format.CharacterFormat );
        }


        /// <summary>
        /// The DebuggerBrowsable attribute applies only to tableFormatData, the declaration it
        /// precedes. All five layers start as new data objects, so a fresh instance has non-null
        /// layers before any document is assigned.
        /// </summary>
        [Diagnostics::DebuggerBrowsable( Diagnostics::DebuggerBrowsableState.Never )]
        private TableFormatData tableFormatData = new TableFormatData();
        private TableRowFormatData tableRowFormatData = new TableRowFormatData();
        private TableCellFormatData tableCellFormatData = new TableCellFormatData();
        private ParagraphFormatData paragraphFormatData = new ParagraphFormatData();
        private CharacterFormatData characterFormatData = new CharacterFormatData();
    }
}
