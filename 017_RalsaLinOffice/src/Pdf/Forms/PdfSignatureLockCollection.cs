/*
 * Presents a PDF array of dictionaries as a typed collection of PdfSignatureLock objects. Each
 * item is read as the object attached to its dictionary and written back as that dictionary. The
 * static constructor registers a factory that wraps an array in this collection, and the
 * constructor attaches the new collection to that array.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Forms
{
    internal sealed class PdfSignatureLockCollection :
        PdfCollection<PdfSignatureLock>
    {
        private PdfSignatureLockCollection(PdfArray items) : base(ItemInfo)
        {
            this.items = items;
            this.items.AttachedObject = this;
        }

        internal override PdfBasicCollection Source => items;

        internal override PdfArray Items => items;

        private protected override PdfSignatureLock ConvertItem(PdfBasicObject value)
        {
            // Every item has to be a dictionary, since any other object makes this cast throw.
            return ((PdfDictionary)value).GetOrCreateAttachedObject<PdfSignatureLock>();
        }

        private protected override PdfBasicObject ConvertBackItem(PdfSignatureLock item)
        {
            return item.Dictionary;
        }

        static PdfSignatureLockCollection()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromArray(
                    array => new PdfSignatureLockCollection(array)));
        }

        private static readonly PdfArrayItemInfo ItemInfo =
            new PdfArrayItemInfo(
                PdfValueTypes.Dictionary, 476, PdfValueOptions.Required);
        private readonly PdfArray items;
    }
}
