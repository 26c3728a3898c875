/*
 * Describes an expected PDF value: the kinds it may take (Type), its option flags (Options and
 * SetOptions), and a page number that Link turns into a help link, with IsVersion2 letting
 * subclasses switch which help source that link targets.
 */
using System.Diagnostics;

namespace RalsaLin.Pdf.Objects
{
    internal abstract class PdfValueInfo
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int page;

        public PdfValueTypes Type { get; }
        public PdfValueOptions Options { get; }
        public PdfValueOptions SetOptions { get; }

        protected virtual bool IsVersion2
        {
            get { return false; }
        }

        public string Link
        {
            get { return Messages.GetHelpLink(page, IsVersion2); }
        }

        protected PdfValueInfo(PdfValueTypes type, PdfValueOptions options, PdfValueOptions setOptions, int page)
        {
            Type = type;
            Options = options;
            SetOptions = setOptions;
            this.page = page;
        }
    }
}
