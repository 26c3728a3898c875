/*
 * Wraps an action dictionary whose required URI entry holds the address to open, read and written
 * as an ASCII-encoded PDF string. Create makes a new dictionary and writes the action type, and
 * the static constructor registers a factory for wrapping existing dictionaries.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Actions
{
    /// <summary>
    /// The OpenWebLink action, as defined in the PDF specification.
    /// </summary>
    internal sealed class PdfOpenWebLinkAction : PdfAction
    {
        /// <summary>
        /// URI accepts only a string and is required.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo URIEntryInfo = new PdfDictionaryEntryInfo(
            "URI",
            PdfValueTypes.String,
            432,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Required
        );

        internal static PdfOpenWebLinkAction Create()
        {
            var @this = new PdfOpenWebLinkAction(CreateDictionary());
            @this.Initialize();
            return @this;
        }

        static PdfOpenWebLinkAction()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfOpenWebLinkAction(dictionary)));
        }

        private PdfOpenWebLinkAction(PdfDictionary dictionary)
            : base(dictionary) { }

        internal override void Initialize()
        {
            SetActionType(PdfActionType.OpenWebLink);
        }

        public override PdfActionType ActionType
        {
            get { return PdfActionType.OpenWebLink; }
        }

        /// <remarks>
        /// Uniform Resource Locator for the document to be opened, stored as an ASCII string.
        /// </remarks>
        public string Url
        {
            // The entry is fetched as a PdfString and decoded as ASCII. What happens when it is
            // absent depends on GetValue.
            get { return dictionary.GetValue<PdfString>(URIEntryInfo).ToString(Text.PdfEncoding.ASCII); }
            set
            {
                // Null or empty input is rejected before anything is written, so the existing URI
                // stays in place. The exception names no parameter.
                if (string.IsNullOrEmpty(value))
                    throw new ArgumentException($"Argument cannot be null or empty.");

                // Stored in literal string form with ASCII encoding, which matches the getter's
                // decoding.
                dictionary[URIEntryInfo] = PdfString.Create(
                    value, Text.PdfEncoding.ASCII, PdfStringForm.Literal
                );
            }
        }
    }
}
