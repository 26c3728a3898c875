/*
 * Matches an element only when two selectors both match that same element, as in a compound such
 * as div.note, and adds their specificities.
 */
namespace RalsaLin.Html.Selectors
{
    using System;

    internal class CssComplexSelector : ICssSelector
    {
        public ICssSelector Left { get; }

        public ICssSelector Right { get; }

        public CssSpecificity Specificity => this.Left.Specificity + this.Right.Specificity;

        public CssComplexSelector(ICssSelector left, ICssSelector right)
        {
            if (left == null)
            {
                throw new ArgumentNullException("left");
            }

            if (right == null)
            {
                throw new ArgumentNullException("right");
            }

            this.Left = left;
            this.Right = right;
        }

        public virtual bool Match(HtmlElement element, out ICssSelector selector)
        {
            ICssSelector tempSelector;
            // Right is tried only after Left matches; the selectors the parts report are discarded
            // and this whole selector is reported instead.
            selector = this.Left.Match(element, out tempSelector) && this.Right.Match(element, out tempSelector) ? this : null;
            return selector != null;
        }

        public override string ToString()
        {
            // Parts are joined with no separator.
            return this.Left.ToString() + this.Right.ToString();
        }
    }
}
