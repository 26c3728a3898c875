/*
 * Wraps an OpenFile action dictionary whose optional F entry names the file to open. Create makes
 * a new dictionary and writes the action type, and the static constructor registers a factory for
 * wrapping existing dictionaries.
 */
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Actions
{
    /// <summary>
    /// The OpenFile action, as defined in the PDF specification.
    /// </summary>
    internal sealed class PdfOpenFileAction : PdfAction
    {
        /// <summary>
        /// F is optional and accepts either a string or a dictionary.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FEntryInfo = new PdfDictionaryEntryInfo(
            "F",
            PdfValueTypes.String | PdfValueTypes.Dictionary,
            430,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional
        );

        internal static PdfOpenFileAction Create()
        {
            var @this = new PdfOpenFileAction(CreateDictionary());
            @this.Initialize();
            return @this;
        }

        static PdfOpenFileAction()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfOpenFileAction(dictionary)));
        }

        private PdfOpenFileAction(PdfDictionary dictionary)
            : base(dictionary) { }

        internal override void Initialize()
        {
            SetActionType(PdfActionType.OpenFile);
        }

        public override PdfActionType ActionType
        {
            get { return PdfActionType.OpenFile; }
        }

        public string FilePath
        {
            // Whatever F holds is handed to the file-specification helper, which turns it into a
            // string.
            get { return PdfFileSpecification.GetFileSpecificationString(dictionary[FEntryInfo]); }
            set
            {
                // Always stores the dictionary form of a file specification built from the path,
                // even if F held a plain string before.
                dictionary[FEntryInfo] = PdfFileSpecification.Create(value).Dictionary.AsSettable(false);
            }
        }
    }
}
