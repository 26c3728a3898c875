/*
 * Writes parsed CSS rules back out as text through an IndentedTextWriter. WriteRules separates
 * rules, WriteRule writes the selector and dispatches on RuleType to the block writers, and group
 * blocks call WriteRule again for nested rules. The writer's Indent level, raised and lowered
 * around each block, therefore tracks nesting depth. Unless WriteOptions.DisableFormatting is set,
 * output gets spaces, line breaks and four-space indentation.
 */
namespace RalsaLin.Html.Internal
{
    using System;
    using System.Collections.Generic;
    using System.CodeDom.Compiler;
    using System.IO;

    internal sealed class CssFormatWriter
    {
        private readonly IndentedTextWriter writer;
        private readonly bool formatted;

        /// <summary>
        /// Wraps a plain TextWriter with four-space indentation and the platform line ending.
        /// </summary>
        public CssFormatWriter(TextWriter writer, WriteOptions options)
            : this(new IndentedTextWriter(writer, "    ")
            { 
                NewLine = Environment.NewLine 
            }, options)
        { 
        }

        public CssFormatWriter(IndentedTextWriter writer, WriteOptions options)
        {
            this.writer = writer;
            // formatted is true unless the DisableFormatting bit is set in options.
            this.formatted = (options & WriteOptions.DisableFormatting) == 0;
        }

        // http://www.w3.org/TR/CSS21/grammar.html
        public void WriteProperty(CssProperty property)
        {
            // Example: name color, value red, important gives 'color: red !important;' formatted
            // and 'color:red !important;' otherwise; the space before '!important' is written in
            // both modes.
            writer.Write(property.Name);
            writer.Write(':');

            if (this.formatted)
                writer.Write(' ');

            writer.Write(property.Value);

            if (property.Important)
            {
                writer.Write(' ');
                writer.Write(FormatUtility.CssImportant);
            }

            writer.Write(';');
        }

        // http://www.w3.org/TR/CSS21/grammar.html
        private void WriteProperties(IEnumerable<CssProperty> properties)
        {
            // Formatted output puts each declaration on its own line one level deeper and the '}'
            // back at the rule's level, as 'p {', '    color: red;', '}'; unformatted output is
            // 'p{color:red;}'.
            writer.Write('{');

            if (this.formatted)
            {
                writer.WriteLine();
                writer.Indent++;

                foreach (var property in properties)
                {
                    this.WriteProperty(property);
                    writer.WriteLine();
                }
                writer.Indent--;
            }
            else
            {
                foreach (var property in properties)
                    this.WriteProperty(property);
            }

            writer.Write('}');
        }

        private void Write(CssRule items)
        {
            this.WriteProperties(items.Properties);
        }

        private void Write(CssRuleGroup item)
        {
            // Same layout as WriteProperties, but each entry is a whole nested rule, so WriteRule
            // recursion indents nested groups further.
            writer.Write('{');
            if (this.formatted)
            {
                writer.WriteLine();
                writer.Indent++;

                foreach (var property in item.Rules)
                {
                    this.WriteRule(property);
                    writer.WriteLine();
                }
                writer.Indent--;
            }
            else
            {
                foreach (var property in item.Rules)
                    this.WriteRule(property);
            }

            writer.Write('}');
        }

        private void Write(CssRuleInstruction item)
        {
            // Preceded by the selector from WriteRule, so formatted output for '@import' with
            // instruction 'url(a.css)' is '@import url(a.css);'.
            writer.Write(item.Instruction);
            writer.Write(';');
        }

        public void WriteRule(CssRuleBase rule)
        {
            writer.Write(rule.Selector.ToString());

            if (this.formatted)
                writer.Write(' ');

            // Any type other than Rule or Group is cast to CssRuleInstruction.
            switch (rule.RuleType)
            {
                case CssRuleType.Rule: this.Write((CssRule)rule); break;
                case CssRuleType.Group: this.Write((CssRuleGroup)rule); break;
                default: this.Write((CssRuleInstruction)rule); break;
            }
        }

        public void WriteRules(IEnumerable<CssRuleBase> rules)
        {
            bool first = true;
            foreach (var rule in rules)
            {
                if (first)
                    first = false;
                else
                {
                    // Formatted output ends the previous rule's line and adds one empty line
                    // between rules; unformatted output writes rules back to back.
                    if (this.formatted)
                    {
                        writer.WriteLine();
                        writer.WriteLine();
                    }
                }
                this.WriteRule(rule);
            }
        }
    }
}
