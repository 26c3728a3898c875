/*
 * Holds table format data read for an ODF table style and maps it to a document-model TableStyle.
 * CreateStyle creates the style under a unique name on its first call, adds it to the document and
 * caches it on the data, so later calls return the same instance.
 */
using System.Linq;

using SDD = RalsaLin.Office.Document.StyleImplementation;
using SDM = RalsaLin.Office.Document.Models;
using SOM = RalsaLin.Office.Document.Tables;
namespace RalsaLin.Office.Document.OpenDocument.Styles
{
    internal sealed class OdtTableStyle : OdtStyleBase<OdtTableStyle>
    {
        public OdtTableStyle(SDD.TableFormatData tableCellFormatData)
        {
            TableFormatData = tableCellFormatData ?? new SDD.TableFormatData();
        }

        public SDD.TableFormatData TableFormatData
        {
            get;
            set;
        }

        public override SDM.Style CreateStyle(SDM.DocumentModel document)
        {
            if (TableFormatData.Style == null)
            {
                var tableStyle = new SOM.TableStyle(GetUniqueStyleName(document));
                document.Styles.Add(tableStyle);
                TableFormatData.Style = tableStyle;
            }
            return TableFormatData.Style; ;
        }

        public override void Freeze()
        {
            TableFormatData.Freeze();
        }

        protected override void FillStyles(SDM.DocumentModel document, OdtReaderContext context)
        {
            var style = (SOM.TableStyle)Parent?.Style;

            if (TableFormatData.Style == null)
            {
                // Frozen data is cloned before its style is set. With no parent style, the first
                // default table style in the document is used, which may be null.
                if (TableFormatData.IsFrozen) TableFormatData = TableFormatData.Clone();

                TableFormatData.Style = style ?? (SOM.TableStyle)document.Styles.FirstOrDefault(x => x.StyleType == SDM.StyleType.Table && x.Default);
            }
            else
            {
                // Data that already has its own style keeps it and takes the parent's style as its
                // base.
                TableFormatData.Style.BaseStyle = style;
            }
        }
    }
}
