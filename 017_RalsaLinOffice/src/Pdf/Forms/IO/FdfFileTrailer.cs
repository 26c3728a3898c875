using System.Diagnostics;
using RalsaLin.Office.Pdf.IO;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Office.Pdf.Forms.IO
{
    /// <summary>
    /// Represents the FDF trailer, giving the location of some special objects from anywhere inside the document.
    /// </summary>
    internal sealed class FdfFileTrailer : PdfFileObject, IPdfFileTrailer
    {
        #region Fields
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfFileObjectCollection fileObjects;
        /// <summary>
        /// Root is required and must be an indirect dictionary.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo RootEntryInfo = new PdfDictionaryEntryInfo("Root", PdfValueTypes.Dictionary, 0x1D2, PdfVersion.PDF_1_0, PdfValueOptions.Required | PdfValueOptions.Indirect);

        /// <summary>
        /// Stays -1 until SetSize is called.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int size = -1;
        #endregion


        #region Constructors
        /// <summary>
        /// Reading constructor: the read dictionary becomes the root of the given object
        /// collection.
        /// </summary>
        internal FdfFileTrailer(PdfDictionary dictionary, PdfFileObjectCollection fileObjects)
        {
            this.dictionary = dictionary;

            this.dictionary.AttachedObject = this;

            this.fileObjects = fileObjects;
            this.fileObjects.SetRoot(this.dictionary);
        }

        /// <summary>
        /// Writing constructor: starts with an empty dictionary that roots a new object collection.
        /// </summary>
        internal FdfFileTrailer(FdfFileSection fileSection)
        {
            dictionary = PdfDictionary.Create();
            dictionary.AttachedObject = this;

            fileObjects = new PdfFileObjectCollection(fileSection, dictionary);
        }
        #endregion


        #region Properties
        private protected override bool IsRoot => true;

        internal override PdfFileObjectCollection FileObjects => fileObjects;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override PdfBasicCollection Source => dictionary;

        /// <summary>
        /// Gets the trailer dictionary.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override PdfDictionary Dictionary => dictionary;
        /// <summary>
        /// Gets the document’s root dictionary.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public PdfDictionary Root
        {
            get => (PdfDictionary)dictionary[RootEntryInfo];
            internal set => dictionary[RootEntryInfo] = value;
        }
        #endregion



        #region Methods
        internal void SetSize(int value) => size = value;

        internal override void Seal() => dictionary.SetShallowReadOnly();


        /// <summary>
        /// Throws if Root is unset or not indirect.
        /// </summary>
        public override string ToString() => Messages.Format("trailer << Root={0} >>", Root.IndirectParent.Id);
        #endregion


        #region Explicits
        #region Interface_IPdfFileTrailer
        /// <summary>
        /// Gets the total number of entries in the file’s Cross-Reference Table, as defined by the combination of the original section and all update sections.
        /// Equivalent to the highest object number plus 1.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IPdfFileTrailer.Size => size;
        /// <summary>
        /// Gets the byte offset from the beginning of the file to the beginning of the previous Cross-Reference Section.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        long? IPdfFileTrailer.Prev => null;
        /// <summary>
        /// Gets the encryption dictionary that is used when decrypting the document.
        /// This entry is required when document encryption is used, but the entry is absent if the document is unencrypted.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfDictionary IPdfFileTrailer.Encrypt => null;
        /// <summary>
        /// Gets the document’s information dictionary.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfDictionary IPdfFileTrailer.Info => null;
        /// <summary>
        /// Gets the document’s file identifier.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfArray IPdfFileTrailer.ID => null;



        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfDictionary IPdfFileTrailer.Source => dictionary;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfFileObjectCollection IPdfFileTrailer.FileObjects => fileObjects;



        void IPdfFileTrailer.Seal() => Seal();
        #endregion
        #endregion
    }
}
