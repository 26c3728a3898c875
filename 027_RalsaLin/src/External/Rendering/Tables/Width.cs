/*
 * Immutable width description for table layout. It holds padding, a minimum, a preferred point
 * width, an optional preferred percentage, an auto flag and a set flag. The constructor keeps the
 * rule Padding ≤ Min ≤ Preferred and stores NaN as the percentage whenever there is no valid one.
 */
using System.Globalization;

namespace External.Rendering.Tables
{
    internal sealed class Width
    {
        public double Padding { get; private set; }
        public double Min { get; private set; }
        public double Preferred { get; private set; }
        public double PreferredPercent { get; private set; }
        public bool IsAuto { get; private set; }

        public bool IsSet { get; private set; }

        public Width(double padding, double min, double preferred, double preferredPercent, bool isAuto, bool isSet)
        {
            Padding = padding;
            // The minimum is raised to at least the padding, and the preferred width to at least
            // that minimum. Example: padding 5, min 3 and preferred 2 are stored as 5, 5 and 5.
            Min = System.Math.Max(Padding, min);
            Preferred = System.Math.Max(Min, preferred);
            // NaN and negative percentages both become NaN, which IsPercent reads as having no
            // percentage.
            PreferredPercent = double.IsNaN(preferredPercent) || preferredPercent < 0 ? double.NaN : preferredPercent;
            IsAuto = isAuto;
            IsSet = isSet;
        }

        public bool IsPercent
        {
            get { return !double.IsNaN(PreferredPercent); }
        }

        /// <summary>
        /// A Width built by the Percent factory with a NaN percentage also counts as a point width.
        /// </summary>
        public bool IsPoint
        {
            get { return !IsPercent && !IsAuto; }
        }

        /// <summary>
        /// The percentage is a fraction of the table's used width, floored at Min. Example: 0.25 of
        /// 400 gives 100, so with a Min of 120 the result is 120.
        /// </summary>
        public double GetPreferred(double tableUsedWidth)
        {
            if (!IsPercent) return Preferred;
            return System.Math.Max(PreferredPercent * tableUsedWidth, Min);
        }

        public static Width Point(double padding, double min, double preferred)
        {
            return new Width(padding, min, preferred, double.NaN, false, true);
        }

        public static Width Percent(double padding, double min, double preferred, double preferredPercent)
        {
            return new Width(padding, min, preferred, preferredPercent, false, true);
        }

        /// <summary>
        /// Fixed-width invariant-culture columns show padding, min and preferred in points,
        /// followed by "Auto", the percentage formatted with "P" so that 0.25 shows as 25.00 %, or
        /// an empty string.
        /// </summary>
        public override string ToString()
        {
            return string.Format(CultureInfo.InvariantCulture,
                "{0,15:N3}pt|{1,15:N3}pt|{2,15:N3}pt|{3,15}",
                Padding,
                Min,
                Preferred,
                IsAuto ? "Auto" : IsPercent ? PreferredPercent.ToString("P", CultureInfo.InvariantCulture) : string.Empty);
        }
    }
}
