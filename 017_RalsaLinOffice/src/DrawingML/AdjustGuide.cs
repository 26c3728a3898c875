/*
 * An immutable name-formula pair for one guide. AdjustContext.Set evaluates the formula and stores
 * the result under the name. Two guides are equal only when their names match by ordinal string
 * comparison and their formulas are equal.
 */
using System;
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.Office.DrawingML
{
    [DebuggerDisplay("{ToString(\"0.###\", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
    internal readonly struct AdjustGuide : IEquatable<AdjustGuide>, IFormattable
    {
        public AdjustGuide(string name, AdjustGuideFormula formula)
        {
            Name = name;
            Formula = formula;
        }

        public string Name { get; }

        public AdjustGuideFormula Formula { get; }

        public override int GetHashCode() => Name.GetHashCode() ^ Formula.GetHashCode();

        public bool Equals(AdjustGuide other) => (Name == other.Name && Formula.Equals(other.Formula));

        public override bool Equals(object obj) => (obj is AdjustGuide value) && Equals(value);

        public override string ToString() => ToString(null, null);

        /// <summary>
        /// Gives text such as "hc = " followed by the formula's own formatted text, with the format
        /// and provider passed through to the formula.
        /// </summary>
        public string ToString(string format, IFormatProvider formatProvider) => Name + " = " + Formula.ToString(format, formatProvider);

        public static bool operator ==(AdjustGuide x, AdjustGuide y) => x.Equals(y);

        public static bool operator !=(AdjustGuide x, AdjustGuide y) => !(x == y);
    }
}
