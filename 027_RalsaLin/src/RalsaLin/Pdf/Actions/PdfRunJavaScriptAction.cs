/*
 * Wraps a PDF action dictionary of the RunJavaScript type, with its script held in the "JS" entry
 * as a text string or stream. The static constructor declares that entry and registers a factory,
 * so existing dictionaries can be wrapped as this type. Create builds a fresh dictionary and calls
 * Initialize, which sets the action type.
 */
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Actions
{
    internal sealed class PdfRunJavaScriptAction : PdfAction
    {
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo JSEntryInfo;

        internal static PdfRunJavaScriptAction Create()
        {
            PdfRunJavaScriptAction newAction = new PdfRunJavaScriptAction(PdfAction.CreateDictionary());
            newAction.Initialize();

            return newAction;
        }

        static PdfRunJavaScriptAction()
        {
            // The JS entry accepts either a string or a stream value and is marked as required.
            JSEntryInfo = new PdfDictionaryEntryInfo("JS", PdfValueTypes.String | PdfValueTypes.Stream, 438, PdfVersion.PDF_1_0, PdfValueOptions.Required);

            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfRunJavaScriptAction>(delegate(PdfDictionary dictionary)
            {
                return new PdfRunJavaScriptAction(dictionary);
            }));
        }

        private PdfRunJavaScriptAction(PdfDictionary dictionary) : base(dictionary)
        {
        }

        internal override void Initialize()
        {
            SetActionType(PdfActionType.RunJavaScript);
        }

        public override PdfActionType ActionType
        {
            get { return PdfActionType.RunJavaScript; }
        }

        public string JavaScript
        {
            get { return PdfStringHelper.ToText(dictionary[JSEntryInfo]); }
            // Null or empty scripts are rejected, so a script set through this property is never
            // blank. Other values are converted by PdfStringHelper into a text string or a stream.
            set { dictionary[JSEntryInfo] = value != null && value.Length != 0 ? PdfStringHelper.ToTextStringOrStream(value, null, 256) : throw new System.ArgumentException("Argument cannot be null or empty."); }
        }
    }
}
