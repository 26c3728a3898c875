/*
 * Holds table cell format data read for an ODF style. Resolution links the data to the parent's
 * model style: data with no style of its own adopts the parent's, which may be null, and data that
 * has one gets the parent's as its base style. CreateStyle returns null.
 */
using SDD = RalsaLin.Office.Document.StyleImplementation;
using SDM = RalsaLin.Office.Document.Models;

namespace RalsaLin.Office.Document.OpenDocument.Styles
{
    internal sealed class OdtTableCellStyle : OdtStyleBase<OdtTableCellStyle>
    {
        public OdtTableCellStyle(SDD.TableCellFormatData tableCellFormatData)
        {
            // Null becomes empty data, so FillStyles and Freeze always have an object to work on.
            TableCellFormatData = tableCellFormatData ?? new SDD.TableCellFormatData();
        }

        public SDD.TableCellFormatData TableCellFormatData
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
            TableCellFormatData.Freeze();
        }

        protected override void FillStyles(SDM.DocumentModel document, OdtReaderContext context)
        {
            var style = Parent?.Style;

            if (TableCellFormatData.Style == null)
            {
                TableCellFormatData.Style = style;
            }
            else
            {
                TableCellFormatData.Style.BaseStyle = style;
            }
        }
    }
}
