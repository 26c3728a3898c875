/*
 * A container of segment visuals that reports itself as a segment block.
 */
using System.Diagnostics.CodeAnalysis;

namespace External.Fixed.StructureRecognition
{
    internal sealed class SegmentBlockVisual : ContainerVisual<SegmentVisual>
    {
        public override VisualType VisualType
        {
            get { return VisualType.SegmentBlock; }
        }
    }
}
