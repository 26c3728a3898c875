/*
 * A container of segment visuals that reports itself as a segment line.
 */
using System.Diagnostics.CodeAnalysis;

namespace External.Fixed.StructureRecognition
{
    internal sealed class SegmentLineVisual : ContainerVisual<SegmentVisual>
    {
        public override VisualType VisualType
        {
            get { return VisualType.SegmentLine; }
        }
    }
}
