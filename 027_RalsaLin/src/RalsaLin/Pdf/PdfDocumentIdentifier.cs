/*
 * Wraps the two-element PDF array that holds a document's identifier pair, with the creation
 * identifier at index 0 and the modification identifier at index 1. Create builds a new array from
 * one Guid, and the static constructor registers a factory so existing arrays can be wrapped on
 * demand. The Modification setter replaces only index 1, and ToString prints one or both
 * identifiers depending on whether they still match.
 */
namespace RalsaLin.Pdf
{
    using System;
    using System.Diagnostics;
    using RalsaLin.IO;
    using RalsaLin.Pdf.Filters;
    using RalsaLin.Pdf.IO;
    using RalsaLin.Pdf.Objects;
    internal sealed class PdfDocumentIdentifier : PdfObject
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfArray array;

        internal static PdfDocumentIdentifier Create(Guid creationGuid)
        {
            // Both slots get the same string, so a fresh identifier has equal creation and
            // modification values until Modification is set.
            PdfArray array = PdfArray.Create(2);
            var idString = creationGuid.ToPdfString();
            array.InsertValue(0, PdfFileTrailer.IDItemInfo, idString);
            array.InsertValue(1, PdfFileTrailer.IDItemInfo, idString);
            return new PdfDocumentIdentifier(array);
        }
        static PdfDocumentIdentifier()
        {
            // Lets collection code wrap an existing array in this type when an attached object is
            // requested.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromArray(array => new PdfDocumentIdentifier(array)));
        }
        private PdfDocumentIdentifier(PdfArray array)
        {
            this.array = array;

            // Linking the array back to this wrapper lets later lookups on the array return this
            // instance instead of building another.
            this.array.AttachedObject = this;
        }
        internal override PdfBasicCollection Source
        {
            get { return this.array; }
        }
        /// <summary>
        /// Every read and write goes through PdfFileTrailer.IDItemInfo, so both elements use the
        /// same typed entry rules.
        /// </summary>
        private PdfString this[int index]
        {
            get { return this.array.GetValue<PdfString>(index, PdfFileTrailer.IDItemInfo); }
            set { this.array[index, PdfFileTrailer.IDItemInfo] = value; }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfString CreationString
        {
            get { return this[0]; }
        }
        public byte[] CreationBytes
        {
            get { return this[0].Value.ToArray(); }
        }
        public Guid Creation
        {
            get { return this[0].ToGuid(); }
        }
        public byte[] ModificationBytes
        {
            get { return this[1].Value.ToArray(); }
        }
        public Guid Modification
        {
            get { return this[1].ToGuid(); }
            set
            {
                // An empty Guid is rejected, and so is a value equal to Creation, so the two
                // identifiers always differ after a successful set.
                if (value == Guid.Empty) { throw new ArgumentException("Argument cannot be empty globally unique identifier (GUID)."); }
                if (value == this.Creation) { throw new ArgumentException("Document's modification ID cannot be equal to its creation ID."); }
                this[1] = value.ToPdfString();
            }
        }
        public override string ToString()
        {
            var creation = this[0];
            var modification = this[1];
            // Equal identifiers print as one ID string; otherwise the creation and modification
            // strings are joined by a single space.
            return modification.Equals(creation) ? creation.ToIdString() : creation.ToIdString() + " " + modification.ToIdString();
        }
    }
}
