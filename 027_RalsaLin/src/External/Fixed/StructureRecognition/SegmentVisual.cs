/*
 * A container of content visuals that reports itself as a Segment.
 */
using External.Fixed.Structure;

namespace External.Fixed.StructureRecognition
{
    internal sealed class SegmentVisual : ContainerVisual<ContentVisual>
    {
        public override VisualType VisualType
        {
            get
            {
                return VisualType.Segment;
            }
        }
    }
}
