/*
 * Presents a flat array of numbers, held by an array provider, as a list of quads, using eight
 * numbers per quad: X then Y for each of four points. Reads go through Numbers, which is null
 * while the provider has no array, so the count is then zero. Inserts create the array on demand,
 * and removing the last quad or clearing sets the provider's array back to null. Quads are built
 * from the numbers directly, so the object-conversion members and Source throw
 * NotSupportedException.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Forms;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Annotations
{
    internal sealed class PdfQuadCollection : PdfCollection<PdfQuad>
    {
        #region Constructors

        /// <summary>
        /// The provider is the only state kept here, and every member reads the current array from
        /// it on each call.
        /// </summary>
        internal PdfQuadCollection(IPdfArrayProvider arrayProvider)
            : base(null)
        {
            this.arrayProvider = arrayProvider;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Null whenever the provider has no array, so each reader must check for null before using
        /// it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfNumberCollection Numbers => arrayProvider.Array?.GetOrCreateAttachedObject<PdfNumberCollection>();

        #endregion

        #region Methods

        /// <summary>
        /// Unlike Numbers, this makes sure an editable array exists, which is why InsertItem is its
        /// only caller.
        /// </summary>
        private PdfNumberCollection GetOrCreateNumbers() => PdfObjectExtensions.GetProviderEditableArray(this).GetOrCreateAttachedObject<PdfNumberCollection>();

        #endregion

        #region PdfCollection<PdfQuad>

        internal override IPdfArrayProvider ArrayProvider => arrayProvider;
        internal override PdfBasicCollection Source => throw new NotSupportedException();
        internal override PdfArray Items => arrayProvider.Array;
        /// <summary>
        /// Integer division drops any trailing partial quad: 17 numbers give 2 quads, and the 17th
        /// number is ignored. With no array the count is 0.
        /// </summary>
        private protected override int ItemCount
        {
            get
            {
                PdfNumberCollection numbers;
                return
                    (numbers = Numbers) != null ?
                        numbers.Count / 8 :
                        0;
            }
        }
        /// <summary>
        /// Reports 0 while no array is attached.
        /// </summary>
        private protected override int ItemsVersion => arrayProvider.Array?.Version ?? 0;
        /// <summary>
        /// Shifting left by 3 multiplies by 8, so index 2 reads numbers 16 to 23 as four X/Y pairs.
        /// </summary>
        private protected override PdfQuad GetItem(int index)
        {
            if (index < 0 || index >= ItemCount)
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, ItemCount - 1));

            var numbers = Numbers;
            index <<= 3;
            return new PdfQuad(
                new PdfPoint(numbers[index], numbers[index + 1]),
                new PdfPoint(numbers[index + 2], numbers[index + 3]),
                new PdfPoint(numbers[index + 4], numbers[index + 5]),
                new PdfPoint(numbers[index + 6], numbers[index + 7]));
        }
        /// <summary>
        /// Overwrites the eight numbers in place, so the count stays the same.
        /// </summary>
        private protected override void SetItem(int index, PdfQuad item)
        {
            if (index < 0 || index >= ItemCount)
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, ItemCount - 1));

            var values = Numbers;
            index <<= 3; // 4 points == 8 numbers
            values[index] = item.point0.X;
            values[index + 1] = item.point0.Y;
            values[index + 2] = item.point1.X;
            values[index + 3] = item.point1.Y;
            values[index + 4] = item.point2.X;
            values[index + 5] = item.point2.Y;
            values[index + 6] = item.point3.X;
            values[index + 7] = item.point3.Y;
        }
        /// <summary>
        /// Index may equal ItemCount, which appends. Each number goes to the next position after
        /// the previous one, so the quad ends up at index*8 through index*8+7 in point order.
        /// </summary>
        private protected override void InsertItem(int index, PdfQuad item)
        {
            if (index < 0 || index > ItemCount)
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, ItemCount));

            var values = GetOrCreateNumbers();
            index <<= 3; // 4 points == 8 numbers
            values.Insert(index, item.point0.X);
            values.Insert(index + 1, item.point0.Y);
            values.Insert(index + 2, item.point1.X);
            values.Insert(index + 3, item.point1.Y);
            values.Insert(index + 4, item.point2.X);
            values.Insert(index + 5, item.point2.Y);
            values.Insert(index + 6, item.point3.X);
            values.Insert(index + 7, item.point3.Y);
        }
        /// <summary>
        /// Removes from the highest offset down, so each earlier index+i still points at the
        /// intended number. Once the last quad is gone, the array is detached from the provider.
        /// </summary>
        private protected override void RemoveItem(int index)
        {
            var values = Numbers;
            if (values != null)
            {
                index <<= 3; // 4 points == 8 numbers
                for (int i = 7; i >= 0; i--)
                {
                    values.RemoveAt(index + i);
                }
                if (values.Count == 0)
                    arrayProvider.Array = null;
            }
        }
        /// <summary>
        /// ArrayProvider returns the same provider field, so this detaches the array just as
        /// RemoveItem does.
        /// </summary>
        private protected override void ClearItems()
        {
            var values = Numbers;
            if (values != null)
            {
                values.Clear();
                ArrayProvider.Array = null;
            }
        }
        /// <summary>
        /// Linear scan that rebuilds each quad and returns the first equal one, or -1 when none
        /// matches.
        /// </summary>
        private protected override int IndexOfItem(PdfQuad item)
        {
            for (int i = 0; i < ItemCount; i++)
            {
                if (item.Equals(GetItem(i)))
                    return i;
            }
            return -1;
        }
        private protected override PdfQuad ConvertItem(PdfBasicObject value) => throw new NotSupportedException();
        private protected override PdfBasicObject ConvertBackItem(PdfQuad item) => throw new NotSupportedException();

        #endregion

        #region Data

        /// <summary>
        /// Supplies the backing number array. Its Array can be replaced or set to null by
        /// RemoveItem and ClearItems.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfArrayProvider arrayProvider;

        #endregion
    }
}
