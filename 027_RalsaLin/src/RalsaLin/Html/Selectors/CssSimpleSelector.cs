/*
 * Wraps one element predicate as a selector with a fixed specificity and display text. Static
 * members supply shared universal and inline selectors and build case-insensitive tag, class and
 * id selectors.
 */
namespace RalsaLin.Html.Selectors
{
    using System;

    internal sealed class CssSimpleSelector : ICssSelector
    {
        public CssSpecificity Specificity { get; }

        /// <summary>
        /// Called with the element as given; Match reports this selector when it returns true.
        /// </summary>
        private readonly Predicate<HtmlElement> match;
        private readonly string text;

        internal CssSimpleSelector(CssSpecificity specifity, string text, Predicate<HtmlElement> match)
        {
            this.Specificity = specifity;
            this.text = text;
            this.match = match;
        }

        public bool Match(HtmlElement element, out ICssSelector selector)
        {
            selector = this.match.Invoke(element) ? this : null;
            return selector != null;
        }

        public override string ToString()
        {
            return this.text;
        }

        public static readonly CssSimpleSelector AnySelector = new CssSimpleSelector(CssSpecificity.Zero, "*", e => true);
        /// <summary>
        /// Matches every element with inline specificity; its text is null, so ToString returns
        /// null.
        /// </summary>
        public static readonly CssSimpleSelector InlineSelector = new CssSimpleSelector(CssSpecificity.Inline, null, e => true);

        public static CssSimpleSelector CreateTagSelector(string tag)
        {
            // The display text is lowercased, while the predicate compares TagName with the tag as
            // passed, ignoring case, so "DIV" shows as div and matches div or DIV.
            return new CssSimpleSelector(CssSpecificity.Tag, tag.ToLowerInvariant(), e => string.Equals(e.TagName, tag, StringComparison.OrdinalIgnoreCase));
        }

        public static CssSimpleSelector CreateClassSelector(string className)
        {
            // Lowered before the closure captures it, so both text and comparison use the lowered
            // name.
            className = className.ToLowerInvariant();
            return new CssSimpleSelector(CssSpecificity.Attribute, "." + className, e =>
            {
                foreach (var klass in e.ClassList)
                {
                    if (string.Equals(klass, className, StringComparison.OrdinalIgnoreCase))
                    {
                        return true;
                    }
                }

                return false;
            });
        }

        public static CssSimpleSelector CreateIdSelector(string id)
        {
            return new CssSimpleSelector(CssSpecificity.Id, "#" + id.ToLowerInvariant(), e => string.Equals(e.Id, id, StringComparison.OrdinalIgnoreCase));
        }
    }
}
