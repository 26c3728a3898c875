/*
 * Gives callers one PdfArray property over two sources: an entry in a PdfObject's dictionary, or a
 * fixed PdfArray instance. The Create overloads pick the implementation. The entry-based one reads
 * through Source.Dictionary and writes through an editable dictionary obtained only when needed.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
    internal abstract class PdfArrayProvider : IPdfArrayProvider
    {
        private readonly PdfDictionaryEntryInfo entryInfo;

        protected PdfArrayProvider(PdfDictionaryEntryInfo entryInfo) => this.entryInfo = entryInfo;

        public static IPdfArrayProvider Create(PdfObject source, PdfDictionaryEntryInfo entryInfo) => new PdfArrayEntryProvider(source, entryInfo);

        public static IPdfArrayProvider Create(PdfArray array) => new PdfArrayInstanceProvider(array);

        #region Members

        protected abstract PdfObject Source { get; }

        protected virtual PdfDictionary SourceDictionary => Source.Dictionary;

        /// <summary>
        /// Falls back to Source.GetProviderEditableDictionary only when the source has no
        /// dictionary yet, so reading never creates one.
        /// </summary>
        protected virtual PdfDictionary GetEditableSourceDictionary() => SourceDictionary ?? Source.GetProviderEditableDictionary();

        public PdfArray Array
        {
            get => (PdfArray)SourceDictionary?[entryInfo];
            set
            {
                // Assigning null with no dictionary does nothing; for a required entry it empties
                // the existing array instead of removing the entry.
                if (value == null)
                {
                    if (SourceDictionary == null)
                        return;

                    if ((entryInfo.SetOptions & PdfValueOptions.Required) != 0)
                    {
                        Array?.Clear();
                        return;
                    }
                }

                // Reached for any non-null value, and for null on an optional entry, which is then
                // written as null.
                GetEditableSourceDictionary()[entryInfo] = value;
            }
        }
        #endregion

        private sealed class PdfArrayEntryProvider : PdfArrayProvider
        {
            private readonly PdfObject source;

            public PdfArrayEntryProvider(PdfObject source, PdfDictionaryEntryInfo entryInfo)
                : base(entryInfo) => this.source = source;

            protected override PdfObject Source => source;
        }

        private sealed class PdfArrayInstanceProvider : IPdfArrayProvider
        {
            private readonly PdfArray array;

            public PdfArrayInstanceProvider(PdfArray array) => this.array = array;

            #region Members

            #region Members

            public PdfArray Array
            {
                get => array;
                // The held array is fixed, so replacing it is rejected.
                set => throw new System.NotSupportedException();
            }
            #endregion

            #endregion
        }
    }
}
