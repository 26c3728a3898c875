/*
 * Presents the document information dictionary's six text entries and two date entries as typed
 * properties. Every access goes through the IPdfDictionaryProvider given to the constructor.
 * Getters use null-conditional lookups, so a missing dictionary or a missing entry reads as null.
 * Setters hand a converted value to SetProviderDictionaryEntry. The key, type and version of each
 * entry are described by one static PdfDictionaryEntryInfo at the end of the class, and Clear
 * removes the dictionary as a whole.
 */
using RalsaLin.Office.Pdf.Objects;
using System;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf
{
    [DebuggerDisplay(PdfDebuggerDisplay.ToString)]
    internal sealed class PdfDocumentInformation : PdfObject
    {

        /// <summary>
        /// Parameters dictionary.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfDictionaryProvider dictionaryProvider;

        #region providers

        internal override IPdfDictionaryProvider DictionaryProvider => dictionaryProvider;

        internal override PdfBasicCollection Source => dictionaryProvider.Dictionary;

        internal override PdfDictionary Dictionary => dictionaryProvider.Dictionary;

        #endregion
        #region constructors

        /// <summary>
        /// The provider is kept so later lookups go through it; AttachProviderDictionary links this
        /// wrapper to the dictionary the provider holds at construction time.
        /// </summary>
        internal PdfDocumentInformation(IPdfDictionaryProvider dictionaryProvider)
        {
            this.dictionaryProvider = dictionaryProvider;
            this.AttachProviderDictionary(this.dictionaryProvider.Dictionary);
        }
        #endregion
        #region public properties

        public string Title
        {
            // The same pattern applies to all six string properties. A null dictionary or an
            // absent entry yields null. A direct cast is used rather than as, so a stored value
            // that is not a PdfString throws InvalidCastException instead of reading as null.
            get => ((PdfString)this.GetProviderDictionary()?[TitleEntryInfo])?.ToString();
            // CreateOrNull turns a null string into a null entry value, and that null is what
            // SetProviderDictionaryEntry receives.
            set => this.SetProviderDictionaryEntry(TitleEntryInfo, PdfString.CreateOrNull(value));
        }

        public string Author
        {
            get => ((PdfString)this.GetProviderDictionary()?[AuthorEntryInfo])?.ToString();
            set => this.SetProviderDictionaryEntry(AuthorEntryInfo, PdfString.CreateOrNull(value));
        }

        public string Subject
        {
            get => ((PdfString)this.GetProviderDictionary()?[SubjectEntryInfo])?.ToString();
            set => this.SetProviderDictionaryEntry(SubjectEntryInfo, PdfString.CreateOrNull(value));
        }

        public string Keywords
        {
            get => ((PdfString)this.GetProviderDictionary()?[KeywordsEntryInfo])?.ToString();
            set => this.SetProviderDictionaryEntry(KeywordsEntryInfo, PdfString.CreateOrNull(value));
        }

        public string Creator
        {
            get => ((PdfString)this.GetProviderDictionary()?[CreatorEntryInfo])?.ToString();
            set => this.SetProviderDictionaryEntry(CreatorEntryInfo, PdfString.CreateOrNull(value));
        }

        public string Producer
        {
            get => ((PdfString)this.GetProviderDictionary()?[ProducerEntryInfo])?.ToString();
            set => this.SetProviderDictionaryEntry(ProducerEntryInfo, PdfString.CreateOrNull(value));
        }

        #endregion
        #region public properties

        /// <summary>
        /// Date/Time at which the document was created.
        /// </summary>
        public DateTimeOffset? CreationDate
        {
            // Unlike the string properties, the date getters use as, so an entry of another type
            // reads as null rather than throwing; a present PdfString is parsed with ToDate.
            get => (this.GetProviderDictionary()?[CreationDateEntryInfo] as PdfString)?.ToDate();
            // ToPdfString is called on the nullable value itself, so a null date is passed through
            // it as well.
            set => this.SetProviderDictionaryEntry(CreationDateEntryInfo, value.ToPdfString());
        }

        /// <summary>
        /// Date/Time at which the document was most recently modified.
        /// </summary>
        public DateTimeOffset? ModificationDate
        {
            get => (this.GetProviderDictionary()?[ModDateEntryInfo] as PdfString)?.ToDate();
            set => this.SetProviderDictionaryEntry(ModDateEntryInfo, value.ToPdfString());
        }

        #endregion
        #region public methods

        public void Clear()
        {
            // Clear drops the provider's whole dictionary rather than removing entries one by one,
            // so the next getter sees no dictionary and returns null.
            this.RemoveProviderDictionary();
        }

        #endregion
        #region Properties resolvers

        /// <summary>
        /// Each descriptor names a key and declares it as an optional String entry introduced in
        /// PDF 1.0. The eight descriptors differ only in their key.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo TitleEntryInfo = new PdfDictionaryEntryInfo("Title", PdfValueTypes.String, 558, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo AuthorEntryInfo = new PdfDictionaryEntryInfo("Author", PdfValueTypes.String, 558, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo SubjectEntryInfo = new PdfDictionaryEntryInfo("Subject", PdfValueTypes.String, 558, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo KeywordsEntryInfo = new PdfDictionaryEntryInfo("Keywords", PdfValueTypes.String, 558, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CreatorEntryInfo = new PdfDictionaryEntryInfo("Creator", PdfValueTypes.String, 558, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ProducerEntryInfo = new PdfDictionaryEntryInfo("Producer", PdfValueTypes.String, 558, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

        /// <summary>
        /// Both date keys are declared as String entries; the typed DateTimeOffset view comes only
        /// from the ToDate and ToPdfString conversions above.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CreationDateEntryInfo = new PdfDictionaryEntryInfo("CreationDate", PdfValueTypes.String, 558, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ModDateEntryInfo = new PdfDictionaryEntryInfo("ModDate", PdfValueTypes.String, 558, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

        #endregion
    }
}
