/*
 * Typed collection over a PDF array whose items are signature lock dictionaries. Each item is
 * converted on read to the PdfSignatureLock attached to its dictionary, and back to that
 * dictionary on write. The static constructor registers a factory that wraps an array in this
 * collection. The constructor records the wrapper as the array's attached object.
 */
using System.Diagnostics;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
    internal sealed class PdfSignatureLockCollection : PdfCollection<PdfSignatureLock>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo ItemInfo = new PdfArrayItemInfo(PdfValueTypes.Dictionary, 476, PdfValueOptions.Required);

        private readonly PdfArray items;

        static PdfSignatureLockCollection()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromArray<PdfSignatureLockCollection>(array => new PdfSignatureLockCollection(array)));
        }

        private PdfSignatureLockCollection(PdfArray items) : base(ItemInfo)
        {
            this.items = items;
            // Storing this wrapper on the array links the raw array to its typed view.
            this.items.AttachedObject = this;
        }

        internal override PdfBasicCollection Source => items;

        internal override PdfArray Items => items;

        private protected override PdfSignatureLock ConvertItem(PdfBasicObject value)
        {
            // The cast requires every item to be a dictionary. The lock object comes from
            // GetOrCreateAttachedObject on that dictionary.
            return ((PdfDictionary)value).GetOrCreateAttachedObject<PdfSignatureLock>();
        }

        private protected override PdfBasicObject ConvertBackItem(PdfSignatureLock item)
        {
            return item.Dictionary;
        }
    }
}
