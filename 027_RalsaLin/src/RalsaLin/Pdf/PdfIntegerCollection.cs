/*
 * Presents a PDF array as a list of ints. The array is converted through PdfInteger in both
 * directions, and the collection registers itself as the array's attached object.
 */
using RalsaLin.Pdf.Objects;
using System.Diagnostics;

namespace RalsaLin.Pdf
{
    internal sealed class PdfIntegerCollection : PdfCollection<int>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfArray items;

        public PdfIntegerCollection(PdfArray items, PdfArrayItemInfo itemInfo = null) :
            base(itemInfo ?? PdfNumberCollection.ItemInfo)
        {
            this.items = items;
            this.items.AttachedObject = this;
        }
        internal override sealed PdfBasicCollection Source => this.items;
        internal override sealed PdfArray Items => this.items;

        /// <summary>
        /// An element that is a number but not a PdfInteger fails this cast with
        /// InvalidCastException.
        /// </summary>
        private protected override sealed int ConvertItem(PdfBasicObject value) => ((PdfInteger)value).Value;

        private protected override sealed PdfBasicObject ConvertBackItem(int item) => PdfInteger.Create(item);
    }
}
