/*
 * Presents a flat number array as an editable list of quadrilaterals, each stored as eight
 * consecutive numbers: the X and Y of point0, point1, point2 and point3 in that order, so quad i
 * occupies positions 8i to 8i+7. Reads go through Numbers, which gives null when the provider has
 * no array, so the list then counts as empty; only insertion obtains an editable array through
 * GetOrCreateNumbers. Removing the last quad or clearing sets the provider's array to null. Unlike
 * the point list, this class has no change callback.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Annotations
{
    internal sealed class PdfQuadCollection : PdfCollection<PdfQuad>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfArrayProvider arrayProvider;

        internal PdfQuadCollection(IPdfArrayProvider arrayProvider)
            : base(null)
        {
            this.arrayProvider = arrayProvider;
        }

        /// <summary>
        /// Uses the number view attached to the current array without creating one; null stands for
        /// an empty list.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfNumberCollection Numbers => arrayProvider.Array?.GetOrCreateAttachedObject<PdfNumberCollection>();

        private PdfNumberCollection GetOrCreateNumbers()
        {
            return PdfObjectExtensions.GetProviderEditableArray(this).GetOrCreateAttachedObject<PdfNumberCollection>();
        }

        internal override IPdfArrayProvider ArrayProvider => arrayProvider;

        /// <summary>
        /// One quad spans eight stored numbers, not one element, so the element-based source and
        /// the single-element conversions below throw.
        /// </summary>
        internal override PdfBasicCollection Source => throw new NotSupportedException();

        internal override PdfArray Items => arrayProvider.Array;

        private protected override int ItemCount
        {
            get
            {
                PdfNumberCollection numbers = Numbers;
                // Integer division ignores an incomplete trailing group: 20 numbers give 2 quads
                // and the last 4 numbers are not exposed.
                return numbers == null ? 0 : numbers.Count / 8;
            }
        }

        private protected override int ItemsVersion => arrayProvider.Array?.Version ?? 0;

        private protected override PdfQuad GetItem(int index)
        {
            if ((index < 0) || (index >= ItemCount))
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, ItemCount - 1));
            PdfNumberCollection numbers = Numbers;
            // Quad 2 starts at position 16; point3 then comes from numbers[22] and numbers[23].
            index *= 8;
            return new PdfQuad(new PdfPoint(numbers[index], numbers[index + 1]),
                               new PdfPoint(numbers[index + 2], numbers[index + 3]),
                               new PdfPoint(numbers[index + 4], numbers[index + 5]),
                               new PdfPoint(numbers[index + 6], numbers[index + 7]));
        }

        private protected override void SetItem(int index, PdfQuad item)
        {
            if ((index < 0) || (index >= ItemCount))
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, ItemCount - 1));
            PdfNumberCollection numbers = Numbers;
            index *= 8;
            // The eight numbers are overwritten in place, so the array length and the positions of
            // other quads are unchanged.
            numbers[index] = item.point0.X;
            numbers[index + 1] = item.point0.Y;
            numbers[index + 2] = item.point1.X;
            numbers[index + 3] = item.point1.Y;
            numbers[index + 4] = item.point2.X;
            numbers[index + 5] = item.point2.Y;
            numbers[index + 6] = item.point3.X;
            numbers[index + 7] = item.point3.Y;
        }

        private protected override void InsertItem(int index, PdfQuad item)
        {
            // Index may equal ItemCount, which appends after the last quad.
            if ((index < 0) || (index > ItemCount))
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, ItemCount));
            // Insertion is the only edit that needs an array to exist, so it obtains an editable
            // one instead of reading Numbers.
            PdfNumberCollection numbers = GetOrCreateNumbers();
            index *= 8;
            // Each value goes one position after the previous one, so the eight numbers stay
            // contiguous and later quads shift by eight.
            numbers.Insert(index, item.point0.X);
            numbers.Insert(index + 1, item.point0.Y);
            numbers.Insert(index + 2, item.point1.X);
            numbers.Insert(index + 3, item.point1.Y);
            numbers.Insert(index + 4, item.point2.X);
            numbers.Insert(index + 5, item.point2.Y);
            numbers.Insert(index + 6, item.point3.X);
            numbers.Insert(index + 7, item.point3.Y);
        }

        private protected override void RemoveItem(int index)
        {
            PdfNumberCollection numbers = Numbers;
            if (numbers != null)
            {
                index *= 8;
                // Removal runs from the highest position down, so the lower positions still refer
                // to this quad's numbers while it deletes them.
                for (int i = 7; i >= 0; i--)
                    numbers.RemoveAt(index + i);

                // An emptied list removes the array from the provider, as ClearItems does, instead
                // of keeping an empty array.
                if (numbers.Count == 0)
                    arrayProvider.Array = null;
            }
        }

        private protected override void ClearItems()
        {
            PdfNumberCollection numbers = Numbers;
            // With no array present there is nothing to clear.
            if (numbers != null)
            {
                numbers.Clear();
                ArrayProvider.Array = null;
            }
        }

        private protected override int IndexOfItem(PdfQuad item)
        {
            // Compares each reconstructed quad in order and returns the first equal one, or -1
            // when none match or the list is empty.
            for (int i = 0; i < ItemCount; i++)
            {
                if (item.Equals(GetItem(i)))
                    return i;
            }
            return -1;
        }

        private protected override PdfQuad ConvertItem(PdfBasicObject value)
        {
            throw new NotSupportedException();
        }

        private protected override PdfBasicObject ConvertBackItem(PdfQuad item)
        {
            throw new NotSupportedException();
        }
    }
}
