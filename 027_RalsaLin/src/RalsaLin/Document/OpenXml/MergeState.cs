/*
 * Holds a table cell's vertical and horizontal merge markers together with how many grid columns
 * the cell spans.
 */
using RalsaLin.Document.OpenXml;

namespace RalsaLin.Document.OpenXml
{
    internal struct MergeState
    {
        private readonly Merge vMerge;
        private readonly Merge hMerge;
        private readonly int gridSpan;

        public MergeState(Merge vMerge, Merge hMerge, int gridSpan)
        {
            this.vMerge = vMerge;
            this.hMerge = hMerge;
            // The span is stored minus one, so a default-constructed value reports GridSpan 1. A
            // span of 3 is stored as 2 and read back as 3.
            this.gridSpan = gridSpan - 1;
        }

        public Merge VMerge { get { return vMerge; } }
        public Merge HMerge { get { return hMerge; } }
        public int GridSpan { get { return gridSpan + 1; } }
    }
}
