/*
 * Immutable pair of an arrow type and an arrow size for a line end, with value equality. The ==
 * and != operators route to Equals, so both compare the type and the size.
 */
using System;

namespace RalsaLin.DrawingML
{
	internal struct LineFormatDataArrow : IEquatable<LineFormatDataArrow>
	{
		public LineFormatDataArrowType ArrowType { get; }

		public LineFormatDataArrowSize Size { get; }

		public LineFormatDataArrow(LineFormatDataArrowType arrowType, LineFormatDataArrowSize size)
		{
			ArrowType = arrowType;
			Size = size;
		}

		public bool Equals(LineFormatDataArrow other)
		{
			if (ArrowType == other.ArrowType)
			{
				// Both the type and the size must match; the same type at a different size is a
				// different arrow.
				return Size == other.Size;
			}
			return false;
		}

		public override bool Equals(object obj)
		{
			if (!(obj is LineFormatDataArrow))
			{
				return false;
			}
			return Equals((LineFormatDataArrow)obj);
		}

		public override int GetHashCode()
		{
			// Combines the hashes of both fields, matching the two-field Equals.
			return HashCode.Combine(ArrowType.GetHashCode(), Size.GetHashCode());
		}

		public override string ToString()
		{
			return string.Format(null, "ArrowType = {0}, Size = {1}", ArrowType, Size);
		}

		public static bool operator ==(LineFormatDataArrow first, LineFormatDataArrow second)
		{
			return first.Equals(second);
		}

		public static bool operator !=(LineFormatDataArrow first, LineFormatDataArrow second)
		{
			// Defined as the negation of ==, so the two operators can never disagree.
			return !(first == second);
		}
	}
}
