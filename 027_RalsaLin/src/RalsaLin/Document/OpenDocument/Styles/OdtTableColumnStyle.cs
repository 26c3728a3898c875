/*
 * Carries table column settings for an ODT style and creates no document style. When filled, it
 * merges the parent's column settings into its own.
 */
using RalsaLin.Document.Tables;

namespace RalsaLin.Document.OpenDocument.Styles
{
    internal sealed class OdtTableColumnStyle : OdtStyleBase<OdtTableColumnStyle>
    {
        public OdtTableColumnStyle(TableColumn tableColum)
        {
            // A null column is replaced by a new TableColumn.
            this.TableColumn = tableColum ?? new TableColumn();
        }

        public TableColumn TableColumn { get; set; }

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
            this.TableColumn.Merge(this.Parent.TableColumn);
        }
    }
}
