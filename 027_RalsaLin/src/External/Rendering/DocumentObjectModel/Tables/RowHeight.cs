/*
 * An immutable pair of height value and rule that normalises the value on construction, with
 * equality and hashing over both parts.
 */
using System;
using System.Globalization;

namespace External.Rendering.DocumentObjectModel.Tables
{
    internal struct RowHeight : IEquatable<RowHeight>
    {
        public static readonly RowHeight Auto = new RowHeight(0, RowHeightRule.Auto);

        public double Value { get; private set; }

        public RowHeightRule Rule { get; private set; }

        public RowHeight(double value, RowHeightRule rule)
            : this()
        {
            // Auto always stores 0, and NaN or negative values become 0. Example: (12, Auto)
            // equals Auto, and (-5, Exact) stores 0.
            if (rule == RowHeightRule.Auto)
                value = 0;
            else if (double.IsNaN(value) || value < 0)
                value = 0;
            Value = value;
            Rule = rule;
        }

        public bool Equals(RowHeight other)
        {
            return Value == other.Value && Rule == other.Rule;
        }

        public override bool Equals(object obj)
        {
            if (!(obj is RowHeight))
                return false;
            return Equals((RowHeight)obj);
        }

        public override int GetHashCode()
        {
            return Value.GetHashCode() ^ Rule.GetHashCode();
        }

        public override string ToString()
        {
            // Auto prints as "Auto"; other rules print the rule name and value in invariant
            // culture, such as "Exact 12 pt".
            return Rule == RowHeightRule.Auto ? "Auto" : string.Format(CultureInfo.InvariantCulture, "{0} {1:G} pt", Rule, Value);
        }
    }
}
