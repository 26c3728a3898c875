/*
 * Describes the width proposed for a cell as point, percentage or auto values. The constructor
 * keeps Padding ≤ Min ≤ Preferred, and GetPreferred resolves a percentage against the table width.
 */
using System;
using RalsaLin.Office;
using External.Rendering.DocumentObjectModel.Tables;
using RalsaLin.Office.Drawing;
using System.Globalization;

namespace External.Rendering.Tables
{
    /// <summary>
    /// Width proposed for a cell.
    /// </summary>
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
            this.Padding = padding;
            // Each value is raised to at least the one before it. For example, padding 5, min 3
            // and preferred 4 become Min 5 and Preferred 5.
            this.Min = Math.Max(this.Padding, min);
            this.Preferred = Math.Max(this.Min, preferred);
            // NaN marks a width that is not a percentage. Negative values collapse to it, so
            // IsPercent and IsPoint depend only on this field and IsAuto.
            this.PreferredPercent = double.IsNaN(preferredPercent) || preferredPercent < 0 ? double.NaN : preferredPercent;
            this.IsAuto = isAuto;
            this.IsSet = isSet;
        }

        public bool IsPercent { get { return !double.IsNaN(this.PreferredPercent); } }

        public bool IsPoint { get { return !this.IsPercent && !this.IsAuto; } }

        public double GetPreferred(double tableUsedWidth)
        {
            if (!this.IsPercent)
            {
                return this.Preferred;
            }

            // Percentages are fractions. A value of 0.25 with a table width of 400 gives 100,
            // which is raised to Min when Min is 120.
            double widthInPoints = this.PreferredPercent * tableUsedWidth;
            return Math.Max(widthInPoints, this.Min);
        }

        /// <summary>
        /// Creates a Width instance of type Point.
        /// </summary>
        public static Width Point(double padding, double min, double preferred)
        {
            // Point widths pass NaN, so IsPercent is false; both factories set IsSet and leave
            // IsAuto false.
            return new Width(padding, min, preferred, double.NaN, false, true);
        }

        /// <summary>
        /// Creates a Width instance of type Percent.
        /// </summary>
        public static Width Percent(double padding, double min, double preferred, double preferredPercent)
        {
            return new Width(padding, min, preferred, preferredPercent, false, true);
        }

        public override string ToString()
        {
            return string.Format(CultureInfo.InvariantCulture, "{0,15:N3}pt|{1,15:N3}pt|{2,15:N3}pt|{3,15}", this.Padding, this.Min, this.Preferred, this.IsAuto ? "Auto" : (this.IsPercent ? this.PreferredPercent.ToString("P", CultureInfo.InvariantCulture) : String.Empty));
        }
    }
}
