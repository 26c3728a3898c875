/*
 * A rule of kind Instruction that carries a selector and an instruction string.
 */
using System;
using RalsaLin.Html.Selectors;

namespace RalsaLin.Html {
    internal sealed class CssRuleInstruction : CssRuleBase {
        private string instruction;

        public override CssRuleType RuleType {
            get { return CssRuleType.Instruction; }
        }

        public CssRuleInstruction(ICssSelector selector, string instruction) : base(selector) {
            // Assigning through the property applies its check, so a null or empty instruction
            // makes construction throw InvalidOperationException.
            Instruction = instruction;
        }

        public string Instruction {
            get { return instruction; }
            set {
                if (String.IsNullOrEmpty(value)) throw new InvalidOperationException("Instruction cannot be null or empty.");
                instruction = value;
            }
        }
    }
}
