/*
 * Base for pattern color spaces whose colors come from an ordered array of gradient stops rather
 * than from numeric components. Derived classes pass in the stops, or reuse another space's stops
 * under a new transform. Equality and hashing combine the base pattern state with the stops.
 */
using System;
using System.Linq;
using RalsaLin.Drawing;

namespace RalsaLin.Drawing
{
    internal abstract class GradientColorSpace : PatternColorSpace
    {
        private readonly GradientStop[] gradientStops;

        protected GradientColorSpace(GradientStop[] gradientStops, Matrix transform)
            : base(transform)
        {
            this.gradientStops = gradientStops;
        }

        protected GradientColorSpace(GradientColorSpace source, Matrix transform)
            : this(source.gradientStops, transform)
        {
        }

        /// <summary>
        /// There are no numeric components to supply, because the color comes from the stops.
        /// </summary>
        public sealed override int ComponentCount => 0;

        public override double[] InitialComponents => Empty<double>.Array;

        /// <summary>
        /// True only when every stop's color is empty. `All` on an array with no stops also returns
        /// true.
        /// </summary>
        public override bool IsEmpty => gradientStops.All(gradientStop => gradientStop.Color.IsEmpty);

        public int GradientStopsCount => gradientStops.Length;

        public GradientStop this[int index] => gradientStops[index];

        /// <summary>
        /// XOR ignores order, so stop arrays that are equal element by element always hash alike,
        /// as Equals needs.
        /// </summary>
        public override int GetHashCode()
        {
            var hash = base.GetHashCode();
            for (var i = 0; i < gradientStops.Length; i++)
            {
                hash ^= gradientStops[i].GetHashCode();
            }
            return hash;
        }

        /// <summary>
        /// Stops are compared in order and one by one. The same stops in a different order are not
        /// equal.
        /// </summary>
        protected bool Equals(GradientColorSpace other)
        {
            if (!base.Equals(other))
            {
                return false;
            }
            if (gradientStops.Length != other.gradientStops.Length)
            {
                return false;
            }
            for (var i = 0; i < gradientStops.Length; i++)
            {
                if (gradientStops[i] != other.gradientStops[i])
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Prints the first and last stops, with an ellipsis when there are more than two. For
        /// stops A, B, C the result is "A, …, C". A single stop prints as "A, A", and at least one
        /// stop must exist.
        /// </summary>
        public override string ToString(string format, IFormatProvider formatProvider)
        {
            return this[0].ToString(format, formatProvider) + (GradientStopsCount > 2 ? ", \u2026, " : ", ") + this[GradientStopsCount - 1].ToString(format, formatProvider);
        }
    }
}
