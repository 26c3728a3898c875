/*
 * An immutable pair of a numeric height and the rule saying how it applies, with value equality
 * over both parts.
 */
using System;
using System.Globalization;

namespace RalsaLin.Document.Tables
{
    public struct TableRowHeight : IEquatable<TableRowHeight>
    {
        private readonly double value;

        private readonly TableRowHeightRule rule;

        public TableRowHeight(double value, TableRowHeightRule rule)
        {
            this.value = value;
            this.rule = rule;
        }

        public double Value
        {
            get
            {
                return this.value;
            }
        }

        public TableRowHeightRule Rule
        {
            get
            {
                return this.rule;
            }
        }

        public bool Equals(TableRowHeight other)
        {
            // Both parts must match, with the double compared exactly by ==. For example, 10 with
            // Auto and 10 with another rule are different heights.
            return this.value == other.value && this.rule == other.rule;
        }

        public override bool Equals(object obj)
        {
            return (obj is TableRowHeight) && this.Equals((TableRowHeight)obj);
        }

        public override int GetHashCode()
        {
            return this.value.GetHashCode() ^ this.rule.GetHashCode();
        }

        public override string ToString()
        {
            // Uses the invariant culture, so new TableRowHeight(12.5, TableRowHeightRule.Auto)
            // prints "Value: 12.5, Rule: Auto" with a dot whatever the current culture.
            return string.Format(CultureInfo.InvariantCulture, "Value: {0}, Rule: {1}", this.value, this.rule);
        }

        public static bool operator ==(TableRowHeight first, TableRowHeight second)
        {
            return first.Equals(second);
        }

        public static bool operator !=(TableRowHeight first, TableRowHeight second)
        {
            return !(first == second);
        }
    }
}
