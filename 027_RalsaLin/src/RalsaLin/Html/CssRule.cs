/*
 * A CSS rule of kind Rule that pairs a selector with its declarations.
 */
using System.Collections.Generic;
using RalsaLin.Html.Selectors;

namespace RalsaLin.Html {
    internal sealed class CssRule : CssRuleBase {
        private CssPropertyCollection properties;

        public override CssRuleType RuleType {
            get { return CssRuleType.Rule; }
        }

        public CssPropertyCollection Properties {
            get {
                // The collection is created on first access, so a rule built with a null property
                // list still returns an empty, usable collection.
                if (properties == null) properties = new CssPropertyCollection();
                return properties;
            }
        }

        public CssRule(ICssSelector selector, params CssProperty[] properties) : this(selector, (IEnumerable<CssProperty>)properties) {}

        public CssRule(ICssSelector selector, IEnumerable<CssProperty> properties) : base(selector) {
            // Copying into a new collection applies its last-wins handling of duplicate names.
            if (properties != null) this.properties = new CssPropertyCollection(properties);
        }
    }
}
