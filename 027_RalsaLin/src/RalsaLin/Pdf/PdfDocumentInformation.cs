/*
 * Exposes the document information dictionary's text and date entries as nullable properties. It
 * works through an IPdfDictionaryProvider instead of owning a dictionary, so Source and Dictionary
 * both resolve through the provider. Getters use null-conditional access on GetProviderDictionary,
 * so a missing dictionary or a missing entry reads as null. Setters hand the converted value to
 * SetProviderDictionaryEntry, and Clear drops the whole dictionary through
 * RemoveProviderDictionary. The static entry descriptors at the end supply each key and its
 * expected value type.
 */
namespace RalsaLin.Pdf
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using RalsaLin.Pdf.IO;
    using RalsaLin.Pdf.Objects;
    internal sealed class PdfDocumentInformation : PdfObject
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfDictionaryProvider dictionaryProvider;
        internal override IPdfDictionaryProvider DictionaryProvider
        {
            get { return this.dictionaryProvider; }
        }
        internal override PdfBasicCollection Source
        {
            get { return this.dictionaryProvider.Dictionary; }
        }
        internal override PdfDictionary Dictionary
        {
            get { return this.dictionaryProvider.Dictionary; }
        }


        /// <summary>
        /// The provider's current dictionary is attached at construction; later reads and writes go
        /// through the provider helpers rather than a stored dictionary reference.
        /// </summary>
        internal PdfDocumentInformation(IPdfDictionaryProvider dictionaryProvider)
        {
            this.dictionaryProvider = dictionaryProvider;
            this.AttachProviderDictionary(this.dictionaryProvider.Dictionary);
        }
        public string Title
        {
            // The direct cast throws if the entry holds a non-string object, while the two date
            // getters use as and return null in that case; the same holds for the five text
            // getters below.
            get { return ((PdfString)this.GetProviderDictionary()?[TitleEntryInfo])?.ToString(); }
            // The string passes through PdfString.CreateOrNull before it is written to the
            // provider dictionary; the other text setters follow the same pattern.
            set { this.SetProviderDictionaryEntry(TitleEntryInfo, PdfString.CreateOrNull(value)); }
        }
        public string Author
        {
            get { return ((PdfString)this.GetProviderDictionary()?[AuthorEntryInfo])?.ToString(); }
            set { this.SetProviderDictionaryEntry(AuthorEntryInfo, PdfString.CreateOrNull(value)); }
        }
        public string Subject
        {
            get { return ((PdfString)this.GetProviderDictionary()?[SubjectEntryInfo])?.ToString(); }
            set { this.SetProviderDictionaryEntry(SubjectEntryInfo, PdfString.CreateOrNull(value)); }
        }
        public string Keywords
        {
            get { return ((PdfString)this.GetProviderDictionary()?[KeywordsEntryInfo])?.ToString(); }
            set { this.SetProviderDictionaryEntry(KeywordsEntryInfo, PdfString.CreateOrNull(value)); }
        }
        public string Creator
        {
            get { return ((PdfString)this.GetProviderDictionary()?[CreatorEntryInfo])?.ToString(); }
            set { this.SetProviderDictionaryEntry(CreatorEntryInfo, PdfString.CreateOrNull(value)); }
        }
        public string Producer
        {
            get { return ((PdfString)this.GetProviderDictionary()?[ProducerEntryInfo])?.ToString(); }
            set { this.SetProviderDictionaryEntry(ProducerEntryInfo, PdfString.CreateOrNull(value)); }
        }
        public DateTimeOffset? CreationDate
        {
            // A missing entry or a non-string entry yields null; otherwise ToDate converts the
            // stored string into a DateTimeOffset.
            get { return (this.GetProviderDictionary()?[CreationDateEntryInfo] as PdfString)?.ToDate(); }
            // The nullable date is converted with ToPdfString, and the result is stored under the
            // CreationDate key.
            set { this.SetProviderDictionaryEntry(CreationDateEntryInfo, value.ToPdfString()); }
        }
        public DateTimeOffset? ModificationDate
        {
            get { return (this.GetProviderDictionary()?[ModDateEntryInfo] as PdfString)?.ToDate(); }
            set { this.SetProviderDictionaryEntry(ModDateEntryInfo, value.ToPdfString()); }
        }
        /// <summary>
        /// All eight descriptors declare an optional string entry with the same version and number
        /// arguments; only the key differs, and the key text is what appears in the dictionary, for
        /// example ModDate for ModificationDate.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo TitleEntryInfo = new PdfDictionaryEntryInfo("Title", PdfValueTypes.String, 558, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo AuthorEntryInfo = new PdfDictionaryEntryInfo("Author", PdfValueTypes.String, 558, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo SubjectEntryInfo = new PdfDictionaryEntryInfo("Subject", PdfValueTypes.String, 558, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo KeywordsEntryInfo = new PdfDictionaryEntryInfo("Keywords", PdfValueTypes.String, 558, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CreatorEntryInfo = new PdfDictionaryEntryInfo("Creator", PdfValueTypes.String, 558, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ProducerEntryInfo = new PdfDictionaryEntryInfo("Producer", PdfValueTypes.String, 558, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CreationDateEntryInfo = new PdfDictionaryEntryInfo("CreationDate", PdfValueTypes.String, 558, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ModDateEntryInfo = new PdfDictionaryEntryInfo("ModDate", PdfValueTypes.String, 558, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        /// <summary>
        /// Clear removes the provider's dictionary as a whole rather than clearing its entries one
        /// by one.
        /// </summary>
        public void Clear()
        {
            this.RemoveProviderDictionary();
        }
    }
}
