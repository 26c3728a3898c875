/*
 * Holds a paper width and height that callers can set, plus page margins that can only be read.
 */
namespace RalsaLin.Office.Document.Rtf
{
    internal sealed class RtfDocumentFormat {
        private double paperWidth;
        private double paperHeight;
        private readonly PageMargins pageMargins;
        public double PaperWidth { get; set; }
        public double PaperHeight { get; set; }
        /// <summary>
        /// Has no setter, so callers can read the margins object but cannot replace it.
        /// </summary>
        public PageMargins PageMargins { get; }
    }
}
