/*
 * Holds table row format data read for an ODF style. Resolution links the data to the parent's
 * model style: data with no style of its own adopts the parent's, which may be null, and data that
 * has one gets the parent's as its base. CreateStyle returns null.
 */
using SDD = RalsaLin.Office.Document.StyleImplementation;
using SDM = RalsaLin.Office.Document.Models;

namespace RalsaLin.Office.Document.OpenDocument.Styles
{
    internal sealed class OdtTableRowStyle : OdtStyleBase<OdtTableRowStyle>
    {
        public OdtTableRowStyle(SDD.TableRowFormatData tableRowFormatData)
        {
            // Null becomes empty data, so FillStyles and Freeze always have an object to work on.
            TableRowFormatData = tableRowFormatData ?? new SDD.TableRowFormatData();
        }

        public SDD.TableRowFormatData TableRowFormatData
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
            TableRowFormatData.Freeze();
        }

        protected override void FillStyles(SDM.DocumentModel document, OdtReaderContext context)
        {
            var style = Parent?.Style;

            if (TableRowFormatData.Style == null)
            {
                TableRowFormatData.Style = style;
            }
            else
            {
                TableRowFormatData.Style.BaseStyle = style;
            }
        }
    }
}
