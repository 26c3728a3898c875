/*
 * Render information for a table, taking both its table and its format info from the same
 * TableFormatInfo.
 */
using RalsaLin.Office;
using RalsaLin.Office.Drawing;

namespace External.Rendering.Tables
{
    using External.Rendering.DocumentObjectModel.Tables;

    internal sealed class TableRenderInfo : RenderInfo<PreFormattedTable, TableFormatInfo>
    {
        public TableRenderInfo(TableFormatInfo formatInfo)
            : base(formatInfo.Table, formatInfo)
        {
        }
    }
}
