/*
 * Holds the graphic properties read for an ODF graphic style. CreateStyle returns null, so no
 * document style is made, and resolving the style only passes the parent's properties to Merge on
 * its own, once MergeWithParent has handled the parent.
 */
using SDM = RalsaLin.Office.Document.Models;
using SOM = RalsaLin.Office.Document.OpenDocument.Models;

namespace RalsaLin.Office.Document.OpenDocument.Styles
{
    internal sealed class OdtGraphicStyle : OdtStyleBase<OdtGraphicStyle>
    {
        public OdtGraphicStyle(SOM.OdtGraphicProperties properties)
        {
            // A null argument gets an empty property set, so Merge always has a target.
            Properties = properties ?? new SOM.OdtGraphicProperties();
        }

        public SOM.OdtGraphicProperties Properties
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
            if (Parent == null) return;
            Properties.Merge(Parent.Properties);
        }
    }
}
