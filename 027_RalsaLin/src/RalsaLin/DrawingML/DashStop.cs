/*
 * Immutable pair of a dash length and the gap after it, the unit of a line's dash pattern. Both
 * lengths are checked to be zero or more, and equality compares them exactly.
 */
using System;

namespace RalsaLin.DrawingML
{
	internal struct DashStop : IEquatable<DashStop>
	{
		public double DashLength { get; }

		public double SpaceLength { get; }

		public DashStop(double dashLength, double spaceLength)
		{
			// Zero is allowed; for example, a (1, 0) stop is a dash with no gap.
			if (dashLength < 0.0)
			{
				throw new ArgumentOutOfRangeException("dashLength", Messages.ArgumentMustBeGreaterOrEqual(0));
			}
			if (spaceLength < 0.0)
			{
				throw new ArgumentOutOfRangeException("spaceLength", Messages.ArgumentMustBeGreaterOrEqual(0));
			}
			DashLength = dashLength;
			SpaceLength = spaceLength;
		}

		public bool Equals(DashStop other)
		{
			// Exact double comparison, so 1.0 and 1.0000001 are different stops.
			if (DashLength == other.DashLength)
			{
				return SpaceLength == other.SpaceLength;
			}
			return false;
		}

		public override bool Equals(object obj)
		{
			if (!(obj is DashStop))
			{
				return false;
			}
			return Equals((DashStop)obj);
		}

		public override int GetHashCode()
		{
			return HashCode.Combine(DashLength.GetHashCode(), SpaceLength.GetHashCode());
		}

		public override string ToString()
		{
			return string.Format(null, "DashLength = {0}, SpaceLength = {1}", DashLength, SpaceLength);
		}
	}
}
