using External.Xml;
using External.OpenXml;

namespace RalsaLin.Office.Document.OpenXml.Preservation
{
    /// <summary>
    /// Defines the preservation data from v:pagesetup
    /// </summary>
    internal sealed class PageSetupPreservationData
    {
        private string verticalAlign;

        private string paperSrc;

        private string pgBorders;
        
        /// <summary>
        /// Alignment of content on the page vertically.
        /// </summary>
        public string VAlign
        {
            get
            {
                return verticalAlign;
            }
            set
            {
                verticalAlign = value;
            }
        } 
        
        /// <summary>
        /// Supports v:paperSrc attribute of v:pagesetup
        /// </summary>
        public string PaperSrc
        {
            get
            {
                return paperSrc;
            }
            set
            {
                paperSrc = value;
            }
        }

        /// <summary>
        /// Supports o:pageborderart v:pagebordertop margin around the page, in the form [page_no];[distance],[type];[page_no];[distance],[type].
        /// </summary>
        public string PgBorders
        {
            get
            {
                return pgBorders;
            }
            set
            {
                // A null border setting is stored as "0", so the getter never returns null after a
                // set.
                pgBorders = value ?? "0";
            }
        }
    }
}
