/*
 * Base for CSS rules. It requires a non-null selector, orders rules by that selector's
 * specificity, and renders a rule as CSS text through CssFormatWriter with no write options.
 */
using System;
using System.IO;
using RalsaLin.Office.Html.Internal;
using RalsaLin.Office.Html.Selectors;

namespace RalsaLin.Office.Html
{
	internal abstract class CssRuleBase : IComparable<CssRuleBase>
	{
		protected CssRuleBase(ICssSelector selector)
		{
			if (selector == null)
				throw new ArgumentNullException(nameof(selector));

			this.Selector = selector;
		}

		public abstract CssRuleType RuleType { get; }
		public ICssSelector Selector { get; }

		public int CompareTo(CssRuleBase other)
		{
			// A negative result means this selector is less specific than the other's; a null
			// other throws here.
			return this.Selector.Specificity.CompareTo(other.Selector.Specificity);
		}

		public override string ToString()
		{
			using (StringWriter writer = new StringWriter())
			{
				CssFormatWriter formatWriter = new CssFormatWriter(writer, options: WriteOptions.None);

				formatWriter.WriteRule(this);
				return writer.ToString();
			}
		}
	}
}
