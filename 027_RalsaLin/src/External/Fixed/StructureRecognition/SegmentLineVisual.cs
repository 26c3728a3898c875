/*
 * A container of segment visuals that reports itself as a Line.
 */
using External.Fixed.Structure;

namespace External.Fixed.StructureRecognition
{
    internal sealed class SegmentLineVisual : ContainerVisual<SegmentVisual>
    {
        public override VisualType VisualType
        {
            get
            {
                return VisualType.Line;
            }
        }
    }
}
