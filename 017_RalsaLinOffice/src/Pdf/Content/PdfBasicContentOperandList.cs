/*
 * Wraps an array of PDF objects as the operand list of a content-stream operation. Items are read
 * by index, and an explicit IList<double> view reads them as numbers. Factory helpers turn
 * colorants, optionally followed by a name, into the backing array, and Create maps null or empty
 * input to the shared Empty instance. Take returns a nested segment that shares the same array but
 * reports its own Count and read-only flag. Because ToArray, Clone, CopyTo and the debugger view
 * all loop to Count, a segment behaves as that shorter prefix.
 */
using System.Diagnostics.CodeAnalysis;
using System.Diagnostics;
using System.Collections.Generic;
using RalsaLin.Office.Pdf.Objects;
using System;
using System.Reflection;

namespace RalsaLin.Office.Pdf.Content;

[DebuggerDisplay("Count = {Count}")]
[DebuggerTypeProxy(typeof(PdfBasicContentOperandListDebugView))]
internal class PdfBasicContentOperandList : IList<double> {
    /// <summary>
    /// Shared instance that Create and Clone return whenever there are no operands.
    /// </summary>
    public static readonly PdfBasicContentOperandList Empty = new(Empty<PdfBasicObject>.Array);

    /// <summary>
    /// A segment made by Take shares this array with its source, so Count, not items.Length, bounds
    /// the entries in use.
    /// </summary>
    private protected readonly PdfBasicObject[] items;

    internal static PdfBasicContentOperandList Create(PdfBasicObject[]? items)
        => items is not null && items.Length > 0 ? new PdfBasicContentOperandList(items) : Empty;

    /// <summary>
    /// Converts each colorant, in order, to a PdfNumber. For example, {0.2, 0.5} gives two numbers.
    /// Null or an empty list gives the shared empty array without allocating.
    /// </summary>
    internal static PdfBasicObject[] CreateArrayFromColorants(IList<double>? c) {
        if (c is null || c.Count == 0) {
            return Empty<PdfBasicObject>.Array;
        }
        var items = new PdfBasicObject[c.Count];
        for (int i = 0; i < items.Length; i++) {
            items[i] = PdfNumber.Create(c[i]);
        }
        return items;
    }

    /// <summary>
    /// The name, when given, is always the last element. Three colorants plus a name give four
    /// elements, with the name at index 3. A name alone gives one element, and neither input gives
    /// the shared empty array.
    /// </summary>
    internal static PdfBasicObject[] CreateArrayFromColorantsAndName(IList<double>? c, PdfName? name) {
        int colorantCount = c is null ? 0 : c.Count;
        bool hasColorants = colorantCount > 0;
        bool hasname = name is not null;
        if (hasColorants || hasname) {
            var items = new PdfBasicObject[colorantCount + (hasname ? 1 : 0)];
            if (hasColorants) {
                for (int i = 0; i < colorantCount; i++) {
                    items[i] = PdfNumber.Create(c![i]);
                }
            }
            if (hasname) {
                items[items.Length - 1] = name!;
            }
            return items;
        }
        return Empty<PdfBasicObject>.Array;
    }

    private protected PdfBasicContentOperandList(PdfBasicObject[] items) {
        this.items = items;
    }

    /// <summary>
    /// True in the base type; segments override it with the flag captured from their source when
    /// Take ran.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected virtual bool IsReadOnly => true;
    public virtual int Count => items.Length;
    public PdfBasicObject this[int index] => items[index];

    /// <summary>
    /// A read-only list is returned as is. Otherwise the first Count entries are copied into a new
    /// list, or Empty is returned when Count is zero.
    /// </summary>
    public PdfBasicContentOperandList Clone() {
        if (this.IsReadOnly) {
            return this;
        }
        return this.Count > 0 ? new PdfBasicContentOperandList(this.ToArray()) : Empty;
    }

    /// <summary>
    /// Copies only the first Count items, so a segment yields its prefix rather than the whole
    /// shared array.
    /// </summary>
    internal PdfBasicObject[] ToArray() {
        int count = this.Count;
        var array = new PdfBasicObject[count];
        for (int i = 0; i < count; i++) {
            array[i] = this.items[i];
        }
        return array;
    }

    /// <summary>
    /// The segment reuses this array without copying and only changes the reported Count.
    /// </summary>
    internal PdfBasicContentOperandList Take(int count)
        => new PdfBasicContentOperandArraySegment(this.items, this.IsReadOnly, count);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    bool ICollection<double>.IsReadOnly => this.IsReadOnly;

    /// <summary>
    /// The getter casts to PdfNumber, so reading a non-numeric operand, such as a trailing name,
    /// throws InvalidCastException.
    /// </summary>
    double IList<double>.this[int index] {
        get => ((PdfNumber)this[index]).Value;
        set => throw new NotSupportedException();
    }

    /// <summary>
    /// Writes the first Count values starting at arrayIndex, with the same PdfNumber cast as the
    /// indexer.
    /// </summary>
    void ICollection<double>.CopyTo(double[] array, int arrayIndex) {
        for (int i = 0, count = this.Count; i < count; i++) {
            array[arrayIndex + i] = ((PdfNumber)this[i]).Value;
        }
    }

    /// <summary>
    /// Through the double interface the list cannot be changed or searched; each of these members
    /// throws NotSupportedException.
    /// </summary>
    void IList<double>.Insert(int index, double item) => throw new NotSupportedException();
    void ICollection<double>.Add(double item) => throw new NotSupportedException();
    void IList<double>.RemoveAt(int index) => throw new NotSupportedException();
    bool ICollection<double>.Remove(double item) => throw new NotSupportedException();
    void ICollection<double>.Clear() => throw new NotSupportedException();
    int IList<double>.IndexOf(double item) => throw new NotSupportedException();
    bool ICollection<double>.Contains(double item) => throw new NotSupportedException();
    IEnumerator<double> IEnumerable<double>.GetEnumerator() => throw new NotSupportedException();
    System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => throw new NotSupportedException();

    /// <summary>
    /// Prefix view over a shared operand array, created only by Take.
    /// </summary>
    private sealed class PdfBasicContentOperandArraySegment : PdfBasicContentOperandList {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly bool isReadOnly;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int count;

        public PdfBasicContentOperandArraySegment(PdfBasicObject[] items, bool isReadOnly, int count)
            : base(items) {
            this.isReadOnly = isReadOnly;
            this.count = count;
        }

        private protected override bool IsReadOnly => this.isReadOnly;
        public override int Count => this.count;
    }
}

/// <summary>
/// Debugger proxy that shows the operands through ToArray, so a segment displays only its Count
/// entries.
/// </summary>
[Obfuscation(Exclude = true, ApplyToMembers = true)]
internal sealed class PdfBasicContentOperandListDebugView {
    private readonly PdfBasicContentOperandList operands;

    public PdfBasicContentOperandListDebugView(PdfBasicContentOperandList operands) {
        this.operands = operands;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
    public PdfBasicObject[] Items => this.operands.ToArray();
}
