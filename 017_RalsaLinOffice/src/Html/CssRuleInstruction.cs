/*
 * A CSS rule that pairs one selector with an instruction string, which must be neither null nor
 * empty.
 */
using System;
using RalsaLin.Office.Html.Internal;
using RalsaLin.Office.Html.Selectors;

namespace RalsaLin.Office.Html
{
	internal sealed class CssRuleInstruction : CssRuleBase
	{
		private string instruction;

		public CssRuleInstruction(ICssSelector selector, string instruction)
			: base(selector)
		{
			// Going through the property applies the emptiness check at construction too, so an
			// empty instruction throws InvalidOperationException.
			this.Instruction = instruction;
		}

		public override CssRuleType RuleType => CssRuleType.Instruction;

		public string Instruction
		{
			get { return this.instruction; }
			set
			{
				if (string.IsNullOrEmpty(value))
					throw new InvalidOperationException("Instruction cannot be null or empty.");

				this.instruction = value;
			}
		}
	}
}
