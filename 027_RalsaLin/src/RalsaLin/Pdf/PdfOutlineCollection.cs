/*
 * Keeps the child outlines of an outline dictionary, or of a root dictionary not attached to any
 * outline, as a doubly linked list. The dictionary's First and Last entries point at the end
 * outlines, and each PdfOutline links to its neighbours through Next and Previous. Every
 * collection operation, including the indexed ones from the base class, walks that chain from
 * First instead of reading stored items. Each insertion and removal relinks neighbours, fixes
 * First and Last, sets the outline's ParentCollection, adjusts the visible Count entry up the
 * parent chain, updates the cached length and bumps a version that the Enumerator checks.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.InteropServices;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf
{
    [ComVisible( false )]
    internal sealed class PdfOutlineCollection : PdfCollection<PdfOutline>
    {
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private readonly IPdfDictionaryProvider dictionaryProvider;
        /// <summary>
        /// Cached number of outlines in the chain; null means not yet counted, and UpdateCount only
        /// adjusts it once it has been computed.
        /// </summary>
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private int? count;
        /// <summary>
        /// Bumped by every insertion, removal and clear; enumerators compare it with the value
        /// captured at their creation to detect changes.
        /// </summary>
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private int version;

        /// <summary>
        /// Entry pointing at the first child outline dictionary; HasDescendants also tests for its
        /// key.
        /// </summary>
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private static readonly PdfDictionaryEntryInfo FirstEntryInfo =
            new PdfDictionaryEntryInfo( "First", PdfValueTypes.Dictionary, 376, PdfVersion.PDF_1_0, PdfValueOptions.Indirect, null );

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private static readonly PdfDictionaryEntryInfo LastEntryInfo =
            new PdfDictionaryEntryInfo( "Last", PdfValueTypes.Dictionary, 376, PdfVersion.PDF_1_0, PdfValueOptions.Indirect, null );

        /// <summary>
        /// Backs VisibleCount; being optional, it is removed rather than written when the count is
        /// zero.
        /// </summary>
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private static readonly PdfDictionaryEntryInfo CountEntryInfo =
            new PdfDictionaryEntryInfo( "Count", PdfValueTypes.Number, 376, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null );

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        internal override IPdfDictionaryProvider DictionaryProvider { get { return this.dictionaryProvider; } }

        internal override PdfBasicCollection Source { get { return this.dictionaryProvider.Dictionary; } }

        internal override PdfDictionary Dictionary { get { return this.dictionaryProvider.Dictionary; } }

        /// <summary>
        /// The outline whose dictionary holds this collection's entries, or null when the
        /// dictionary isn't attached to an outline, as for the root.
        /// </summary>
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        internal PdfOutline Parent { get { return this.Source?.AttachedObject as PdfOutline; } }

        /// <summary>
        /// True for a collection of child outlines; it selects direct dictionary writes, signed
        /// visible counts and keeping the dictionary when the list empties.
        /// </summary>
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private bool IsDescendant { get { return this.Source?.AttachedObject is PdfOutline; } }

        /// <summary>
        /// Attaches the provider's dictionary on construction, which the dictionary-wrapping
        /// constructor below does not do.
        /// </summary>
        internal PdfOutlineCollection( IPdfDictionaryProvider dictionaryProvider )
            : base( null )
        {
            this.dictionaryProvider = dictionaryProvider;
            this.AttachProviderDictionary( this.dictionaryProvider.Dictionary );
        }

        internal PdfOutlineCollection( PdfDictionary dictionary )
            : base( null )
        {
            this.dictionaryProvider = PdfDictionaryProvider.Create( dictionary );
        }

        internal override PdfObjectType Type
        {
            get { return this.GetTypeValue( false, PdfObjectType.Outlines ); }
            set { this.SetTypeValue( value, false, PdfObjectType.Outlines ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private int CountInternal
        {
            get
            {
                // Walks Next from First once, e.g. A, B, C gives 3; later mutations adjust the
                // cached value through UpdateCount instead of walking again.
                if( !this.count.HasValue )
                {
                    this.count = 0;
                    for( var outline = this.First; outline != null; outline = outline.Next )
                        this.count++;
                }

                return this.count.Value;
            }
        }

        public PdfOutline First
        {
            // Resolves the First entry to the outline attached to that dictionary through
            // GetOrCreateAttachedObject; null when there is no dictionary or no entry.
            get { return this.Dictionary?.GetValue<PdfDictionary>( PdfOutlineCollection.FirstEntryInfo )?.GetOrCreateAttachedObject<PdfOutline>(); }
            private set { this.SetDictionaryEntry( PdfOutlineCollection.FirstEntryInfo, value?.Dictionary ); }
        }

        public PdfOutline Last
        {
            get
            {
                var dictionary = this.Dictionary;
                var lastOutline = dictionary?.GetValue<PdfDictionary>( PdfOutlineCollection.LastEntryInfo )?.GetOrCreateAttachedObject<PdfOutline>();
                // On a root collection, a Last outline whose ParentDictionary is not this
                // dictionary is replaced: the chain is walked from First to its end and that
                // outline is written back as Last.
                if( lastOutline != null && this.Parent is null && !ReferenceEquals( lastOutline.ParentDictionary, dictionary ) )
                {
                    var previousLastOutline = this.First;
                    var nextOutline = previousLastOutline.Next;
                    while( nextOutline != null )
                    {
                        previousLastOutline = nextOutline;
                        nextOutline = previousLastOutline.Next;
                    }

                    lastOutline = previousLastOutline;
                    // The corrected Last entry is written inside the scope returned by
                    // SetTemporaryTransparent, which is disposed right after the assignment.
                    using( dictionary.SetTemporaryTransparent() )
                        this.Last = lastOutline;
                }

                return lastOutline;
            }
            private set { this.SetDictionaryEntry( PdfOutlineCollection.LastEntryInfo, value?.Dictionary ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        internal int VisibleCount
        {
            get { return this.Dictionary?.GetValue<PdfInteger>( PdfOutlineCollection.CountEntryInfo )?.Value ?? 0; }
            // Zero is stored by removing the entry, and a missing entry reads back as 0, so both
            // mean the same.
            set { this.SetDictionaryEntry( PdfOutlineCollection.CountEntryInfo, value != 0 ? PdfInteger.Create( value ) : null ); }
        }

        private void SetDictionaryEntry( PdfDictionaryEntryInfo entryInfo, PdfBasicObject value )
        {
            // Child collections write into the outline's own dictionary; a root collection routes
            // the write through SetProviderDictionaryEntry.
            if( this.IsDescendant )
                this.Dictionary[entryInfo] = value;
            else
                this.SetProviderDictionaryEntry( entryInfo, value );
        }

        private protected override PdfOutline ConvertItem( PdfBasicObject value )
        {
            // Outlines are reached by walking the linked chain rather than by converting stored
            // values, so conversion in either direction is refused.
            throw new NotSupportedException();
        }

        private protected override PdfBasicObject ConvertBackItem( PdfOutline item )
        {
            throw new NotSupportedException();
        }

        private protected override int ItemCount { get { return this.CountInternal; } }
        private protected override int ItemsVersion { get { return this.version; } }

        /// <summary>
        /// Linear walk from First; after the range check the loop finds the outline, so the
        /// trailing null is only reached if the chain is shorter than the cached count.
        /// </summary>
        private protected override PdfOutline GetItem( int index )
        {
            if( index < 0 || index >= this.CountInternal )
                throw new ArgumentOutOfRangeException( nameof( index ), index, Messages.ArgumentOutOfRange( 0, this.CountInternal - 1 ) );

            var i = 0;
            for( var outline = this.First; outline != null; outline = outline.Next )
            {
                if( i == index )
                    return outline;

                i++;
            }

            return null;
        }

        private protected override void SetItem( int index, PdfOutline item )
        {
            if( index < 0 || index >= this.CountInternal )
                throw new ArgumentOutOfRangeException( nameof( index ), index, Messages.ArgumentOutOfRange( 0, this.CountInternal - 1 ) );

            // Removal comes first, so the count drops by one; e.g. with three outlines, replacing
            // index 2 leaves two and inserts at index 2, which equals Count and appends.
            this.RemoveItem( index );
            this.InsertItem( index, item );
        }

        private protected override void AddItem( PdfOutline item )
        {
            PdfOutlineCollection.ValidateNewOutline( item, nameof( item ) );
            this.AddOutlineLast( item );
        }

        private protected override void InsertItem( int index, PdfOutline item )
        {
            // The index may equal the count, meaning append; 0 goes to the front and any other
            // index goes after the outline at index - 1.
            if( index < 0 || index > this.CountInternal )
                throw new ArgumentOutOfRangeException( nameof( index ), index, Messages.ArgumentOutOfRange( 0, this.CountInternal ) );

            PdfOutlineCollection.ValidateNewOutline( item, nameof( item ) );

            if( index == 0 )
            {
                this.AddOutlineFirst( item );
                return;
            }

            if( index == this.Count )
            {
                this.AddOutlineLast( item );
                return;
            }

            this.AddOutlineAfter( this.GetItem( index - 1 ), item );
        }

        private protected override void RemoveItem( int index )
        {
            // GetItem throws for an index outside the list, so removal inherits its range check.
            this.RemoveOutline( this.GetItem( index ) );
        }

        private protected override void ClearItems() => this.ClearOutlines();

        private protected override int IndexOfItem( PdfOutline item )
        {
            // ParentCollection answers membership at once; only members pay for the linear walk
            // that finds their position.
            if( ReferenceEquals( item?.ParentCollection, this ) )
            {
                var i = 0;
                for( var outline = this.First; outline != null; outline = outline.Next, i++ )
                {
                    if( ReferenceEquals( outline, item ) )
                        return i;
                }
            }

            return -1;
        }

        /// <summary>
        /// Constant-time membership through the outline's ParentCollection rather than a walk.
        /// </summary>
        private protected override bool ContainsItem( PdfOutline item ) => ReferenceEquals( item?.ParentCollection, this );

        private protected override IEnumerator<PdfOutline> GetItemsEnumerator() => this.GetEnumerator();

        /// <summary>
        /// Returns false for null or for an outline that belongs to another collection or to none.
        /// </summary>
        private protected override bool RemoveElementItem( PdfOutline item )
        {
            if( !ReferenceEquals( item?.ParentCollection, this ) )
                return false;

            this.RemoveOutline( item );
            return true;
        }

        private protected override void CopyItemsTo( PdfOutline[] array, int arrayIndex )
        {
            // Copies in chain order starting at arrayIndex, after VerifyCopyToArray checks the
            // array against Count.
            PdfCollection.VerifyCopyToArray( array, arrayIndex, this.Count );

            var i = 0;
            foreach( var item in this )
            {
                array[arrayIndex + i] = item;
                i++;
            }
        }

        public Enumerator GetEnumerator() => new Enumerator( this );

        public PdfOutline AddAfter( PdfOutline outline, string title )
        {
            var newOutline = PdfOutline.Create();
            // The new outline is created before the title check, but a null title throws before
            // anything is inserted.
            newOutline.Title = title ?? throw new ArgumentNullException( nameof( title ) );
            this.AddAfter( outline, newOutline );
            return newOutline;
        }

        public void AddAfter( PdfOutline outline, PdfOutline newOutline )
        {
            // The anchor must already belong to this collection, and the new outline to none.
            this.ValidateExistingOutline( outline );
            PdfOutlineCollection.ValidateNewOutline( newOutline, nameof( newOutline ) );
            this.AddOutlineAfter( outline, newOutline );
        }

        private void AddOutlineAfter( PdfOutline outline, PdfOutline newOutline )
        {
            this.InsertOutlineAfter( outline, newOutline );
            // Compared after insertion: the Last entry still names the old tail here, and moves to
            // the new outline only if the anchor was that tail.
            if( ReferenceEquals( outline, this.Last ) )
                this.Last = newOutline;
        }

        public PdfOutline AddBefore( PdfOutline outline, string title )
        {
            if( title == null )
                throw new ArgumentNullException( nameof( title ) );

            var newOutline = PdfOutline.Create();
            newOutline.Title = title ?? throw new ArgumentNullException( nameof( title ) );
            this.AddBefore( outline, newOutline );
            return newOutline;
        }

        public void AddBefore( PdfOutline outline, PdfOutline newOutline )
        {
            this.ValidateExistingOutline( outline );
            PdfOutlineCollection.ValidateNewOutline( newOutline, nameof( newOutline ) );
            this.AddOutlineBefore( outline, newOutline );
        }

        private void AddOutlineBefore( PdfOutline outline, PdfOutline newOutline )
        {
            this.InsertOutlineBefore( outline, newOutline );
            // The First entry still names the old head here; it moves to the new outline only if
            // the anchor was that head.
            if( ReferenceEquals( outline, this.First ) )
                this.First = newOutline;
        }

        public PdfOutline AddFirst( string title )
        {
            var newOutline = PdfOutline.Create();
            newOutline.Title = title ?? throw new ArgumentNullException( nameof( title ) );
            this.AddFirst( newOutline );
            return newOutline;
        }

        public void AddFirst( PdfOutline outline )
        {
            PdfOutlineCollection.ValidateNewOutline( outline, nameof( outline ) );
            this.AddOutlineFirst( outline );
        }

        internal void AddFirstClone( PdfOutlineCollection outlines, PdfCloneContext context )
        {
            // Walks the source backwards and clones each outline to the front, so order is kept:
            // source A, B, C yields C, then B, C, then A, B, C ahead of any existing outlines.
            var outline = outlines.Last;
            var lastCloneOutline = outlines.First;
            while( outline != null )
            {
                this.AddOutlineFirst( outline.Clone( context ) );

                // The stop point is captured before any insertion, so the walk ends at the
                // source's original first outline even when clones have been linked ahead of it,
                // as happens when both collections are the same.
                if( ReferenceEquals( outline, lastCloneOutline ) )
                    break;

                outline = outline.Previous;
            }
        }

        private void AddOutlineFirst( PdfOutline outline )
        {
            // An empty list needs both First and Last set, which InsertOutlineToEmptyList does.
            if( this.First is null )
            {
                this.InsertOutlineToEmptyList( outline );
                return;
            }

            this.InsertOutlineBefore( this.First, outline );
            this.First = outline;
        }

        public PdfOutline AddLast( string title )
        {
            var newOutline = PdfOutline.Create();
            newOutline.Title = title ?? throw new ArgumentNullException( nameof( title ) );
            this.AddLast( newOutline );
            return newOutline;
        }

        public void AddLast( PdfOutline outline )
        {
            PdfOutlineCollection.ValidateNewOutline( outline, nameof( outline ) );
            this.AddOutlineLast( outline );
        }

        internal void AddLastClone( PdfOutlineCollection outlines, PdfCloneContext context )
        {
            var outline = outlines.First;
            var lastCloneOutline = outlines.Last;
            while( outline != null )
            {
                this.AddOutlineLast( outline.Clone( context ) );

                // Same bound as in AddFirstClone: the original Last, captured up front, keeps the
                // walk from running into clones appended behind it when source and target are the
                // same collection.
                if( ReferenceEquals( outline, lastCloneOutline ) )
                    break;

                outline = outline.Next;
            }
        }

        private void AddOutlineLast( PdfOutline outline )
        {
            if( this.Last is null )
            {
                this.InsertOutlineToEmptyList( outline );
                return;
            }

            this.InsertOutlineAfter( this.Last, outline );
            this.Last = outline;
        }

        public void RemoveFirst()
        {
            // Throws on an empty list instead of doing nothing.
            if( this.First is null )
                throw new InvalidOperationException( Messages.CollectionIsEmpty( nameof( PdfOutlineCollection ) ) );

            this.RemoveOutline( this.First );
        }

        public void RemoveLast()
        {
            if( this.Last is null )
                throw new InvalidOperationException( Messages.CollectionIsEmpty( nameof( PdfOutlineCollection ) ) );

            this.RemoveOutline( this.Last );
        }

        /// <summary>
        /// Links newOutline between outline and its old Next, then registers it; First and Last are
        /// left for the caller to adjust.
        /// </summary>
        private void InsertOutlineAfter( PdfOutline outline, PdfOutline newOutline )
        {
            newOutline.Previous = outline;
            newOutline.Next = outline.Next;
            if( outline.Next != null )
                outline.Next.Previous = newOutline;

            outline.Next = newOutline;
            this.AttachOutline( newOutline );
            // Counts the new outline plus any open children it already has into the visible count.
            this.IncrementVisibleCount( newOutline );
            this.UpdateCount( 1 );
            this.version++;
        }

        private void InsertOutlineBefore( PdfOutline outline, PdfOutline newOutline )
        {
            newOutline.Next = outline;
            newOutline.Previous = outline.Previous;
            if( outline.Previous != null )
                outline.Previous.Next = newOutline;

            outline.Previous = newOutline;
            this.AttachOutline( newOutline );
            this.IncrementVisibleCount( newOutline );
            this.UpdateCount( 1 );
            this.version++;
        }

        private void InsertOutlineToEmptyList( PdfOutline newOutline )
        {
            this.First = this.Last = newOutline;
            this.AttachOutline( newOutline );
            this.IncrementVisibleCount( newOutline );
            this.UpdateCount( 1 );
            this.version++;
        }

        private void RemoveOutline( PdfOutline outline )
        {
            // No neighbours means it is the only outline, so both ends are cleared.
            if( outline.Next is null && outline.Previous is null )
            {
                this.First = this.Last = null;
            }
            else
            {
                if( outline.Next != null )
                    outline.Next.Previous = outline.Previous;

                if( outline.Previous != null )
                    outline.Previous.Next = outline.Next;

                // Neighbour links are still intact here, because DetachOutline clears them only
                // below, so First and Last move to the right outline.
                if( ReferenceEquals( this.First, outline ) )
                    this.First = outline.Next;

                if( ReferenceEquals( this.Last, outline ) )
                    this.Last = outline.Previous;
            }

            this.DetachOutline( outline );
            this.DecrementVisibleCount( outline );
            this.UpdateCount( -1 );
            this.version++;

            // A root collection that becomes empty drops its dictionary from the provider; child
            // collections keep theirs.
            if( this.CountInternal == 0 && !this.IsDescendant )
                this.dictionaryProvider.Dictionary = null;
        }

        private void ClearOutlines()
        {
            var outline = this.First;
            while( outline != null )
            {
                // Next is read before detaching, because DetachOutline nulls the outline's links.
                var currentOutline = outline;
                outline = outline.Next;
                this.DetachOutline( currentOutline );
                this.DecrementVisibleCount( currentOutline );
            }

            this.First = this.Last = null;
            // The length is known to be zero, so the cache is set directly instead of being
            // recomputed.
            this.count = 0;
            this.version++;

            if( !this.IsDescendant )
                this.dictionaryProvider.Dictionary = null;
        }

        private void ValidateExistingOutline( PdfOutline outline )
        {
            if( outline is null )
                throw new ArgumentNullException( nameof( outline ) );

            if( !ReferenceEquals( outline.ParentCollection, this ) )
                throw new InvalidOperationException( Messages.PdfObjectNotContained( nameof( PdfOutline ), nameof( PdfOutlineCollection ) ) );
        }

        /// <summary>
        /// A new outline must not belong to any collection, this one included, so one outline can't
        /// be linked twice.
        /// </summary>
        private static void ValidateNewOutline( PdfOutline outline, string paramName )
        {
            if( outline is null )
                throw new ArgumentNullException( paramName );

            if( outline.ParentCollection != null )
                throw new InvalidOperationException( Messages.PdfObjectAlreadyContained( nameof( PdfOutline ), nameof( PdfOutlineCollection ) ) );
        }

        private void AttachOutline( PdfOutline outline )
        {
            outline.ParentCollection = this;
        }

        /// <summary>
        /// Clears the links too, so a removed outline carries no stale neighbours when it is added
        /// elsewhere.
        /// </summary>
        private void DetachOutline( PdfOutline outline )
        {
            outline.ParentCollection = null;
            outline.Previous = null;
            outline.Next = null;
        }

        private void IncrementVisibleCount( PdfOutline outline )
        {
            // Adds 1 for the outline plus its children's visible count when that is positive; a
            // collapsed (negative) or zero count adds nothing, e.g. 3 gives +4 and -3 gives +1.
            var outlineCount = outline.Outlines.VisibleCount;
            this.UpdateVisibleCount( 1 + (outlineCount > 0 ? outlineCount : 0) );
        }

        private void DecrementVisibleCount( PdfOutline outline )
        {
            var outlinesCount = outline.Outlines.VisibleCount;
            this.UpdateVisibleCount( -1 - (outlinesCount > 0 ? outlinesCount : 0) );
        }

        internal void UpdateVisibleCount( int deltaCount )
        {
            if( this.IsDescendant )
            {
                // Keep the sign of the visible count so that a collapsed item stays collapsed
                var visibleCount = this.VisibleCount;
                // Example: a collapsed count of -2 with delta 4 becomes -6 and stops there; an
                // open count of 2 becomes 6 and passes 4 to the collection holding the parent
                // outline, which repeats this up to the root. A count of 0 is treated as open.
                this.VisibleCount = visibleCount + deltaCount * (visibleCount >= 0 ? 1 : -1);

                // Do not update the parent if this item is collapsed
                if( visibleCount >= 0 )
                    this.Parent?.ParentCollection?.UpdateVisibleCount( deltaCount );
            }
            else
            {
                // The root count is a plain running total with no meaning in its sign.
                this.VisibleCount += deltaCount;
            }
        }

        private void UpdateCount( int deltaCount )
        {
            // An uncomputed count stays null and is counted by walking on its next use.
            if( this.count != null )
                this.count += deltaCount;
        }

        internal static bool HasDescendants( PdfDictionary outlineDictionary )
        {
            // An outline dictionary is treated as having children when it holds a First entry.
            return outlineDictionary.ContainsKey( PdfOutlineCollection.FirstEntryInfo.Key );
        }

        /// <summary>
        /// Walks Next links from the First outline captured at creation; index is 0 before the
        /// start and Count + 1 after the end, positions that the non-generic Current rejects.
        /// </summary>
        public struct Enumerator : IEnumerator<PdfOutline>
        {
            [DebuggerBrowsable( DebuggerBrowsableState.Never )]
            private readonly PdfOutlineCollection collection;
            [DebuggerBrowsable( DebuggerBrowsableState.Never )]
            private PdfOutline node;
            [DebuggerBrowsable( DebuggerBrowsableState.Never )]
            private readonly int version;

            [DebuggerBrowsable( DebuggerBrowsableState.Never )]
            private int index;
            [DebuggerBrowsable( DebuggerBrowsableState.Never )]
            private PdfOutline current;

            internal Enumerator( PdfOutlineCollection collection )
            {
                this.collection = collection;
                this.node = collection.First;
                this.version = collection.ItemsVersion;
                this.index = 0;
                this.current = null;
            }

            public PdfOutline Current { get { return this.current; } }

            public bool MoveNext()
            {
                // Any insertion, removal or clear since creation changes the version and fails the
                // enumeration.
                if( this.version != this.collection.ItemsVersion )
                    throw new InvalidOperationException( "The collection was modified after the enumerator was created." );

                if( this.node is null )
                {
                    // Marks the after-the-end position; the typed Current keeps returning the last
                    // outline.
                    this.index = this.collection.Count + 1;
                    return false;
                }

                this.index++;
                this.current = this.node;
                this.node = this.node.Next;
                return true;
            }

            public void Dispose() { }

            [DebuggerBrowsable( DebuggerBrowsableState.Never )]
            object IEnumerator.Current
            {
                get
                {
                    // Only the non-generic Current checks position; the typed Current returns null
                    // before the first MoveNext.
                    if( this.index == 0 || this.index == this.collection.Count + 1 )
                        throw new InvalidOperationException( "The enumerator is positioned before the first element of the collection or after the last element." );

                    return this.Current;
                }
            }

            void IEnumerator.Reset()
            {
                // Restarting from the collection's current First is only allowed while the
                // collection is unchanged.
                if( this.version != this.collection.ItemsVersion )
                    throw new InvalidOperationException( "The collection was modified after the enumerator was created." );

                this.current = null;
                this.node = this.collection.First;
                this.index = 0;
            }
        }
    }
}
