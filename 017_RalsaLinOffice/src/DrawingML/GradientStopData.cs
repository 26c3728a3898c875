/*
 * Holds one gradient stop, a position paired with a colour, as an immutable value stored in the
 * stop collections of gradient fills.
 */
namespace RalsaLin.Office.DrawingML
{
    using System;

    internal struct GradientStopData : IEquatable<GradientStopData>
    {
        public GradientStopData(double position, ColorData color)
        {
            this.Position = position;
            this.Color = color;
        }

        public double Position { get; }

        public ColorData Color { get; }

        public bool Equals(GradientStopData other)
        {
            // Positions match approximately rather than exactly, and colours match by structure,
            // so two separately built but equal colours still compare equal.
            return RuntimeHelper.EqualsApprox(this.Position, other.Position)
                && RuntimeHelper.StructuralEquals(this.Color, other.Color);
        }

        public override bool Equals(object obj)
        {
            if (!(obj is GradientStopData))
            {
                return false;
            }

            return this.Equals((GradientStopData)obj);
        }

        public override int GetHashCode()
        {
            return HashCode.Combine(this.Position.GetHashCode(), this.Color != null ? this.Color.GetHashCode() : 0);
        }
    }
}
