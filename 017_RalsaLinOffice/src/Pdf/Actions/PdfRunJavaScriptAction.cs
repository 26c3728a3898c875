/*
 * Wraps an action dictionary whose required JS entry holds script text, as either a string or a
 * stream. Create makes a new dictionary and writes the action type, and the static constructor
 * registers a factory for wrapping existing dictionaries.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Actions
{
    /// <summary>
    /// The RunJavaScriptAction action, as defined in the PDF specification.
    /// </summary>
    internal sealed class PdfRunJavaScriptAction : PdfAction
    {
        /// <summary>
        /// JS is required and accepts a string or a stream, so readers must handle both forms.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo JSEntryInfo = new PdfDictionaryEntryInfo(
            "JS",
            PdfValueTypes.String | PdfValueTypes.Stream,
            438,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Required
        );

        internal static PdfRunJavaScriptAction Create()
        {
            var @this = new PdfRunJavaScriptAction(CreateDictionary());
            @this.Initialize();
            return @this;
        }

        static PdfRunJavaScriptAction()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfRunJavaScriptAction(dictionary)));
        }

        private PdfRunJavaScriptAction(PdfDictionary dictionary)
            : base(dictionary) { }

        internal override void Initialize()
        {
            SetActionType(PdfActionType.RunJavaScript);
        }

        public override PdfActionType ActionType
        {
            get { return PdfActionType.RunJavaScript; }
        }

        public string? JavaScript
        {
            // Whatever object JS holds is converted to text by the helper, so the result is
            // nullable.
            get { return PdfStringHelper.ToText(dictionary[JSEntryInfo]); }
            set
            {
                // Null or empty script throws before the entry changes. Otherwise the helper
                // builds the stored object from the text, with a null argument and 256 passed
                // through unchanged.
                dictionary[JSEntryInfo] = string.IsNullOrEmpty(value) ? throw new ArgumentException($"Argument cannot be null or empty.")
                    : PdfStringHelper.ToTextStringOrStream(value!, null, 256);
            }
        }
    }
}
