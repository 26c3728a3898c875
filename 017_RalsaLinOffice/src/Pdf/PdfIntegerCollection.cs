/*
 * Exposes a PDF array as a collection of int values, reading each item as a PdfInteger's Value and
 * wrapping each written int with PdfInteger.Create.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
    /// <summary>
    /// Provider for collection of integers.
    /// </summary>
    internal sealed class PdfIntegerCollection : PdfCollection<int>
    {
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly PdfArray items;

        /// <summary>
        /// Without an item info, items are checked against PdfNumberCollection.ItemInfo. The
        /// array's AttachedObject is set to this wrapper.
        /// </summary>
        public PdfIntegerCollection(PdfArray items, PdfArrayItemInfo itemInfo = null) : base(itemInfo ?? PdfNumberCollection.ItemInfo)
        {
            this.items = items;
            this.items.AttachedObject = this;
        }

        internal sealed override PdfBasicCollection Source => items;

        internal sealed override PdfArray Items => items;

        private protected sealed override int ConvertItem(PdfBasicObject value) => ((PdfInteger)value).Value;

        private protected sealed override PdfBasicObject ConvertBackItem(int item) => PdfInteger.Create(item);
    }
}
