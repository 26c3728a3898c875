using External.Rendering.DocumentObjectModel.Tables;

namespace External.Rendering.Tables
{
  /// <summary>
  /// Render information of a pre-formatted table.
  /// </summary>
  internal sealed class TableRenderInfo : RenderInfo<PreFormattedTable, TableFormatInfo>
  {
  }
}
