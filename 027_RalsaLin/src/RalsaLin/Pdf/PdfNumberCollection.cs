/*
 * Presents a PDF array as a list of doubles. Each element must be a number. The static constructor
 * registers a factory, so a bare PdfArray can have a number collection created as its attached
 * object.
 */
using RalsaLin.Pdf.Objects;
using System.Diagnostics;

namespace RalsaLin.Pdf
{
    internal sealed class PdfNumberCollection : PdfCollection<double>
    {
        /// <summary>
        /// Shared with PdfIntegerCollection as its default item rule.
        /// </summary>
        internal static readonly PdfArrayItemInfo ItemInfo = new PdfArrayItemInfo(PdfValueTypes.Number,
                0, PdfValueOptions.Required);
               
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly PdfArray items;

        /// <summary>
        /// Registration happens only once this type is first touched. Until then, the factory is
        /// not available to PdfBasicCollection.
        /// </summary>
        static PdfNumberCollection()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromArray((PdfArray array) => new PdfNumberCollection(array)));
        }

        public PdfNumberCollection(PdfArray items, PdfArrayItemInfo itemInfo = null) :
            base(itemInfo ?? ItemInfo)
        {
            this.items = items;
            // Attaching here links the array back to this wrapper.
            this.items.AttachedObject = this;
        }

        internal override sealed PdfBasicCollection Source => this.items;

        internal override sealed PdfArray Items => this.items;

        /// <summary>
        /// Elements are read through PdfNumber, so integer and real values both come back as
        /// doubles.
        /// </summary>
        private protected override sealed double ConvertItem(PdfBasicObject value) => ((PdfNumber)value).Value;

        private protected override sealed PdfBasicObject ConvertBackItem(double item) => PdfNumber.Create(item);
    }
}
