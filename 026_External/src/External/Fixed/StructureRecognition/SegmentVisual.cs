/*
 * A container of content visuals that reports itself as a segment visual.
 */
using System.Diagnostics.CodeAnalysis;

namespace External.Fixed.StructureRecognition
{
    internal sealed class SegmentVisual : ContainerVisual<ContentVisual>
    {
        public override VisualType VisualType
        {
            get { return VisualType.Segment; }
        }
    }
}
