/*
 * Matches an element whose position, supplied by a delegate, lies on the sequence offset + step ×
 * n for some n ≥ 0, and reports attribute specificity. With step 2 and offset 1, positions 1, 3
 * and 5 match while 0 and 2 do not; a negative position never matches.
 */
using System;

namespace RalsaLin.Html.Selectors
{
    internal sealed class CssChildSelector : ICssSelector
    {
        private readonly System.String text;
        private readonly System.Int32 step;
        private readonly System.Int32 offset;
        private readonly CssChildSelector.GetElementIndexHandler indexGetter;

        public CssChildSelector(System.String text, System.Int32 step, System.Int32 offset, GetElementIndexHandler indexGetter)
        {
            this.text = text;
            this.step = step;
            this.offset = offset;
            this.indexGetter = indexGetter;
        }

        public CssSpecificity Specificity
        {
            get
            {
                return CssSpecificity.Attribute;
            }
        }

        public System.Boolean Match(HtmlElement element, out ICssSelector selector)
        {
            selector = default(ICssSelector);

            var index = this.indexGetter(element);

            if (index < 0)
            {
                return false;
            }

            var value = index - this.offset;

            // The difference must be zero or a whole positive multiple of step. The sign test
            // comes first, so a zero step matches only the position equal to offset and never
            // reaches the modulo.
            if (value != 0 && (System.Math.Sign(value) != System.Math.Sign(this.step) || value % this.step != 0))
            {
                return false;
            }

            selector = this;
            return true;
        }

        public override System.String ToString()
        {
            return this.text;
        }

        /// <summary>
        /// Gives the element's position, or a negative number when it has none.
        /// </summary>
        public delegate System.Int32 GetElementIndexHandler(HtmlElement element);
    }
}
