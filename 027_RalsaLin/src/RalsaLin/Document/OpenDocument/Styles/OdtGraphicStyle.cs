/*
 * Holds the graphic properties of an ODT style and creates no document style. When filled, it
 * merges its parent's properties into its own.
 */
using RalsaLin.Document.OpenDocument.Models;

namespace RalsaLin.Document.OpenDocument.Styles
{
    internal sealed class OdtGraphicStyle : OdtStyleBase<OdtGraphicStyle>
    {
        public OdtGraphicStyle(OdtGraphicProperties properties)
        {
            // A null argument is replaced by an empty property set.
            this.Properties = properties ?? new OdtGraphicProperties();
        }

        public OdtGraphicProperties Properties { get; set; }

        public override Style CreateStyle(DocumentModel document)
        {
            return null;
        }

        public override void Freeze()
        {
        }

        protected override void FillStyles(DocumentModel document, OdtReaderContext context)
        {
            if (this.Parent == null) return;
            this.Properties.Merge(this.Parent.Properties);
        }
    }
}
