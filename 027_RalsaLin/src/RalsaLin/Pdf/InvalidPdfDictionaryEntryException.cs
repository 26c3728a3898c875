/*
 * Represents a dictionary entry whose value fails a check. It keeps the dictionary and the entry
 * descriptor, and it hands that descriptor to the base class as ValueInfo, so the help link and
 * the accepted types describe that entry.
 */
using RalsaLin.Pdf.Objects;
using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.Pdf
{
    internal sealed class InvalidPdfDictionaryEntryException : InvalidPdfValueException
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDictionaryEntryInfo EntryInfo { get; }

        public PdfDictionary Dictionary { get; }

        /// <summary>
        /// The key is read from the entry descriptor, not looked up in the dictionary, so it stays
        /// available even if the entry has since been removed.
        /// </summary>
        public PdfName Key => this.EntryInfo.Key;

        internal InvalidPdfDictionaryEntryException(string message, PdfDictionaryEntryInfo entryInfo, PdfDictionary dictionary, PdfBasicObject value) :
            base(message, value)
        {
            this.Dictionary = dictionary;
            EntryInfo = entryInfo;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected override PdfValueInfo ValueInfo => this.EntryInfo;
    }
}
