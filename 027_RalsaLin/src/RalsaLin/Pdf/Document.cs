/*
 * Presents PDF arrays as .NET lists and models a PDF destination array. PdfCollection implements
 * the non-generic IList by passing each explicit member to a private protected hook.
 * PdfCollection<T> fills those hooks by converting between T and the underlying PdfBasicObject
 * items through ConvertItem and ConvertBackItem, optionally shaped by a PdfArrayItemInfo. Its
 * Enumerator records the array version when created and throws if the array changes while
 * enumerating. PdfDestination attaches itself to a PdfArray whose slot 0 holds a page dictionary
 * or page number, slot 1 the view type name, and slots 2 onward the numeric view parameters, whose
 * positions depend on the view type.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using RalsaLin.Pdf.Objects;
namespace RalsaLin.Pdf
{
    /// <summary>
    /// Represents a base type for the collection wrapper types.
    /// </summary>
    [DebuggerDisplay( "Count = {Count}" )]
    abstract class PdfCollection : PdfObject, IList
    {
        #region Constructors
        /// <summary>
        /// Private protected, so only derived types in this assembly can construct a collection.
        /// </summary>
        private protected PdfCollection() { }

        #endregion Constructors
        #region Properties

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        internal virtual PdfArray Items => Source as PdfArray;

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        internal virtual IPdfArrayProvider ArrayProvider => null;

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private protected virtual int ItemsVersion => Items.Version;

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private protected virtual object ItemsSyncRoot => ( (ICollection) Items )?.SyncRoot;

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private protected virtual bool IsItemsSynchronized => ( (ICollection) Items )?.IsSynchronized ?? false;

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private protected virtual bool IsItemsFixedSize => ( (IList) Items )?.IsFixedSize ?? false;

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        internal virtual bool IsItemsReadOnly => Items?.IsReadOnly ?? false;

        /// <summary>
        /// Count and the removal helpers all go through this, so a subclass that overrides it
        /// changes what the public members see.
        /// </summary>
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private protected virtual int ItemCount => Items.Count;

        [Obfuscation]
        public int Count => ItemCount;

        #endregion Properties

        #region Methods

        /// <summary>
        /// Single removal point: RemoveAt, Clear and Remove(T) all end here, so an override affects
        /// each of them.
        /// </summary>
        private protected virtual void RemoveItem( int index )
        {
            Items.RemoveAt( index );
        }

        public void RemoveAt( int index )
        {
            RemoveItem( index );
        }

        private protected virtual void ClearItems()
        {
            // Removes from the last index down so each call meets a valid index; counting up would
            // shift later items left and skip them. With Count 3 this removes index 2, then 1,
            // then 0.
            for ( int index = Count - 1; index >= 0; index-- )
            {
                RemoveItem( index );
            }
        }

        public void Clear() => ClearItems();

        private protected void VerifyIndex( int index )
        {
            // Casting to uint folds the negative test into one comparison: -1 becomes 4294967295,
            // which is at least any count, so negative and too-large indexes both throw.
            if ( (uint) index >= (uint) Count )
            {
                throw new ArgumentOutOfRangeException( nameof( index ), index, "Index is greater or equal to the count of " +
                           "this PDF collection instance or less than zero." );
            }
        }

        private protected void VerifyInsertIndex( int index )
        {
            // Insertion allows index equal to Count (append), so the test is strictly greater:
            // with Count 3, index 3 passes and 4 throws.
            if ( (uint) index > (uint) Count )
            {
                throw new ArgumentOutOfRangeException( nameof( index ), index, "Index is greater or equal to the count of " +
                           "this PDF collection instance or less than zero." );
            }
        }

        /// <summary>
        /// count is the number of items that will be copied; all checks run before any element is
        /// written.
        /// </summary>
        internal static void VerifyCopyToArray( Array array, int arrayIndex, int count )
        {
            VerifyArguments();
            void VerifyArguments()
            {
                if ( array == null )
                {
                    throw new ArgumentNullException( nameof( array ) );
                }
                if ( arrayIndex < 0 )
                {
                    throw new ArgumentOutOfRangeException( nameof( arrayIndex ), arrayIndex, "Argument is less than zero." );
                }
                if ( arrayIndex > array.Length )
                {
                    throw new ArgumentOutOfRangeException( nameof( arrayIndex ), arrayIndex, "Index is greater than the length of the destination array." );
                }
                // With an array of length 5 and arrayIndex 3, only 2 slots remain, so a count of 3
                // throws here.
                if ( array.Length - arrayIndex < count )
                {
                    throw new ArgumentException( "The number of elements in the source collection is greater than the available space from index to the end of the destination array.", nameof( array ) );
                }
            }
        }

        /// <summary>
        /// Adds the extra rules of non-generic Array targets: one dimension and a lower bound of
        /// zero.
        /// </summary>
        internal static void VerifyCopyToObject( Array array, int arrayIndex, int count )
        {
            VerifyCopyToArray( array, arrayIndex, count );
            if ( array.Rank != 1 )
            {
                throw new ArgumentException( "Multidimensional array is not supported for the current operation.", nameof( array ) );
            }
            if ( array.GetLowerBound( 0 ) != 0 )
            {
                throw new ArgumentException( "Array must have zero-based indexing to be supported for the current operation.", nameof( array ) );
            }
        }

        #endregion Methods
        #region IList

        [ DebuggerBrowsable( DebuggerBrowsableState.Never ) ]
        object ICollection.SyncRoot => ItemsSyncRoot;

		[ DebuggerBrowsable( DebuggerBrowsableState.Never ) ]
        bool ICollection.IsSynchronized => IsItemsSynchronized;

		[ DebuggerBrowsable( DebuggerBrowsableState.Never ) ]
        bool IList.IsFixedSize => IsItemsFixedSize;

		[ DebuggerBrowsable( DebuggerBrowsableState.Never ) ]
        bool IList.IsReadOnly => IsItemsReadOnly;

        /// <summary>
        /// The non-generic indexer passes to abstract hooks that PdfCollection&lt;T&gt; seals with
        /// casts to T.
        /// </summary>
        object IList.this[ int index ]
        {
            get => GetObject( index );
            set => SetObject( index, value );
        }

        private protected abstract object GetObject( int index );

        private protected abstract void SetObject( int index, object value );

        int IList.Add( object value ) => AddObject( value );

        private protected abstract int AddObject( object value );

        void IList.Insert( int index, object value ) => InsertObject( index, value );

        private protected abstract void InsertObject( int index, object value );

        void IList.Remove( object value ) => RemoveObject( value );

        private protected abstract void RemoveObject( object value );

        bool IList.Contains( object value ) => ContainsObject( value );

        private protected abstract bool ContainsObject( object value );

        int IList.IndexOf( object value ) => IndexOfObject( value );

        private protected abstract int IndexOfObject( object value );

        void ICollection.CopyTo( Array array, int index ) => CopyToObject( array, index );

        private protected abstract void CopyToObject( Array array, int index );

        IEnumerator IEnumerable.GetEnumerator() => (IEnumerator) GetEnumeratorObject();

        private protected abstract IEnumerator GetEnumeratorObject();

        #endregion IList
    }

    /// <summary>
    /// Represents a base type for the generic collection wrapper types.
    /// </summary>
    /// <typeparam name="T"></typeparam>
    /// <remarks>This type follows <see cref="List{T}"/> capabilities.</remarks>
    [DebuggerTypeProxy( typeof( PdfCollectionDebugView<> ) )]
    abstract class PdfCollection<T> : PdfCollection, IList<T>
    {
        #region Fields

        /// <summary>
        /// When set, reads, writes and inserts use the array's item-info overloads so the PDF value
        /// rules apply; when null, plain indexing and Insert are used.
        /// </summary>
        [ DebuggerBrowsable( DebuggerBrowsableState.Never ) ]
        private protected readonly PdfArrayItemInfo itemInfo;

        #endregion Fields

        #region Constructors

        private protected PdfCollection( PdfArrayItemInfo itemInfo = null )
        {
            this.itemInfo = itemInfo;
        }

        #endregion Constructors

        #region Methods

        /// <summary>
        /// Every write path converts through here and stores the IndirectOrSelf form of the
        /// converted object rather than that object itself.
        /// </summary>
        private protected PdfBasicObject ConvertBack( T item ) => ConvertBackItem( item ).IndirectOrSelf;

        /// <summary>
        /// Reads the raw PDF object, through itemInfo when present, then turns it into T with
        /// ConvertItem.
        /// </summary>
        private protected virtual T GetItem( int index ) => ConvertItem( itemInfo is null ? Items[ index ] : Items[ index, itemInfo ] );

        private protected abstract T ConvertItem( PdfBasicObject value );

        private protected abstract PdfBasicObject ConvertBackItem( T item );

        private protected virtual void SetItem( int index, T item )
        {
            var pdfItem = ConvertBack( item );
            if ( itemInfo is null )
            {
                Items[ index ] = pdfItem;
            }
            else
            {
                Items[ index, itemInfo ] = pdfItem;
            }
        }

        /// <summary>
        /// Appending is an insert at the current end, so subclasses that override InsertItem also
        /// control Add.
        /// </summary>
        private protected virtual void AddItem( T item ) => InsertItem( ItemCount, item );

        private protected virtual void InsertItem( int index, T item )
        {
            var pdfItem = ConvertBack( item );

            if ( itemInfo is null )
            {
                Items.Insert( index, pdfItem );
            }
            else
            {
                Items.InsertValue( index, itemInfo, pdfItem );
            }
        }

        /// <summary>
        /// With an array present, searches it for the converted-back object; when Items is null it
        /// falls back to a linear scan comparing T values with the default equality comparer.
        /// </summary>
        private protected virtual int IndexOfItem( T item ) => Items?.IndexOf( ConvertBack( item ) ) ?? IndexOfElement( item, EqualityComparer<T>.Default );

        /// <summary>
        /// Linear scan through the public indexer; returns -1 when nothing matches, including on an
        /// empty collection.
        /// </summary>
        private int IndexOfElement( T item, IEqualityComparer<T> comparer )
        {
            for ( int index = 0, count = Count; index < count; index++ )
            {
                if ( comparer.Equals( item, this[ index ] ) )
                {
                    return index;
                }
            }
            return -1;
        }

        private protected virtual bool ContainsItem( T item ) => IndexOfItem( item ) >= 0;

        /// <summary>
        /// Validates room for all Count items before writing, so a failing call leaves the
        /// destination array untouched.
        /// </summary>
        private protected virtual void CopyItemsTo( T[] array, int arrayIndex )
        {
            VerifyCopyToArray( array, arrayIndex, Count );
            for ( int index = 0, count = Count; index < count; index++ )
            {
                array[ arrayIndex + index ] = GetItem( index );
            }
        }

        /// <summary>
        /// Specifies the item type for the <see cref="GetItemsEnumerator()"/> method.
        /// </summary>
        /// <returns><see cref="IEnumerator{T}"/> to enumerate over the items of this collection.</returns>
        private protected virtual IEnumerator<T> GetItemsEnumerator() => new Enumerator( this );

        public T this[ int index ]
        {
            get => GetItem( index );
            set => SetItem( index, value );
        }

        public void Add( T item ) => AddItem( item );

        public void Insert( int index, T item ) => InsertItem( index, item );

        /// <summary>
        /// Removes only the first match, found by IndexOfItem; returns false without change when
        /// the item is absent.
        /// </summary>
        private protected virtual bool RemoveElementItem( T item )
        {
            int index = IndexOfItem( item );

            if ( index >= 0 )
            {
                RemoveItem( index );
                return true;
            }
            return false;
        }

        public bool Remove( T item ) => RemoveElementItem( item );

        public int IndexOf( T item ) => IndexOfItem( item );

        public bool Contains( T item ) => ContainsItem( item );

        public void CopyTo( T[] array, int arrayIndex ) => CopyItemsTo( array, arrayIndex );

        /// <summary>
        /// foreach over a PdfCollection&lt;T&gt; variable binds to this struct-returning method, so
        /// it skips GetItemsEnumerator; the interface path uses GetItemsEnumerator.
        /// </summary>
        public Enumerator GetEnumerator() => new Enumerator( this );

        private protected sealed override object GetObject( int index ) => GetItem( index );

        /// <summary>
        /// The non-generic hooks cast to T, so a value of another type makes the cast throw.
        /// </summary>
        private protected sealed override void SetObject( int index, object value ) => SetItem( index, (T) value );

        private protected sealed override int AddObject( object value )
        {
            AddItem( (T) value );
            // The item is appended, so its index is one less than the count after the add.
            return ItemCount - 1;
        }

        private protected sealed override void InsertObject( int index, object value ) => InsertItem( index, (T) value );

        private protected sealed override void RemoveObject( object value ) => RemoveElementItem( (T) value );

        private protected sealed override int IndexOfObject( object value ) => IndexOfItem( (T) value );

        private protected sealed override bool ContainsObject( object value ) => ContainsItem( (T) value );

        /// <summary>
        /// Writes through Array.SetValue, so the destination's element type is checked on each
        /// store.
        /// </summary>
        private protected sealed override void CopyToObject( Array array, int index )
        {
            VerifyCopyToArray( array, index, Count );
            for ( int itemIndex = 0, count = Count; itemIndex < count; itemIndex++ )
            {
                array.SetValue( GetItem( itemIndex ), index + itemIndex );
            }
        }

        private protected sealed override IEnumerator GetEnumeratorObject() => GetItemsEnumerator();

        #endregion Methods

        #region ICollection<T>

        [ DebuggerBrowsable( DebuggerBrowsableState.Never ) ]
        bool ICollection<T>.IsReadOnly => IsItemsReadOnly;

        IEnumerator<T> IEnumerable<T>.GetEnumerator() => GetItemsEnumerator();

        #endregion ICollection<T>

        [SuppressMessage( "Design", "CA1034:Nested types should not be visible", Justification = "Works with particular collection types." )]
        public struct Enumerator : IEnumerator<T>, IEnumerator
        {
            [ DebuggerBrowsable( DebuggerBrowsableState.Never ) ]
            private readonly PdfCollection<T> collection;

            [ DebuggerBrowsable( DebuggerBrowsableState.Never ) ]
            private readonly int version;

            [ DebuggerBrowsable( DebuggerBrowsableState.Never ) ]
            private int index;

            [ DebuggerBrowsable( DebuggerBrowsableState.Never ) ]
            private T current;

            internal Enumerator( PdfCollection<T> collection )
            {
                this.collection = collection;
                // Snapshot of the array version; every later step compares against it.
                version = collection.ItemsVersion;
                index = 0;
                current = default;
            }

            public T Current => current;

            public bool MoveNext()
            {
                var temp = collection;

                // The uint cast rejects a negative index in the same test as the upper bound.
                // While nothing has changed and items remain, this fast path reads one item and
                // advances.
                if ( version == temp.ItemsVersion && (uint) index < (uint) temp.Count )
                {
                    current = temp.GetItem( index );
                    index++;
                    return true;
                }
                return MoveNextRare();
            }

            /// <summary>
            /// Reached when the version changed or the end was passed; a change throws, otherwise
            /// the enumerator parks past the end.
            /// </summary>
            private bool MoveNextRare()
            {
                if ( version != collection.ItemsVersion )
                {
                    throw new InvalidOperationException( "The collection was modified after the enumerator was created." );
                }
                // Count + 1 marks past the end so IEnumerator.Current can tell it apart from a
                // valid position.
                index = collection.Count + 1;
                current = default;
                return false;
            }

            public void Dispose() { }

            [ DebuggerBrowsable( DebuggerBrowsableState.Never ) ]
            object IEnumerator.Current
            {
                get
                {
                    // Non-generic Current throws at both ends, while the generic Current above
                    // simply returns the stored value, default(T) when unset.
                    if ( index == 0 || index == collection.Count + 1 )
                    {
                        throw new InvalidOperationException( "The enumerator is positioned before the first element of the collection or after the last element." );
                    }
                    return Current;
                }
            }

            /// <summary>
            /// Reset is refused after a change, like MoveNext, and otherwise returns to the
            /// before-first state.
            /// </summary>
            void IEnumerator.Reset()
            {
                if ( version != collection.ItemsVersion )
                {
                    throw new InvalidOperationException( "The collection was modified after the enumerator was created." );
                }
                index = 0;
                current = default;
            }
        }
    }

    [Obfuscation]
    internal sealed class PdfCollectionDebugView<T>
    {
        /// <summary>
        /// The collection the debugger is inspecting; each read of Items copies its current
        /// contents.
        /// </summary>
        private readonly PdfCollection<T> collection;

        public PdfCollectionDebugView( PdfCollection<T> collection )
        {
            this.collection = collection;
        }

        /// <summary>
        /// RootHidden makes the debugger show the copied elements directly instead of an Items
        /// node. The copy goes through CopyTo, so converted T values are shown rather than raw PDF
        /// objects.
        /// </summary>
        [ DebuggerBrowsable( DebuggerBrowsableState.RootHidden ) ]
        public T[] Items
        {
            get
            {
                var array = new T[ collection.Count ];
                collection.CopyTo( array, 0 );
                return array;
            }
        }
    }

    /// <summary>
    /// Represents a PDF destination.
    /// </summary>
    internal sealed class PdfDestination : PdfObject
    {
        #region Fields

        /// <summary>
        /// Rule used when a page dictionary is written into slot 0; it asks for an indirect value.
        /// </summary>
        [ DebuggerBrowsable( DebuggerBrowsableState.Never ) ]
        private static readonly PdfArrayItemInfo PageItemInfo = new PdfArrayItemInfo( PdfValueTypes.Dictionary, 374, PdfValueOptions.Indirect );

        /// <summary>
        /// Rule used when a page number is written into slot 0.
        /// </summary>
        [ DebuggerBrowsable( DebuggerBrowsableState.Never ) ]
        private static readonly PdfArrayItemInfo PageNumberItemInfo = new PdfArrayItemInfo( PdfValueTypes.Number, 374, PdfValueOptions.Required );

        /// <summary>
        /// Read rule for slot 0, which accepts either form, so Page and PageNumber can each find
        /// out which one is stored.
        /// </summary>
        [ DebuggerBrowsable( DebuggerBrowsableState.Never ) ]
        private static readonly PdfArrayItemInfo PageOrPageNumberItemInfo = new PdfArrayItemInfo( PdfValueTypes.Number | PdfValueTypes.Dictionary, 374, PdfValueOptions.Required );

        [ DebuggerBrowsable( DebuggerBrowsableState.Never ) ]
        private static readonly PdfArrayItemInfo ViewTypeItemInfo = new PdfArrayItemInfo( PdfValueTypes.Name, 374, PdfValueOptions.Required );

        /// <summary>
        /// Parameter slots accept PDF null as well as numbers, so an unset coordinate can be
        /// stored.
        /// </summary>
        [ DebuggerBrowsable( DebuggerBrowsableState.Never ) ]
        private static readonly PdfArrayItemInfo NumericValueItemInfo = new PdfArrayItemInfo( PdfValueTypes.Null | PdfValueTypes.Number, 374, PdfValueOptions.Required );

        /// <summary>
        /// Backing array; the constructor records this destination as its attached object.
        /// </summary>
        [ DebuggerBrowsable( DebuggerBrowsableState.Never ) ]
        internal readonly PdfArray array;

		/// <summary>
		/// Describes the D entry, through which a destination dictionary holds its destination
		/// array.
		/// </summary>
		[ DebuggerBrowsable( DebuggerBrowsableState.Never ) ]
        private static readonly PdfDictionaryEntryInfo DEntryInfo = new PdfDictionaryEntryInfo( "D", PdfValueTypes.Array, 375, PdfVersion.PDF_1_0, PdfValueOptions.Optional );

		#endregion Fields

		#region Properties

		internal override PdfBasicCollection Source => array;

        internal override PdfDictionary Dictionary => null;

		#endregion Properties

        #region Methods

		/// <summary>
		/// Capacity 6 fits the longest form, FitRectangle (2 + 4 parameters); Count 2 leaves only
		/// the page and view type slots.
		/// </summary>
		internal static PdfDestination Create()
        {
            var array = PdfArray.Create( 6 );
            array.Count = 2;
            var result = new PdfDestination( array );
            result.Initialize();
            return result;
        }

        /// <summary>
        /// Accepts a destination array directly or a dictionary whose D entry is an array; any
        /// other object, or a dictionary without such an entry, gives null.
        /// </summary>
        internal static PdfDestination FromArrayOrDictionary( PdfBasicObject obj )
        {
            switch ( obj.ObjectType )
            {
                case PdfBasicObjectType.Array:
                    return FromArray( (PdfArray) obj );

                case PdfBasicObjectType.Dictionary:
                    if ( ((PdfDictionary) obj)[ DEntryInfo ] is PdfArray array )
                    {
                        return FromArray( array );
                    }
                    return null;

                default:
                    return null;
            }
        }

        /// <summary>
        /// A name is resolved with GetDestination and a string through the document's Destinations
        /// name tree; other object types, or a null argument, give null. A resolved array has
        /// SetShallowReadOnlyDirect applied before it is returned.
        /// </summary>
        internal static PdfDestination FromNameOrString( PdfBasicObject obj, PdfDocument document )
        {
			if ( obj is null || document is null )
			{
				return null;
			}

			PdfDestination result =
				obj.ObjectType == PdfBasicObjectType.Name ? document.GetDestination( (PdfName) obj ) :
				obj.ObjectType == PdfBasicObjectType.String ? document.Names.Destinations[ (PdfString) obj ] :
				null;
			if ( result != null )
			{
				result.array.SetShallowReadOnlyDirect();
			}
			return result;
        }

        /// <summary>
        /// Reuses the destination already attached to the array, so one PdfArray maps to one
        /// PdfDestination; the cast throws if the array carries another attached type.
        /// </summary>
        internal static PdfDestination FromArray( PdfArray array ) =>
            (PdfDestination) array.AttachedObject ?? new PdfDestination( array );

        internal PdfDestination( PdfArray array )
        {
            this.array = array;
            this.array.AttachedObject = this;
        }

        /// <summary>
        /// Gets or sets the <see cref="PdfPage"/> instance pointed to by the destination reference.
        /// </summary>
        public PdfPage Page
        {
            // Slot 0 is read with the either-form rule; when it holds a page number rather than a
            // dictionary, this returns null.
            get => ( array[ 0, PageOrPageNumberItemInfo ] as PdfDictionary )?.GetOrCreateAttachedObject<PdfPage>();

            [param: DisallowNull]
            set
            {
                if ( value == null )
                {
                    throw new ArgumentNullException( nameof( value ) );
                }
                // Stores the page's Dictionary in slot 0, replacing any page number there.
                array[ 0, PageItemInfo ] = value.Dictionary;
            }
        }

        /// <summary>
        /// Gets or sets the page number for the destination reference.
        /// </summary>
        public int? PageNumber
        {
            // Only a PdfInteger counts, so a dictionary in slot 0 reads as null.
            get => ( array[ 0, PageOrPageNumberItemInfo ] as PdfInteger )?.Value;
            set
            {
                if ( value == null )
                {
                    throw new ArgumentNullException( nameof( value ) );
                }
                if ( value < 0 )
                {
                    throw new ArgumentOutOfRangeException( nameof( value ), "Argument is less than zero." );
                }
                // Writing a number replaces any page dictionary in slot 0.
                array[ 0, PageNumberItemInfo ] = PdfInteger.Create( value.Value );
            }
        }

        /// <summary>
        /// Gets or sets the view type of the destination.
        /// </summary>
        public PdfDestinationViewType ViewType
        {
            // Maps the name in slot 1 to the enum and takes .Value of the result.
            get => PdfEnum.GetEnum<PdfDestinationViewType>( (PdfName) array[ 1, ViewTypeItemInfo ] ).Value;

            // Private because changing the view type also changes the array length and slot
            // layout; SetView handles both.
            private set => array[ 1, ViewTypeItemInfo ] = PdfEnum.GetName( value );
        }

        /// <summary>
        /// The parameter properties read and write a slot chosen from the current ViewType; reading
        /// a value the view type lacks gives null, and writing one throws.
        /// </summary>
        public double? Left
        {
            get => GetArrayValue( ValueType.Left );
            set => SetArrayValue( ValueType.Left, value );
        }

        public double? Top
        {
            get => GetArrayValue( ValueType.Top );
            set => SetArrayValue( ValueType.Top, value );
        }

        public double? Right
        {
            get => GetArrayValue( ValueType.Right );
            set => SetArrayValue( ValueType.Right, value );
        }

        public double? Bottom
        {
            get => GetArrayValue( ValueType.Bottom );
            set => SetArrayValue( ValueType.Bottom, value );
        }

        public double? Zoom
        {
            get => GetArrayValue( ValueType.Zoom );
            set => SetArrayValue( ValueType.Zoom, value );
        }

        /// <summary>
        /// Example: FitRectangle with four values gives count 4, array Count 6, and slots 2 to 5
        /// set to Left, Bottom, Right, Top. View types with no parameters accept null or an empty
        /// array.
        /// </summary>
        public void SetView( PdfDestinationViewType viewType, params double?[] parameters )
        {
            int count = GetValueCount( viewType );

            if ( count > 0 && parameters == null )
            {
                throw new ArgumentNullException( nameof( parameters ) );
            }

            if ( parameters != null && parameters.Length != count )
            {
                throw new ArgumentException( Messages.InvalidPdfDestinationParameters( viewType ), nameof( parameters ) );
            }

            // The view type must be set before the parameter setters run, because they find their
            // slots from the current ViewType.
            ViewType = viewType;
            // Resizes to exactly the page slot, the view slot and this view's parameters, dropping
            // slots left over from a longer earlier view.
            array.Count = 2 + count;

            switch ( viewType )
            {
                case PdfDestinationViewType.LeftTopZoom:
                    Left = parameters[ 0 ];
                    Top = parameters[ 1 ];
                    Zoom = parameters[ 2 ];
                    break;

                case PdfDestinationViewType.FitRectangle:
                    Left = parameters[ 0 ];
                    Bottom = parameters[ 1 ];
                    Right = parameters[ 2 ];
                    Top = parameters[ 3 ];
                    break;

                case PdfDestinationViewType.FitPageHorizontal:
                case PdfDestinationViewType.FitContentHorizontal:
                    Top = parameters[ 0 ];
                    break;

                case PdfDestinationViewType.FitPageVertical:
                case PdfDestinationViewType.FitContentVertical:
                    Left = parameters[ 0 ];
                    break;
            }
        }

        /// <summary>
        /// The page number part appears only when slot 0 holds a number, then the view type and the
        /// parameters that view type defines.
        /// </summary>
        public override string ToString()
        {
            var result = string.Empty;
            if ( PageNumber.HasValue )
            {
                result = RalsaLin.Messages.Format( "PageNumber = {0}, ", new object[] { PageNumber } );
            }
            result += RalsaLin.Messages.Format( "ViewType = {0}", new object[] { ViewType } );

            switch ( ViewType )
            {
                case PdfDestinationViewType.FitRectangle:
                    return result + RalsaLin.Messages.Format( ", Left = {0}, Bottom = {1}, Right = {2}, Top = {3}", new object[] { Left, Bottom, Right, Top } );

                case PdfDestinationViewType.LeftTopZoom:
                    return result + RalsaLin.Messages.Format( ", Left = {0}, Top = {1}, Zoom = {2}", new object[] { Left, Top, Zoom } );

                case PdfDestinationViewType.FitPageVertical:
                case PdfDestinationViewType.FitContentVertical:
                    return result + RalsaLin.Messages.Format( ", Left = {0}", new object[] { Left } );

                case PdfDestinationViewType.FitPageHorizontal:
                case PdfDestinationViewType.FitContentHorizontal:
                    return result + RalsaLin.Messages.Format( ", Top = {0}", new object[] { Top } );

                default:
                    return result;
            }
        }

        /// <summary>
        /// Returns null both when the view type has no slot for this value and when the slot holds
        /// PDF null.
        /// </summary>
        private double? GetArrayValue( ValueType valueType )
        {
            int index = GetArrayIndex( ViewType, valueType );
            if ( index < 0 )
            {
                return null;
            }

            if ( !( array[ index, NumericValueItemInfo ] is PdfNumber number ) )
            {
                return null;
            }
            return number.Value;
        }

        /// <summary>
        /// FitRectangle rejects null because all four of its values are required; other view types
        /// store PDF null for a null value. A value the view type lacks throws
        /// InvalidOperationException.
        /// </summary>
        private void SetArrayValue( ValueType valueType, double? value )
        {
            int index = GetArrayIndex( ViewType, valueType );
            if ( index >= 0 )
            {
                if ( ViewType == PdfDestinationViewType.FitRectangle && value == null )
                {
                    throw new ArgumentNullException( nameof( value ) );
                }
                array[ index, NumericValueItemInfo ] = value.HasValue ? PdfNumber.Create( value.Value ) : PdfBasicObject.Null;
                return;
            }
            throw new InvalidOperationException( Messages.InvalidPdfDestinationValue( GetValueTypeString( valueType ), ViewType ) );
        }

        /// <summary>
        /// Parameter count per view type, used by SetView to check its arguments and size the
        /// array; unlisted view types take none.
        /// </summary>
        private static int GetValueCount( PdfDestinationViewType viewType )
        {
            switch ( viewType )
            {
                case PdfDestinationViewType.LeftTopZoom: return 3;
                case PdfDestinationViewType.FitPageHorizontal:
                case PdfDestinationViewType.FitPageVertical:
                case PdfDestinationViewType.FitContentHorizontal:
                case PdfDestinationViewType.FitContentVertical: return 1;
                case PdfDestinationViewType.FitRectangle: return 4;
                default: return 0;
            }
        }

        /// <summary>
        /// Slot of a parameter within the array. Top, for instance, is 3 under LeftTopZoom, 2 under
        /// FitPageHorizontal, 5 under FitRectangle and -1 under view types that lack it.
        /// </summary>
        private static int GetArrayIndex( PdfDestinationViewType viewType, ValueType valueType )
        {
            switch ( viewType )
            {
                case PdfDestinationViewType.LeftTopZoom:
                    switch ( valueType )
                    {
                        case ValueType.Left: return 2;
                        case ValueType.Top: return 3;
                        case ValueType.Zoom: return 4;
                    }
                    break;
                case PdfDestinationViewType.FitPageHorizontal:
                case PdfDestinationViewType.FitContentHorizontal:
                    if ( valueType == ValueType.Top )
                    {
                        return 2;
                    }
                    break;
                case PdfDestinationViewType.FitPageVertical:
                case PdfDestinationViewType.FitContentVertical:
                    if ( valueType == ValueType.Left )
                    {
                        return 2;
                    }
                    break;
                case PdfDestinationViewType.FitRectangle:
                    switch ( valueType )
                    {
                        case ValueType.Left: return 2;
                        case ValueType.Bottom: return 3;
                        case ValueType.Right: return 4;
                        case ValueType.Top: return 5;
                    }
                    break;
            }

            return -1;
        }

        /// <summary>
        /// Gives the public property name to put into the error message when a value is not valid
        /// for the view type.
        /// </summary>
        private static string GetValueTypeString( ValueType value )
        {
            switch ( value )
            {
                case ValueType.Left: return nameof( Left );
                case ValueType.Bottom: return nameof( Bottom );
                case ValueType.Right: return nameof( Right );
                case ValueType.Top: return nameof( Top );
                case ValueType.Zoom: return nameof( Zoom );
                default: return value.ToString();
            }
        }

        #endregion Methods

        #region Nested Types

        /// <summary>
        /// Identifies the parameter a property stands for; GetArrayIndex maps it to a slot for each
        /// view type.
        /// </summary>
        private enum ValueType
        {
            Left,
            Bottom,
            Right,
            Top,
            Zoom
        }

        #endregion Nested Types
    }
}
