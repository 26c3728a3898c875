/*
 * An immutable pair of a height value and a TableRowHeightRule, compared by value. TableRowFormat
 * uses (0, Auto) when no height resolves.
 */
using System;
using System.Globalization;
using RalsaLin.Office.Document.Tables;

namespace RalsaLin.Office.Document.Tables
{
    public struct TableRowHeight : IEquatable<TableRowHeight>
    {
        readonly double value;
        readonly TableRowHeightRule rule;
        public TableRowHeight(double value, TableRowHeightRule rule)
        {
            this.value = value;
            this.rule = rule;
        }

        public double Value
        {
            get { return value; }
        }

        public TableRowHeightRule Rule
        {
            get { return rule; }
        }

        public bool Equals(TableRowHeight other)
        {
            // The double comparison is exact, so 12.0 and 12.0000001 differ, and a NaN value never
            // equals itself.
            return this.value == other.value && this.rule == other.rule;
        }

        public override bool Equals(object obj)
        {
            return obj is TableRowHeight && Equals((TableRowHeight)obj);
        }

        public override int GetHashCode()
        {
            // XOR value and rule
            return (this.value.GetHashCode()) ^ (this.rule.GetHashCode());
        }

        public override string ToString()
        {
            // Invariant culture keeps the decimal separator fixed, for example "Value: 12.5, Rule:
            // Auto".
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
