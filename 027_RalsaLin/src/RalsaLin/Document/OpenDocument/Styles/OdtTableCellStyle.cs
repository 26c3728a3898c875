/*
 * Links an ODT table cell style to its parent's document style and creates no style of its own.
 */
using RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document.OpenDocument.Styles
{
    internal sealed class OdtTableCellStyle : OdtStyleBase<OdtTableCellStyle>
    {
        public OdtTableCellStyle(TableCellFormatData tableCellFormatData)
        {
            TableCellFormatData = tableCellFormatData ?? new TableCellFormatData();
        }

        public TableCellFormatData TableCellFormatData { get; set; }
        
        public override Style CreateStyle(DocumentModel document)
        {
            return null;
        }

        public override void Freeze()
        {
            this.TableCellFormatData.Freeze();
        }

        protected override void FillStyles(DocumentModel document, OdtReaderContext context)
        {
            var parentStyle = this.Parent?.Style;
            // Data without a style adopts the parent's style, which may be null. Data that already
            // has a style gets the parent's as its base style.
            if (this.TableCellFormatData.Style == null)
            {
                this.TableCellFormatData.Style = parentStyle;
            }
            else
            {
                this.TableCellFormatData.Style.BaseStyle = parentStyle;
            }
        }
    }
}
