/*
 * Maps an ODT table style to a document TableStyle. CreateStyle adds one uniquely named style and
 * caches it in the table data. FillStyles links that style to the parent's style or to the
 * document's default table style.
 */
using System.Linq;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tables;

namespace RalsaLin.Document.OpenDocument.Styles
{
    internal sealed class OdtTableStyle : OdtStyleBase<OdtTableStyle>
    {
        public OdtTableStyle(TableFormatData tableCellFormatData)
        {
            this.TableFormatData = tableCellFormatData ?? new TableFormatData();
        }

        public TableFormatData TableFormatData { get; set; }

        public override Style CreateStyle(DocumentModel document)
        {
            // Later calls return the cached style without adding another.
            if (this.TableFormatData.Style == null)
            {
                var style = new TableStyle(this.GetUniqueStyleName(document));
                document.Styles.Add(style);
                this.TableFormatData.Style = style;
            }

            return this.TableFormatData.Style;
        }

        public override void Freeze()
        {
            this.TableFormatData.Freeze();
        }

        protected override void FillStyles(DocumentModel document, OdtReaderContext context)
        {
            var parentStyle = (TableStyle)this.Parent?.Style;
            // Data without a style is cloned first if frozen, then takes the parent's style or the
            // document's default table style, which may be null. A style already set gets the
            // parent's as its base.
            if (this.TableFormatData.Style == null)
            {
                if (this.TableFormatData.IsFrozen) this.TableFormatData = this.TableFormatData.Clone();
                this.TableFormatData.Style = parentStyle ?? (TableStyle)document.Styles
                    .FirstOrDefault(x => x.StyleType == StyleType.Table && x.Default);
            }
            else
            {
                this.TableFormatData.Style.BaseStyle = parentStyle;
            }
        }
    }
}
