/*
 * Lists CSS rule kinds, rule, group, instruction and declaration, with no XEnum tags.
 */
namespace RalsaLin.Html
{
    enum CssRuleType
    {
        Rule,
        Group,
        Instruction,
        Declaration,
    }
}
