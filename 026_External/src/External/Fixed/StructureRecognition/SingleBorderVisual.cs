/*
 * Represents a single border separator built from border line visuals, exposing the style, color
 * and width read once from its partition.
 */
using System.Diagnostics.CodeAnalysis;
using External.Fixed.Structure;

namespace External.Fixed.StructureRecognition
{
    internal sealed partial class SingleBorderVisual : ContainerVisual<BorderLineVisual>
    {
        /// <summary>
        /// Expects separator.Partition to be a SingleBorderPartition; the values copied here are
        /// what the Style, Color and Width properties return.
        /// </summary>
        public SingleBorderVisual(BorderLineVisual separator)
        {
            SingleBorderPartition singleBorderPart = separator.Partition as SingleBorderPartition;
            _style = singleBorderPart.Style;
            _color = singleBorderPart.Color;
            _width = singleBorderPart.Width;
        }

        public override VisualType VisualType
        {
            get { return VisualType.Separator; }
        }

        public BorderStyle Style { get { return _style; } }

        public int Color { get { return _color; } }

        public double Width { get { return _width; } }
    }
}
