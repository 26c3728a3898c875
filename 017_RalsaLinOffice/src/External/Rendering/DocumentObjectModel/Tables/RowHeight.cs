/*
 * Pairs a row height value with its rule, and the constructor normalizes the value. Auto always
 * stores 0, Exact and AtLeast clamp NaN or negative input to 0, and any other rule keeps the value
 * as given. Equality compares both parts, and the hash XORs their hashes. ToString prints "Auto"
 * or the rule and value in invariant culture.
 */
namespace External.Rendering.DocumentObjectModel.Tables
{
    using System;
    using System.Globalization;

    internal struct RowHeight : IEquatable<RowHeight>
    {
        public static readonly RowHeight Auto = new RowHeight(0, RowHeightRule.Auto);

        public double Value { get; private set; }

        public RowHeightRule Rule { get; private set; }

        public RowHeight(double value, RowHeightRule rule)
            : this()
        {
            switch (rule)
            {
                case RowHeightRule.Exact:
                case RowHeightRule.AtLeast:
                    // For example, new RowHeight(-5, AtLeast) and new RowHeight(NaN, Exact) both
                    // store 0, so later subtraction of paddings starts from a non-negative height.
                    if (double.IsNaN(value) || value < 0)
                    {
                        value = 0;
                    }

                    break;
                case RowHeightRule.Auto:
                    // An Auto value is discarded, so all Auto heights compare equal to
                    // RowHeight.Auto.
                    value = 0;
                    break;
            }

            this.Value = value;
            this.Rule = rule;
        }

        public bool Equals(RowHeight other)
        {
            return this.Value == other.Value && this.Rule == other.Rule;
        }

        public override bool Equals(object obj)
        {
            if (!(obj is RowHeight))
            {
                return false;
            }

            return this.Equals((RowHeight)obj);
        }

        public override int GetHashCode()
        {
            return this.Value.GetHashCode() ^ this.Rule.GetHashCode();
        }

        public override string ToString()
        {
            // For example, Exact with 12.5 prints "Exact 12.5 pt" whatever the current culture.
            return (this.Rule == RowHeightRule.Auto) ? "Auto" : string.Format(CultureInfo.InvariantCulture, "{0} {1:G} pt", this.Rule, this.Value);
        }
    }
}
