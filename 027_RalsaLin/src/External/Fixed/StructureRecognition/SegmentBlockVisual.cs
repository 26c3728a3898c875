/*
 * A container of segment visuals that reports itself as a Block.
 */
using External.Fixed.Structure;

namespace External.Fixed.StructureRecognition
{
    internal sealed class SegmentBlockVisual : ContainerVisual<SegmentVisual>
    {
        public override VisualType VisualType
        {
            get
            {
                return VisualType.Block;
            }
        }
    }
}
