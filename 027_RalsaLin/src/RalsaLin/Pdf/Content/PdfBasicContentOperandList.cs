/*
 * Holds the operands of one content-stream operation as a fixed array of PDF basic objects, and
 * also exposes them as a read-only list of doubles, which works only when each operand is a
 * PdfNumber. Factory methods build the backing array from colorant values, optionally followed by
 * a name. Create turns null or zero-length input into the shared Empty instance. Take returns a
 * nested subclass that shares the same array but reports its own Count and read-only flag, so
 * ToArray, Clone and the double view all bound their loops by Count rather than by the array
 * length.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;

using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content;

[DebuggerDisplay( "Count = {Count}" )]
[DebuggerTypeProxy( typeof( PdfBasicContentOperandListDebugView ) )]
internal class PdfBasicContentOperandList : IList<double>
{
    /// <summary>
    /// Shared instance returned for every empty operand list; it is read-only, so Clone hands it
    /// back unchanged.
    /// </summary>
    public static readonly PdfBasicContentOperandList Empty = new( RalsaLin.Empty<PdfBasicObject>.Array );

    private protected readonly PdfBasicObject[] items;

    internal static PdfBasicContentOperandList Create( PdfBasicObject?[]? items )
    {
        if( items is not null && items.Length > 0 )
            return new PdfBasicContentOperandList( items! );
        return PdfBasicContentOperandList.Empty;
    }

    /// <summary>
    /// Converts each colorant to a PdfNumber in order; null or empty input yields the shared empty
    /// array instead of a new zero-length one.
    /// </summary>
    internal static PdfBasicObject[] CreateArrayFromColorants( IList<double>? c )
    {
        if( c is null || c.Count == 0 )
            return RalsaLin.Empty<PdfBasicObject>.Array;

        var array = new PdfBasicObject[c.Count];
        for( int i = 0; i < array.Length; i++ )
            array[i] = PdfNumber.Create( c[i] );
        return array;
    }

    /// <summary>
    /// Colorants come first and the name last. For c = [0.1, 0.2, 0.3] plus a name the array has
    /// length 4 with the name at index 3, and with no colorants but a name it has length 1. Only
    /// when both are absent is the shared empty array returned.
    /// </summary>
    internal static PdfBasicObject[] CreateArrayFromColorantsAndName( IList<double>? c, PdfName? name )
    {
        var colorCount = c is not null ? c.Count : 0;
        var hasColors = colorCount > 0;
        var hasName = name is not null;
        if( hasColors || hasName )
        {
            var basicObjects = new PdfBasicObject[colorCount + (hasName ? 1 : 0)];
            if( hasColors )
            {
                for( int i = 0; i < colorCount; i++ )
                    basicObjects[i] = PdfNumber.Create( c![i] );
            }
            if( hasName )
                basicObjects[basicObjects.Length - 1] = name!;
            return basicObjects;
        }

        return RalsaLin.Empty<PdfBasicObject>.Array;
    }

    /// <summary>
    /// Keeps the caller's array as the backing store rather than a copy of it.
    /// </summary>
    private protected PdfBasicContentOperandList( PdfBasicObject[] items )
    {
        this.items = items;
    }

    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    private protected virtual bool IsReadOnly => true;

    public virtual int Count => this.items.Length;

    public PdfBasicObject this[int index] => this.items[index];

    /// <summary>
    /// A read-only list is returned as is; otherwise the first Count items are copied into a new
    /// list, and a list with no items becomes Empty.
    /// </summary>
    public PdfBasicContentOperandList Clone()
    {
        if( this.IsReadOnly )
            return this;

        if( this.Count <= 0 )
            return PdfBasicContentOperandList.Empty;

        return new PdfBasicContentOperandList( this.ToArray() );
    }

    /// <summary>
    /// Copies only the first Count items, so for a segment made by Take(2) over a five-item array
    /// the result has length 2.
    /// </summary>
    internal PdfBasicObject[] ToArray()
    {
        var count = this.Count;

        var array = new PdfBasicObject[count];
        for( int i = 0; i < count; i++ )
        {
            array[i] = this.items[i];
        }

        return array;
    }

    /// <summary>
    /// No copy is made: the segment reads the same backing array, keeps this list's read-only flag
    /// and uses count, as given, as its Count.
    /// </summary>
    internal PdfBasicContentOperandList Take( int count )
    {
        return new PdfBasicContentOperandArraySegment( this.items, this.IsReadOnly, count );
    }

    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    bool ICollection<double>.IsReadOnly => this.IsReadOnly;

    /// <summary>
    /// Reading casts the operand to PdfNumber, so a name or other non-number operand at that index
    /// throws InvalidCastException; writing throws NotSupportedException.
    /// </summary>
    double IList<double>.this[int index]
    {
        get => ((PdfNumber)this[index]).Value;
        set => throw new NotSupportedException();
    }

    /// <summary>
    /// Writes Count values starting at arrayIndex, so the target needs room for arrayIndex + Count
    /// elements; each operand goes through the same PdfNumber cast as the indexer.
    /// </summary>
    void ICollection<double>.CopyTo( double[] array, int arrayIndex )
    {
        for( int i = 0, count = this.Count; i < count; i++ )
        {
            array[arrayIndex + i] = ((PdfNumber)this[i]).Value;
        }
    }

    /// <summary>
    /// Every change, search and enumeration through the interfaces throws NotSupportedException;
    /// values are reachable only by index or CopyTo.
    /// </summary>
    void IList<double>.Insert( int index, double item ) => throw new NotSupportedException();
    void ICollection<double>.Add( double item ) => throw new NotSupportedException();
    void IList<double>.RemoveAt( int index ) => throw new NotSupportedException();
    bool ICollection<double>.Remove( double item ) => throw new NotSupportedException();
    void ICollection<double>.Clear() => throw new NotSupportedException();
    int IList<double>.IndexOf( double item ) => throw new NotSupportedException();
    bool ICollection<double>.Contains( double item ) => throw new NotSupportedException();
    IEnumerator<double> IEnumerable<double>.GetEnumerator() => throw new NotSupportedException();
    System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => throw new NotSupportedException();

    /// <summary>
    /// Prefix view over a shared array whose Count and read-only flag come from Take instead of
    /// from the array itself.
    /// </summary>
    private sealed class PdfBasicContentOperandArraySegment : PdfBasicContentOperandList
    {
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private readonly bool isReadOnly;
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private readonly int count;

        public PdfBasicContentOperandArraySegment( PdfBasicObject[] items, bool isReadOnly, int count )
            : base( items )
        {
            this.isReadOnly = isReadOnly;
            this.count = count;
        }

        private protected override bool IsReadOnly => this.isReadOnly;
        public override int Count => this.count;
    }
}

/// <summary>
/// Debugger proxy that shows the operands as a flat array via ToArray, so only the first Count
/// items appear.
/// </summary>
[System.Reflection.Obfuscation]
internal sealed class PdfBasicContentOperandListDebugView
{
    private readonly PdfBasicContentOperandList operands;

    public PdfBasicContentOperandListDebugView( PdfBasicContentOperandList operands )
    {
        this.operands = operands;
    }

    [DebuggerBrowsable( DebuggerBrowsableState.RootHidden )]
    public PdfBasicObject?[] Items => this.operands.ToArray();
}
