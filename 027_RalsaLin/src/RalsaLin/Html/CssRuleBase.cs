/*
 * Base for the CSS rule kinds, each tied to a non-null selector. CompareTo orders rules by
 * selector specificity, so sorting puts lower-specificity rules first. ToString writes the rule
 * through CssFormatWriter.
 */
using System;
using System.IO;
using RalsaLin.Html.Internal;
using RalsaLin.Html.Selectors;

namespace RalsaLin.Html {
    internal abstract class CssRuleBase : IComparable<CssRuleBase> {
        public abstract CssRuleType RuleType { get; }

        public ICssSelector Selector { get; }

        protected CssRuleBase(ICssSelector selector) {
            if (selector == null) throw new ArgumentNullException("selector");
            Selector = selector;
        }

        public int CompareTo(CssRuleBase other) {
            // Rules with equal specificity compare as zero, so a sort leaves their relative order
            // to the sort algorithm.
            return Selector.Specificity.CompareTo(other.Selector.Specificity);
        }

        public override string ToString() {
            using (StringWriter writer = new StringWriter()) {
                CssFormatWriter cssWriter = new CssFormatWriter(writer, WriteOptions.None);
                cssWriter.WriteRule(this);
                return writer.ToString();
            }
        }
    }
}
