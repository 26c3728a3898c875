/*
 * One gradient stop: a position paired with a color. Two stops are equal when their positions
 * match approximately and their colors match structurally.
 */
using System;

namespace RalsaLin.DrawingML
{
	internal struct GradientStopData : IEquatable<GradientStopData>
	{
		public double Position { get; }

		public ColorData Color { get; }

		public GradientStopData(double position, ColorData color)
		{
			Position = position;
			Color = color;
		}

		public bool Equals(GradientStopData other)
		{
			// Position uses RuntimeHelper.EqualsApprox rather than ==, so tiny floating
			// differences do not split otherwise equal stops.
			if (RuntimeHelper.EqualsApprox(Position, other.Position))
			{
				return RuntimeHelper.StructuralEquals(Color, other.Color);
			}
			return false;
		}

		public override bool Equals(object obj)
		{
			if (!(obj is GradientStopData))
			{
				return false;
			}
			return Equals((GradientStopData)obj);
		}

		public override int GetHashCode()
		{
			// A null color contributes 0.
			return HashCode.Combine(Position.GetHashCode(), Color?.GetHashCode() ?? 0);
		}
	}
}
