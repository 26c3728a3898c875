/*
 * Presents a flat array of numbers as a list of points, pairing consecutive numbers as x and y.
 * Reads go through the provider's current array, and a missing array counts as an empty list.
 * Insertion obtains an editable array from the provider, creating one if needed. Each change that
 * reaches an existing array invokes the optional callback, and removing the last point or clearing
 * resets the provider's array to null.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Annotations;

/// <summary>
/// Represents a collection of a sequence of vertices, each with two numbers ([x, y]) in default user space.
/// </summary>
internal sealed class PdfPointCollection: PdfCollection<PdfPoint> {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly IPdfArrayProvider arrayProvider;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly Action? onChangedAction;

    internal PdfPointCollection(IPdfArrayProvider arrayProvider, Action? onChangedAction = null): base(null) {
        this.arrayProvider = arrayProvider;
        this.onChangedAction = onChangedAction;
    }

    /// <summary>
    /// Null when the provider holds no array; otherwise the number view attached to that array is
    /// reused.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfNumberCollection? Numbers => arrayProvider.Array?.GetOrCreateAttachedObject<PdfNumberCollection>();

    private PdfNumberCollection GetOrCreateNumbers() => this.GetProviderEditableArray().GetOrCreateAttachedObject<PdfNumberCollection>();

    internal override IPdfArrayProvider ArrayProvider => arrayProvider;

    internal override PdfBasicCollection Source => throw new NotSupportedException();

    internal override PdfArray? Items => arrayProvider.Array;

    /// <summary>
    /// Integer division, so a trailing unpaired number is ignored: 5 numbers give 2 points.
    /// </summary>
    private protected override int ItemCount => (Numbers?.Count ?? 0) / 2;

    private protected override int ItemsVersion => arrayProvider.Array?.Version ?? 0;

    private protected override PdfPoint GetItem(int index) {
        if(index < 0 || index >= ItemCount) {
            throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, ItemCount - 1));
        }

        var numbers = Numbers!;
        // Point i occupies numbers 2i and 2i+1, so index 3 reads numbers 6 and 7.
        index *= 2;
        return new PdfPoint(numbers[index], numbers[index + 1]);
    }

    private protected override void SetItem(int index, PdfPoint item) {
        if(index < 0 || index >= ItemCount) {
            throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, ItemCount - 1));
        }

        var numbers = Numbers!;
        index *= 2;
        numbers[index] = item.X;
        numbers[index + 1] = item.Y;
        onChangedAction?.Invoke();
    }

    private protected override void InsertItem(int index, PdfPoint item) {
        if(index < 0 || index > ItemCount) {
            throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, ItemCount));
        }

        var numbers = GetOrCreateNumbers();
        index *= 2;
        // X goes in first so that Y lands directly after it, at the next slot.
        numbers.Insert(index, item.X);
        numbers.Insert(index + 1, item.Y);
        onChangedAction?.Invoke();
    }

    private protected override void RemoveItem(int index) {
        var numbers = Numbers;
        if(numbers != null) {
            index *= 2;
            // Y is removed before X because removing X first would shift Y down into X's slot.
            numbers.RemoveAt(index + 1);
            numbers.RemoveAt(index);
            // Once the last pair is gone, the provider's array is dropped rather than kept as an
            // empty array.
            if(numbers.Count == 0) {
                arrayProvider.Array = null;
            }
            onChangedAction?.Invoke();
        }
    }

    private protected override void ClearItems() {
        var numbers = Numbers;
        if(numbers != null) {
            numbers.Clear();
            ArrayProvider.Array = null;
            onChangedAction?.Invoke();
        }
    }

    private protected override int IndexOfItem(PdfPoint item) {
        // Linear scan that returns the index of the first equal point, or -1 if none matches.
        for(int i = 0; i < ItemCount; ++i) {
            if(item.Equals(GetItem(i))) {
                return i;
            }
        }
        return -1;
    }

    /// <summary>
    /// Points span two array elements, so single-element conversions do not apply.
    /// </summary>
    private protected override PdfPoint ConvertItem(PdfBasicObject value) => throw new NotSupportedException();

    private protected override PdfBasicObject? ConvertBackItem(PdfPoint item) => throw new NotSupportedException();
}
