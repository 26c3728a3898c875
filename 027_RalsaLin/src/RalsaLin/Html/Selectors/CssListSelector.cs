/*
 * Represents a comma-separated selector list: an element matches when any member selector matches,
 * and that member's own match result is passed back to the caller.
 */
namespace RalsaLin.Html.Selectors
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Text;

    internal sealed class CssListSelector : ICssSelector
    {
        public IList<ICssSelector> Selectors { get; }

        /// <summary>
        /// Sums every member's specificity, not just the greatest; for a tag and a class selector
        /// the total is (0,0,1,1).
        /// </summary>
        public CssSpecificity Specificity
        {
            get
            {
                var specificity = CssSpecificity.Zero;
                foreach (var selector in this.Selectors)
                {
                    specificity += selector.Specificity;
                }

                return specificity;
            }
        }

        /// <summary>
        /// The params array is copied into a new list; the IList overload keeps the very list it is
        /// given.
        /// </summary>
        public CssListSelector(params ICssSelector[] selectors)
            : this(new List<ICssSelector>(selectors))
        {
        }

        public CssListSelector(IList<ICssSelector> selectors)
        {
            if ((selectors == null) || (selectors.Count == 0))
            {
                throw new ArgumentException("Argument cannot be null or empty.", "selectors");
            }

            this.Selectors = selectors;
        }

        public bool Match(HtmlElement element, out ICssSelector selector)
        {
            if (element == null)
            {
                throw new ArgumentNullException("element");
            }

            // Members are tried in list order and the first to match wins, so its reported
            // selector is the one handed back.
            foreach (var sel in this.Selectors)
            {
                if (sel.Match(element, out selector))
                {
                    return true;
                }
            }

            selector = null;
            return false;
        }

        public override string ToString()
        {
            var sb = new StringBuilder();
            foreach (var selector in this.Selectors)
            {
                if (sb.Length > 0)
                {
                    sb.Append(", ");
                }

                sb.Append(selector.ToString());
            }

            return sb.ToString();
        }
    }
}
