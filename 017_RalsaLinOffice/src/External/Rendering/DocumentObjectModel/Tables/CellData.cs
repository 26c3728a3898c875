/*
 * Holds the mutable state a Cell reads: the two signed merge offsets, the content and the format.
 */
using System.Diagnostics;

namespace External.Rendering.DocumentObjectModel.Tables
{
    [DebuggerDisplay("Merge = ({MergeRight}, {MergeDown}), Content = {Content}")]
    internal sealed class CellData
    {
        /// <summary>
        /// Content and format start as their Empty singletons and both offsets at 0, which is an
        /// unmerged empty cell.
        /// </summary>
        private CellData()
        {
            Content = CellContent.Empty;
            Format = CellFormat.Empty;
        }

        public int MergeRight { get; set; }
        public int MergeDown { get; set; }
        public CellContent Content { get; set; }
        public CellFormat Format { get; set; }

        internal static CellData Create()
        {
            return new CellData();
        }

        /// <summary>
        /// Only the format differs from the default; the merge offsets stay 0.
        /// </summary>
        internal static CellData Create(CellFormat format)
        {
            return new CellData { Format = format };
        }
    }
}
