/*
 * A border built from one or more parallel border lines. The constructor seeds it with a single
 * line and that line's bounds. The style is derived from how many lines it holds, and colour and
 * width are read from the first line.
 */
using System;
using System.Linq;
using External.Fixed.Structure;

namespace External.Fixed.StructureRecognition
{
    internal sealed class SingleBorderVisual : ContainerVisual<BorderLineVisual>
    {
        public SingleBorderVisual(BorderLineVisual separator)
        {
            this.Children.Add(separator);
            this.Bounds = separator.Bounds;
        }

        public override VisualType VisualType
        {
            get
            {
                return VisualType.SingleBorder;
            }
        }

        public BorderStyle Style
        {
            get
            {
                // One, two or three lines map to Single, Double or Triple. Any other count,
                // including four or more, gives None.
                switch (this.Children.Count)
                {
                    case 1:
                        return BorderStyle.Single;
                    case 2:
                        return BorderStyle.Double;
                    case 3:
                        return BorderStyle.Triple;
                    default:
                        return BorderStyle.None;
                }
            }
        }

        public int Color
        {
            get
            {
                // The constructor always adds a line, so index 0 exists unless children are later
                // removed.
                return this.Children[0].Color;
            }
        }

        public double Width
        {
            get
            {
                // Width is rounded to one decimal place, so 1.26 becomes 1.3.
                return Math.Round(this.Children[0].Width, 1);
            }
        }
    }
}
