/*
 * Holds one cell's changeable state, its merge counts, content and format, which a Cell reads
 * through. Both factories start with no merge, empty content and CellFormat.Empty; the second
 * replaces the format.
 */
namespace External.Rendering.DocumentObjectModel.Tables
{
    using System.Diagnostics;

    using External.Rendering.DocumentObjectModel;

    [DebuggerDisplay("Merge = ({MergeRight}, {MergeDown}), Content = {Content}")]
    internal sealed class CellData
    {
        /// <summary>
        /// Positive on a merge origin as the extra columns covered; negative on a covered cell as
        /// the offset back to its origin.
        /// </summary>
        public int MergeRight { get; set; }

        public int MergeDown { get; set; }

        public CellContent Content { get; set; }

        public CellFormat Format { get; set; }

        private CellData()
        {
            Content = CellContent.Empty;
            Format = CellFormat.Empty;
        }

        internal static CellData Create()
        {
            return new CellData();
        }

        internal static CellData Create(CellFormat format)
        {
            return new CellData { Format = format };
        }
    }
}
