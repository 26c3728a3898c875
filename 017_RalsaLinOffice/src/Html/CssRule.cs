/*
 * A CSS rule made of one selector and its property declarations. The collection is built from the
 * given properties, or created empty the first time Properties is read.
 */
using System.Collections.Generic;
using RalsaLin.Office.Html.Internal;
using RalsaLin.Office.Html.Selectors;

namespace RalsaLin.Office.Html
{
	internal sealed class CssRule : CssRuleBase
	{
		private CssPropertyCollection properties;

		public CssRule(ICssSelector selector, params CssProperty[] properties)
			: this(selector, (IEnumerable<CssProperty>)properties)
		{
		}

		public CssRule(ICssSelector selector, IEnumerable<CssProperty> properties)
			: base(selector)
		{
			// A null sequence leaves the field unset until Properties creates it.
			if (properties != null)
				this.properties = new CssPropertyCollection(properties);
		}

		public override CssRuleType RuleType => CssRuleType.Rule;
		public CssPropertyCollection Properties => this.properties ?? (this.properties = new CssPropertyCollection());
	}
}
