/*
 * A rectangle content visual that contributes no text and defines an ordering for sorting
 * rectangles.
 */
using System;
using System.Diagnostics.CodeAnalysis;

namespace External.Fixed.StructureRecognition
{
    internal sealed class RectangleVisual : ContentVisual, IComparable<RectangleVisual>
    {
        public int Color { get; private set; }

        public override VisualType VisualType
        {
            get
            {
                return VisualType.Rectangle;
            }
        }

        public override string ToText()
        {
            return string.Empty;
        }

        public override string ToString()
        {
            return string.Empty;
        }
        /// <summary>
        /// Orders by SureRectangleId, then Color, then Top, then Left, so rectangles sharing an id
        /// and color sort top to bottom and left to right.
        /// </summary>
        public int CompareTo(RectangleVisual other)
        {
            return this.SureRectangleId != other.SureRectangleId ? 
                this.SureRectangleId - other.SureRectangleId : this.Color == other.Color ?
                (this.Top == other.Top ? this.Left.CompareTo(other.Left) : this.Top.CompareTo(other.Top)) : this.Color - other.Color;
        }
    }
}
