/*
 * Negates a single inner selector: an element matches exactly when the inner selector does not,
 * and the negation carries the inner selector's specificity.
 */
namespace RalsaLin.Html.Selectors
{
    using System;

    internal sealed class CssNotSelector : ICssSelector
    {
        public ICssSelector Inner { get; }

        public CssNotSelector(ICssSelector inner)
        {
            if (inner == null)
            {
                throw new ArgumentNullException("inner");
            }

            this.Inner = inner;
        }

        public CssSpecificity Specificity => this.Inner.Specificity;

        public bool Match(HtmlElement element, out ICssSelector selector)
        {
            ICssSelector innerSelector;
            // The inner result is discarded; on a match this negation reports itself.
            selector = !this.Inner.Match(element, out innerSelector) ? this : null;
            return selector != null;
        }

        public override string ToString()
        {
            return ":not(" + this.Inner + ")";
        }
    }
}
