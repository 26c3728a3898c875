/*
 * Links an ODT table row style to its parent's document style without creating a style of its own.
 */
using RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document.OpenDocument.Styles
{
    internal sealed class OdtTableRowStyle : OdtStyleBase<OdtTableRowStyle>
    {
        public OdtTableRowStyle(TableRowFormatData tableRowFormatData)
        {
            this.TableRowFormatData = tableRowFormatData ?? new TableRowFormatData();
        }

        public TableRowFormatData TableRowFormatData { get; set; }

        public override Style CreateStyle(DocumentModel document)
        {
            return null;
        }

        public override void Freeze()
        {
            this.TableRowFormatData.Freeze();
        }

        protected override void FillStyles(DocumentModel document, OdtReaderContext context)
        {
            var parentStyle = this.Parent?.Style;
            // Data without a style adopts the parent's style, which may be null. Data that already
            // has a style gets the parent's as its base style.
            if (this.TableRowFormatData.Style == null)
            {
                this.TableRowFormatData.Style = parentStyle;
            }
            else
            {
                this.TableRowFormatData.Style.BaseStyle = parentStyle;
            }
        }
    }
}
