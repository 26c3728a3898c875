/*
 * Render info for a table that takes the table from its TableFormatInfo and pairs it with that
 * format info.
 */
using External.Rendering.DocumentObjectModel.Tables;

namespace External.Rendering.Tables
{
    internal sealed class TableRenderInfo : RenderInfo<PreFormattedTable, TableFormatInfo>
    {
        public TableRenderInfo(TableFormatInfo formatInfo) : base(formatInfo.Table, formatInfo)
        {
        }
    }
}
