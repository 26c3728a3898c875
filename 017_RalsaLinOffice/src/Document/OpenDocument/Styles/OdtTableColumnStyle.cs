/*
 * Holds the table column read for an ODF table column style, and a null argument becomes a new
 * TableColumn. Resolution passes the parent's column to Merge on this one and does nothing without
 * a parent. CreateStyle returns null.
 */
using SDM = RalsaLin.Office.Document.Models;
using STab = RalsaLin.Office.Document.Tables;
namespace RalsaLin.Office.Document.OpenDocument.Styles
{
    internal sealed class OdtTableColumnStyle : OdtStyleBase<OdtTableColumnStyle>
    {
        public OdtTableColumnStyle(STab.TableColumn tableColum)
        {
            TableColumn = tableColum ?? new STab.TableColumn();
        }

        public STab.TableColumn TableColumn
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
            TableColumn.Merge(Parent.TableColumn);

        }
    }
}
