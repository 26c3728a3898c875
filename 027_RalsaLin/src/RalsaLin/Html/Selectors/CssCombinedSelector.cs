/*
 * Combines two selectors through a relationship: the right selector must match the tested element,
 * and the left one must match an element reached from it through a filter (ancestors, parent,
 * nearest preceding element sibling, or all preceding element siblings). Chains nest to the right,
 * so in "a > b c" the right side is the combined "b c". Candidates walks such a chain lazily and
 * yields every matching link, so a later ancestor can still satisfy the outer left side when an
 * earlier one fails. Match reports this selector on success and null otherwise.
 */
using System.Collections.Generic;
using System;

namespace RalsaLin.Html.Selectors
{
    internal sealed class CssCombinedSelector : CssComplexSelector
    {
        private readonly System.String combinator;
        private readonly CssCombinedSelector.ElementFilterHandler filter;

        private CssCombinedSelector(ICssSelector left, ICssSelector right, System.String combinator, CssCombinedSelector.ElementFilterHandler filter)
            : base(left, right)
        {
            this.combinator = combinator;
            this.filter = filter;
        }

        /// <summary>
        /// For a nested right side, success means Candidates produced at least one element.
        /// Otherwise the right selector is tested on the element, and the first related element
        /// matching the left side decides.
        /// </summary>
        private System.Boolean MatchInternal(ref HtmlElement element)
        {
            ICssSelector cssSelector;
            var cssCombinedSelector = base.Right as CssCombinedSelector;

            if (cssCombinedSelector != null)
            {
                foreach (var candidate in this.Candidates(element))
                {
                    element = candidate;
                    return true;
                }

                return false;
            }
            else if (!base.Right.Match(element, out cssSelector))
            {
                return default(System.Boolean);
            }

            foreach (var item in this.filter(element))
            {
                if (base.Left.Match(item, out cssSelector))
                {
                    element = item;
                    return true;
                }
            }

            return default(System.Boolean);
        }

        /// <summary>
        /// Yields every related element that matches the left side, trying all candidates of a
        /// nested chain.
        /// </summary>
        private IEnumerable<HtmlElement> Candidates(HtmlElement element)
        {
            ICssSelector cssSelector;
            var cssCombinedSelector = base.Right as CssCombinedSelector;
            // Example: for "a > b c" tested on c inside b1 inside b2 inside a, the nested part
            // yields b1 and then b2. The parent of b1 is b2, which fails a; the parent of b2 is a,
            // which matches.
            IEnumerable<HtmlElement> starts = cssCombinedSelector != null ? cssCombinedSelector.Candidates(element)
                : base.Right.Match(element, out cssSelector) ? new HtmlElement[] { element } : new HtmlElement[0];

            foreach (var start in starts)
            {
                foreach (var item in this.filter(start))
                {
                    if (base.Left.Match(item, out cssSelector))
                    {
                        yield return item;
                    }
                }
            }
        }

        public override System.Boolean Match(HtmlElement element, out ICssSelector selector)
        {
            selector = (MatchInternal(ref element) ? (ICssSelector)this : default(ICssSelector));
            return selector != null;
        }

        public override System.String ToString()
        {
            // The combinator strings carry their own spaces, so a child selector prints as "div >
            // p" and a descendant one as "div p".
            return base.Left.ToString() + this.combinator + base.Right.ToString();
        }

        /// <summary>
        /// Yields ancestors nearest first and stops at the first parent that is not an HtmlElement.
        /// </summary>
        private static IEnumerable<HtmlElement> DescendantFilter(HtmlElement element)
        {
            var parent = element.Parent as HtmlElement;

            while (parent != null)
            {
                yield return parent;
                parent = parent.Parent as HtmlElement;
            }
        }

        public static CssCombinedSelector CreateDescendantSelector(ICssSelector left, ICssSelector right)
        {
            return new CssCombinedSelector(left, right, " ", new ElementFilterHandler(DescendantFilter));
        }

        /// <summary>
        /// Yields at most the direct parent.
        /// </summary>
        private static IEnumerable<HtmlElement> ChildFilter(HtmlElement element)
        {
            var parent = element.Parent as HtmlElement;

            if (parent != null)
            {
                yield return parent;
            }
        }

        public static CssCombinedSelector CreateChildSelector(ICssSelector left, ICssSelector right)
        {
            return new CssCombinedSelector(left, right, " > ", new ElementFilterHandler(CssCombinedSelector.ChildFilter));
        }

        /// <summary>
        /// Walks backwards from the element's position in its parent, skipping non-element nodes
        /// such as text, and yields only the first element it finds.
        /// </summary>
        private static IEnumerable<HtmlElement> AdjacentSiblingFilter(HtmlElement element)
        {
            var parent = element.Parent as HtmlElement;

            if (parent != null)
            {
                var index = parent.Nodes.IndexOf(element);

                while (--index >= 0)
                {
                    var node = parent.Nodes[index];

                    if (node.NodeType == HtmlNodeType.Element)
                    {
                        yield return (HtmlElement)node;
                        yield break;
                    }
                }
            }
        }

        public static CssCombinedSelector CreateAdjacentSiblingSelector(ICssSelector left, ICssSelector right)
        {
            return new CssCombinedSelector(left, right, " + ", new ElementFilterHandler(CssCombinedSelector.AdjacentSiblingFilter));
        }

        /// <summary>
        /// Same walk as the adjacent filter, but yields every preceding element sibling, nearest
        /// first.
        /// </summary>
        private static IEnumerable<HtmlElement> GeneralSiblingFilter(HtmlElement element)
        {
            var parent = element.Parent as HtmlElement;

            if (parent != null)
            {
                var index = parent.Nodes.IndexOf(element);

                while (--index >= 0)
                {
                    var node = parent.Nodes[index];

                    if (node.NodeType == HtmlNodeType.Element)
                    {
                        yield return (HtmlElement)node;
                    }
                }
            }
        }

        public static CssCombinedSelector CreateGeneralSiblingSelector(ICssSelector left, ICssSelector right)
        {
            return new CssCombinedSelector(left, right, " ~ ", new ElementFilterHandler(GeneralSiblingFilter));
        }

        /// <summary>
        /// Maps the element matched by the right side to the elements the left selector is tested
        /// against.
        /// </summary>
        private delegate IEnumerable<HtmlElement> ElementFilterHandler(HtmlElement element);
    }
}
