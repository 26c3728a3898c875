/*
 * Represents a failed check on one element of a PDF array. It keeps the array, the element's index
 * and the item descriptor. The descriptor is returned to the base class as ValueInfo, so the help
 * link and the accepted types reported by the exception come from the item's own rules.
 */
using RalsaLin.Pdf.Objects;
using System;
using System.Diagnostics;

namespace RalsaLin.Pdf
{
    internal sealed class InvalidPdfArrayItemException : InvalidPdfValueException
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfArrayItemInfo ItemInfo { get; }

        public PdfArray Array { get; }

        public int Index { get; }

        internal InvalidPdfArrayItemException(string message, PdfArrayItemInfo itemInfo, PdfArray array, int index, PdfBasicObject value) :
             base(message, value)
        {
            this.ItemInfo = itemInfo;
            this.Array = array;
            this.Index = index;
        }

        /// <summary>
        /// Feeds the item descriptor to the base class, so HelpLink and ValueAppropriateTypes
        /// describe the array element.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected override PdfValueInfo ValueInfo => this.ItemInfo;
    }
}
