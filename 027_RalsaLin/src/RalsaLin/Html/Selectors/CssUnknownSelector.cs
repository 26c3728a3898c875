/*
 * Represents a selector that wasn't recognised: it keeps its text for display, never matches any
 * element and adds nothing to specificity.
 */
namespace RalsaLin.Html.Selectors
{
    internal sealed class CssUnknownSelector : ICssSelector
    {
        public CssSpecificity Specificity => CssSpecificity.Zero;

        private readonly string text;

        internal CssUnknownSelector(string text)
        {
            this.text = text;
        }

        public bool Match(HtmlElement element, out ICssSelector selector)
        {
            selector = null;
            return false;
        }

        public override string ToString()
        {
            return this.text;
        }
    }
}
