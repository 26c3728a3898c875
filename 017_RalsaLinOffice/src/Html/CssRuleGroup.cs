/*
 * A CSS rule that nests other rules under one selector. The nested list is copied from the given
 * rules or, when null is passed, created empty the first time Rules is read.
 */
using System.Collections.Generic;
using RalsaLin.Office.Html.Internal;
using RalsaLin.Office.Html.Selectors;

namespace RalsaLin.Office.Html
{
	internal sealed class CssRuleGroup : CssRuleBase
	{
		private CssRuleBaseCollection rules;

		public CssRuleGroup(ICssSelector selector, params CssRuleBase[] rules)
			: this(selector, (IEnumerable<CssRuleBase>)rules)
		{
		}

		public CssRuleGroup(ICssSelector selector, IEnumerable<CssRuleBase> rules)
			: base(selector)
		{
			if (rules != null)
				this.rules = new CssRuleBaseCollection(rules);
		}

		public override CssRuleType RuleType => CssRuleType.Group;
		public CssRuleBaseCollection Rules => this.rules ?? (this.rules = new CssRuleBaseCollection());
	}
}
