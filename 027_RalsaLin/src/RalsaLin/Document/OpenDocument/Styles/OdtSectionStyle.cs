/*
 * Carries the text column layout of an ODT section style, a single column when none is given. It
 * creates no document style and freezes or inherits nothing.
 */
namespace RalsaLin.Document.OpenDocument.Styles
{
    internal sealed class OdtSectionStyle : OdtStyleBase<OdtSectionStyle>
    {
        public OdtSectionStyle(TextColumnCollection tableCellFormat)
        {
            this.TextColumnCollection = tableCellFormat ?? new TextColumnCollection(1);
        }

        public TextColumnCollection TextColumnCollection { get; set; }
        
        public override Style CreateStyle(DocumentModel document)
        {
            return null;
        }

        public override void Freeze()
        {
        }

        protected override void FillStyles(DocumentModel document, OdtReaderContext context)
        {
        }
    }
}
