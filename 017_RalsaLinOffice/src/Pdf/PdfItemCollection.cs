/*
 * Adapts a PDF array to a collection of any T by handing each item conversion to caller-supplied
 * functions, so one class serves element types that have no dedicated collection.
 */
using System;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
    /// <summary>
    /// Provider for collection of generic objects.
    /// </summary>
    internal class PdfItemCollection<T> : PdfCollection<T>
    {
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly PdfArray items;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private Func<PdfBasicObject, T> convertItemFunc;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private Func<T, PdfBasicObject> convertbackItemFunc;

        /// <summary>
        /// Unlike the integer and number collections, a null itemInfo is passed to the base as is.
        /// The array's AttachedObject is set to this wrapper, and the two functions are stored as
        /// given and invoked on every item read and write.
        /// </summary>
        public PdfItemCollection(PdfArray items, Func<PdfBasicObject, T> convertItemFunc, Func<T, PdfBasicObject> convertBackItemFunc, PdfArrayItemInfo itemInfo = null) : base(itemInfo)
        {
            this.items = items;
            this.items.AttachedObject = this;

            this.convertItemFunc = convertItemFunc;
            this.convertbackItemFunc = convertBackItemFunc;
        }

        internal sealed override PdfBasicCollection Source => items;

        internal sealed override PdfArray Items => items;

        private protected sealed override T ConvertItem(PdfBasicObject value) => convertItemFunc(value);

        private protected sealed override PdfBasicObject ConvertBackItem(T item) => convertbackItemFunc(item);
    }
}
