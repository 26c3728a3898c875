/*
 * Presents a flat number array, x0 y0 x1 y1 and so on, as an editable list of points, with point i
 * stored at positions 2i and 2i+1. Reads go through Numbers, which gives null when the provider
 * holds no array, so the list then counts as empty. Only insertion obtains an editable array.
 * Removing the last point or clearing sets the provider's array to null, and each change that
 * reaches the numbers calls the optional callback.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Annotations
{
    internal sealed class PdfPointCollection : PdfCollection<PdfPoint>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfArrayProvider arrayProvider;
        /// <summary>
        /// May be null. It runs after every edit that reaches the number array, so the owner can
        /// react to changed points.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly Action onChangedAction;

        internal PdfPointCollection(IPdfArrayProvider arrayProvider, Action onChangedAction = null)
            : base(null)
        {
            this.arrayProvider = arrayProvider;
            this.onChangedAction = onChangedAction;
        }

        /// <summary>
        /// Looks up the number view attached to the provider's current array without creating an
        /// array; null means no points are stored.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfNumberCollection Numbers => arrayProvider.Array?.GetOrCreateAttachedObject<PdfNumberCollection>();

        private PdfNumberCollection GetOrCreateNumbers()
        {
            return PdfObjectExtensions.GetProviderEditableArray(this).GetOrCreateAttachedObject<PdfNumberCollection>();
        }

        internal override IPdfArrayProvider ArrayProvider => arrayProvider;

        /// <summary>
        /// Each point spans two stored numbers rather than one element, so the element-based source
        /// and the single-element conversions below are not supported.
        /// </summary>
        internal override PdfBasicCollection Source => throw new NotSupportedException();

        internal override PdfArray Items => arrayProvider.Array;

        private protected override int ItemCount
        {
            get
            {
                PdfNumberCollection numbers = Numbers;
                // Integer division drops an unpaired trailing number: 5 numbers give 2 points.
                return numbers == null ? 0 : numbers.Count / 2;
            }
        }

        private protected override int ItemsVersion => arrayProvider.Array?.Version ?? 0;

        private protected override PdfPoint GetItem(int index)
        {
            if ((index < 0) || (index >= ItemCount))
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, ItemCount - 1));
            PdfNumberCollection numbers = Numbers;
            // Point 3 reads numbers[6] as X and numbers[7] as Y.
            index *= 2;
            return new PdfPoint(numbers[index], numbers[index + 1]);
        }

        private protected override void SetItem(int index, PdfPoint item)
        {
            if ((index < 0) || (index >= ItemCount))
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, ItemCount - 1));
            PdfNumberCollection numbers = Numbers;
            index *= 2;
            numbers[index] = item.X;
            numbers[index + 1] = item.Y;
            onChangedAction?.Invoke();
        }

        private protected override void InsertItem(int index, PdfPoint item)
        {
            if ((index < 0) || (index > ItemCount))
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, ItemCount));
            // Unlike the other edits this needs an array to exist, so it obtains an editable one;
            // an index equal to ItemCount appends.
            PdfNumberCollection numbers = GetOrCreateNumbers();
            index *= 2;
            numbers.Insert(index, item.X);
            // Y goes right after the X just inserted, keeping the pair adjacent and shifting later
            // points by two positions.
            numbers.Insert(index + 1, item.Y);
            onChangedAction?.Invoke();
        }

        private protected override void RemoveItem(int index)
        {
            PdfNumberCollection numbers = Numbers;
            if (numbers != null)
            {
                index *= 2;
                // Y is removed before X; removing the higher position first leaves index still
                // pointing at X.
                numbers.RemoveAt(index + 1);
                numbers.RemoveAt(index);

                // An emptied list drops the array from the provider instead of keeping an empty
                // one, as ClearItems does.
                if (numbers.Count == 0)
                    arrayProvider.Array = null;
                onChangedAction?.Invoke();
            }
        }

        private protected override void ClearItems()
        {
            PdfNumberCollection numbers = Numbers;
            // With no array there is nothing to clear and the callback is not invoked.
            if (numbers != null)
            {
                numbers.Clear();
                ArrayProvider.Array = null;
                onChangedAction?.Invoke();
            }
        }

        private protected override int IndexOfItem(PdfPoint item)
        {
            // Linear scan over reconstructed points; it returns the first match, or -1 when
            // nothing matches or the list is empty.
            for (int i = 0; i < ItemCount; i++)
            {
                if (item.Equals(GetItem(i)))
                    return i;
            }
            return -1;
        }

        private protected override PdfPoint ConvertItem(PdfBasicObject value)
        {
            throw new NotSupportedException();
        }

        private protected override PdfBasicObject ConvertBackItem(PdfPoint item)
        {
            throw new NotSupportedException();
        }
    }
}
