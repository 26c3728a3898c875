/*
 * A leaf visual with fixed bounds, ordered by its top edge and then by its left edge when
 * DoubleComparer finds the tops equal.
 */
using System;

namespace External.Fixed.StructureRecognition
{
	internal abstract class ContentVisual : Visual, IComparable<ContentVisual>
	{
		internal ContentVisual(Rectangle bounds)
		{
			this.Bounds = bounds;
		}

		public int CompareTo(ContentVisual other)
		{
			int value = DoubleComparer.Compare(this.Bounds.Top, other.Bounds.Top);
			if (value == 0)
				value = DoubleComparer.Compare(this.Bounds.Left, other.Bounds.Left);

			return value;
		}
	}
}
