/*
 * Holds the text column collection read for an ODF section style, and a null argument becomes new
 * TextColumnCollection(1). It makes no document style, so CreateStyle returns null, and Freeze and
 * FillStyles have empty bodies.
 */
using SDM = RalsaLin.Office.Document.Models;


namespace RalsaLin.Office.Document.OpenDocument.Styles
{
    internal sealed class OdtSectionStyle : OdtStyleBase<OdtSectionStyle>
    {
        public OdtSectionStyle(SDM.TextColumnCollection tableCellFormat)
        {
            TextColumnCollection = tableCellFormat ?? new SDM.TextColumnCollection(1);
        }

        public SDM.TextColumnCollection TextColumnCollection
        {
            get;
            set;
        }

        public override SDM.Style CreateStyle(SDM.DocumentModel document)
        {
            return null;
        }

        public override void Freeze()
        {
            
        }

        protected override void FillStyles(SDM.DocumentModel document, OdtReaderContext context)
        {
            
        }
    }
}
