/*
 * Generic list view over a PDF array, where the conversions between PDF objects and T are supplied
 * as delegates. The instance attaches itself to the array, so the array can lead back to this
 * view.
 */
using RalsaLin.Pdf.Objects;
using System;
using System.Diagnostics;

namespace RalsaLin.Pdf
{
    internal class PdfItemCollection<T> : PdfCollection<T>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfArray items;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Func<PdfBasicObject, T> convertItemFunc;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Func<T, PdfBasicObject> convertbackItemFunc;

        public PdfItemCollection(PdfArray items, Func<PdfBasicObject, T> convertItemFunc, Func<T, PdfBasicObject> convertBackItemFunc, PdfArrayItemInfo itemInfo = null) :
            base(itemInfo)
        {
            this.items = items;
            this.items.AttachedObject = this;
            this.convertItemFunc = convertItemFunc;
            this.convertbackItemFunc = convertBackItemFunc;
        }

        internal override sealed PdfBasicCollection Source => this.items;
        internal override sealed PdfArray Items => this.items;

        /// <summary>
        /// Both conversions call the delegates as given. A null delegate fails only when an element
        /// is first converted.
        /// </summary>
        private protected override sealed T ConvertItem(PdfBasicObject value) => this.convertItemFunc(value);
        private protected override sealed PdfBasicObject ConvertBackItem(T item) => this.convertbackItemFunc(item);
    }
}
