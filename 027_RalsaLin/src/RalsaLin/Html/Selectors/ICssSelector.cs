/*
 * A CSS selector with its specificity; Match tests an element and hands back a selector through
 * its out parameter.
 */
using System;

namespace RalsaLin.Html.Selectors
{
    internal interface ICssSelector
    {
        CssSpecificity Specificity { get; }
        Boolean Match(HtmlElement element, out ICssSelector selector);
    }
}
