/*
 * Builds attribute selectors that test an element's attributes, either for presence or against a
 * value, and wraps each test in a CssSimpleSelector with attribute specificity. The value form
 * reads its operator from the last character of the name it receives, so "lang|" with "en" tests
 * attribute "lang" and prints as "[lang|=en]"; GetName strips that character before the lookup.
 * Every value comparison ignores case, and a missing attribute is read as an empty string.
 */
using System;
using RalsaLin.Html.Internal;

namespace RalsaLin.Html.Selectors
{
    internal static class CssAttributeSelectors
    {
        /// <summary>
        /// Drops the final operator character; it is only called from branches where that character
        /// was one of ~ | ^ $ *.
        /// </summary>
        private static System.String GetName(System.String name)
        {
            return name.Substring(0, name.Length - 1);
        }

        /// <summary>
        /// The attribute lookup uses the name as given, while the printed text lowercases it.
        /// </summary>
        public static ICssSelector CreateSelector(System.String name)
        {
            return new CssSimpleSelector(
                CssSpecificity.Attribute,
                "[" + name.ToLowerInvariant() + "]",
                element => element.HasAttribute(name));
        }

        public static ICssSelector CreateSelector(System.String name, System.String value)
        {
            var text = "[" + name.ToLowerInvariant() + "=" + value + "]";

            // A name ending in none of the five operator characters falls to the default branch,
            // which compares against the whole name. An empty name throws here.
            switch (name[name.Length - 1])
            {
                case '~':
                    return new CssSimpleSelector(CssSpecificity.Attribute, text,
                        element => FormatUtility.ContainsWord(element.GetAttributeOrDefault(CssAttributeSelectors.GetName(name), String.Empty), value, StringComparison.OrdinalIgnoreCase));

                // This branch matches an exact value or the value followed by a hyphen.
                case '|':
                    return new CssSimpleSelector(CssSpecificity.Attribute, text,
                        element =>
                        {
                            var attr = element.GetAttributeOrDefault(CssAttributeSelectors.GetName(name), String.Empty);
                            // With value "en", both "en" and "en-US" match, but "english" does
                            // not.
                            return String.Equals(attr, value, StringComparison.OrdinalIgnoreCase) || attr.StartsWith(value + "-", StringComparison.OrdinalIgnoreCase);
                        });

                case '^':
                    return new CssSimpleSelector(CssSpecificity.Attribute, text,
                        element => element.GetAttributeOrDefault(CssAttributeSelectors.GetName(name), String.Empty).StartsWith(value, StringComparison.OrdinalIgnoreCase));

                case '$':
                    return new CssSimpleSelector(CssSpecificity.Attribute, text,
                        element => element.GetAttributeOrDefault(CssAttributeSelectors.GetName(name), String.Empty).EndsWith(value, StringComparison.OrdinalIgnoreCase));

                case '*':
                    return new CssSimpleSelector(CssSpecificity.Attribute, text,
                        element => element.GetAttributeOrDefault(CssAttributeSelectors.GetName(name), String.Empty).IndexOf(value, StringComparison.OrdinalIgnoreCase) >= 0);

                default:
                    // Uses the name unchanged because it carries no operator character.
                    return new CssSimpleSelector(CssSpecificity.Attribute, text,
                        element => String.Equals(element.GetAttributeOrDefault(name, String.Empty), value, StringComparison.OrdinalIgnoreCase));
            }
        }
    }
}
