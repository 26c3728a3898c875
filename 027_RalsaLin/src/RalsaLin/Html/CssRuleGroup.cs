/*
 * A rule of kind Group that holds an ordered list of nested rules under one selector. The list is
 * created when Rules is first read, so a group built with null rules still yields an empty
 * collection.
 */
using System.Collections.Generic;
using RalsaLin.Html.Selectors;

namespace RalsaLin.Html {
    internal sealed class CssRuleGroup : CssRuleBase {
        private CssRuleBaseCollection rules;

        public override CssRuleType RuleType {
            get { return CssRuleType.Group; }
        }

        public CssRuleBaseCollection Rules {
            get {
                if (rules == null) rules = new CssRuleBaseCollection();
                return rules;
            }
        }

        public CssRuleGroup(ICssSelector selector, params CssRuleBase[] rules) : this(selector, (IEnumerable<CssRuleBase>)rules) {}

        public CssRuleGroup(ICssSelector selector, IEnumerable<CssRuleBase> rules) : base(selector) {
            // Null leaves the field unset, while a non-null sequence is copied and null entries
            // are rejected.
            if (rules != null) this.rules = new CssRuleBaseCollection(rules);
        }
    }
}
