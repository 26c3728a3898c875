/*
 * Turns the text of a CSS pseudo-class into a selector object. CreateSelector first checks the
 * plain names by exact match, each giving a CssSimpleSelector whose predicate inspects the element
 * or its element siblings; it then checks the functional forms lang(), not(), nth-child() and
 * nth-of-type() by prefix, stripping the name and parentheses to get the argument. The nth forms
 * parse their argument with ParseStepAndOffset and pass a sibling-position function to
 * CssChildSelector. Anything unrecognised becomes a CssUnknownSelector.
 */
namespace RalsaLin.Html.Selectors
{
    using RalsaLin.Html.Internal;
    using System;
    using System.Collections.Generic;
    using System.Globalization;
    using System.Text.RegularExpressions;

    internal static class CssPseudoSelectors
    {
        /// <summary>
        /// Pseudo-class names without the leading colon; CreateSelector compares against them
        /// ordinally, so letter case matters.
        /// </summary>
        public const string Checked = "checked";

        public const string Enabled = "enabled";

        public const string Disabled = "disabled";

        public const string Empty = "empty";

        public const string FirstChild = "first-child";

        public const string FirstOfType = "first-of-type";

        public const string LastChild = "last-child";

        public const string LastOfType = "last-of-type";

        public const string OnlyChild = "only-child";

        public const string OnlyOfType = "only-of-type";

        public const string NthChild = "nth-child";

        public const string NthOfType = "nth-of-type";

        public const string Optional = "optional";

        public const string Required = "required";

        public const string ReadOnly = "read-only";

        public const string ReadWrite = "read-write";

        public const string Root = "root";

        public const string Lang = "lang";

        public const string Not = "not";

        /// <summary>
        /// Yields only the element nodes of a collection, last first, so last-child and
        /// last-of-type can stop at the first hit.
        /// </summary>
        private static IEnumerable<HtmlElement> GetElementsReversed(HtmlNodeCollection nodes)
        {
            for (int i = nodes.Count - 1; i >= 0; i--)
            {
                if (nodes[i].NodeType == HtmlNodeType.Element)
                {
                    var element = (HtmlElement)nodes[i];
                    yield return element;
                }
            }
        }

        /// <summary>
        /// Reads an nth argument as step and offset. Example: "2n+1" gives step 2, offset 1; "-3n"
        /// gives step -3, offset 0; "4" gives step 0, offset 4; an empty argument matches with both
        /// zero. The step needs digits before n.
        /// </summary>
        private static bool ParseStepAndOffset(string text, out int step, out int offset)
        {
            var match = Regex.Match(text, @"^\s*(?<Step>[-|+]?\d+n)?\s*(?<Offset>[-|+]?\d+)?$");
            if (!match.Success)
            {
                // Keywords are accepted in any letter case: odd is read as 2n+1 and even as 2n.
                switch (text.ToLowerInvariant())
                {
                    case "odd":
                        step = 2;
                        offset = 1;
                        return true;
                    case "even":
                        step = 2;
                        offset = 0;
                        return true;
                    default:
                        step = 0;
                        offset = 0;
                        return false;
                }
            }

            var s = match.Groups["Step"].Value;
            var o = match.Groups["Offset"].Value;

            // The trailing n is cut off before parsing; int.Parse accepts the leading sign, and
            // digits beyond int range make it throw OverflowException.
            step = s.Length > 0 ? int.Parse(s.Substring(0, s.Length - 1), CultureInfo.InvariantCulture) : 0;
            offset = o.Length > 0 ? int.Parse(o, CultureInfo.InvariantCulture) : 0;
            return true;
        }

        /// <summary>
        /// Builds a selector for a pseudo-class name without its colon. Functional forms such as
        /// "nth-child(2n)" include their parentheses. A null current selector stands for any
        /// element.
        /// </summary>
        public static ICssSelector CreateSelector(string value, ICssSelector current)
        {
            if (current == null)
            {
                current = CssSimpleSelector.AnySelector;
            }

            // Exact names are tried first, so the prefix checks further down only see values that
            // are not one of these.
            switch (value)
            {
                case Checked:
                    // Every pseudo-class built in this switch weighs as one class in specificity,
                    // (0,0,1,0).
                    return new CssSimpleSelector(CssSpecificity.Attribute, ":" + value, e => e.IsChecked);
                case Enabled:
                    // Enabled and disabled depend only on IsDisabled, so every element is exactly
                    // one of the two.
                    return new CssSimpleSelector(CssSpecificity.Attribute, ":" + value, e => !e.IsDisabled);
                case Disabled:
                    return new CssSimpleSelector(CssSpecificity.Attribute, ":" + value, e => e.IsDisabled);
                case Empty:
                    // An element is empty when it has no element, text or CDATA child; children of
                    // any other node type are ignored.
                    return new CssSimpleSelector(CssSpecificity.Attribute, ":" + value, e =>
                    {
                        foreach (var node in e.Nodes)
                        {
                            switch (node.NodeType)
                            {
                                case HtmlNodeType.Element:
                                case HtmlNodeType.Text:
                                case HtmlNodeType.CData:
                                    return false;
                            }
                        }

                        return true;
                    });
                case FirstChild:
                    // The loop returns on the first element child, so this is an identity check
                    // against it; an element without an HtmlElement parent, such as the root,
                    // never matches.
                    return new CssSimpleSelector(CssSpecificity.Attribute, ":" + value, e =>
                    {
                        var parent = e.Parent as HtmlElement;
                        if (parent != null)
                        {
                            foreach (var child in parent.Nodes.GetElements())
                            {
                                return ReferenceEquals(child, e);
                            }
                        }

                        return false;
                    });
                case FirstOfType:
                    // Finds the first element sibling whose TagName equals this one's, compared
                    // with == and so case-sensitive, and checks that it is this element.
                    return new CssSimpleSelector(CssSpecificity.Attribute, ":" + value, e =>
                    {
                        var parent = e.Parent as HtmlElement;
                        if (parent != null)
                        {
                            foreach (var child in parent.Nodes.GetElements())
                            {
                                if (child.TagName == e.TagName)
                                {
                                    return ReferenceEquals(child, e);
                                }
                            }
                        }

                        return true;
                    });
                case LastChild:
                    // Same as first-child, but walking the children from the end.
                    return new CssSimpleSelector(CssSpecificity.Attribute, ":" + value, e =>
                    {
                        var parent = e.Parent as HtmlElement;
                        if (parent != null)
                        {
                            foreach (var child in GetElementsReversed(parent.Nodes))
                            {
                                return ReferenceEquals(child, e);
                            }
                        }

                        return false;
                    });
                case LastOfType:
                    return new CssSimpleSelector(CssSpecificity.Attribute, ":" + value, e =>
                    {
                        var parent = e.Parent as HtmlElement;
                        if (parent != null)
                        {
                            foreach (var child in GetElementsReversed(parent.Nodes))
                            {
                                if (child.TagName == e.TagName)
                                {
                                    return ReferenceEquals(child, e);
                                }
                            }
                        }

                        return false;
                    });
                case OnlyChild:
                    // Fails as soon as any element sibling other than this one is found;
                    // non-element nodes such as text don't count.
                    return new CssSimpleSelector(CssSpecificity.Attribute, ":" + value, e =>
                    {
                        var parent = e.Parent as HtmlElement;
                        if (parent == null)
                        {
                            return false;
                        }

                        foreach (var child in parent.Nodes.GetElements())
                        {
                            if (!ReferenceEquals(child, e))
                            {
                                return false;
                            }
                        }

                        return true;
                    });
                case OnlyOfType:
                    // Like only-child, but only siblings with the same TagName rule it out.
                    return new CssSimpleSelector(CssSpecificity.Attribute, ":" + value, e =>
                    {
                        var parent = e.Parent as HtmlElement;
                        if (parent == null)
                        {
                            return false;
                        }

                        foreach (var child in parent.Nodes.GetElements())
                        {
                            if (!ReferenceEquals(child, e) && (child.TagName == e.TagName))
                            {
                                return false;
                            }
                        }

                        return true;
                    });
                case Optional:
                    // Each of these pairs depends on one flag, so optional and required, and
                    // read-write and read-only, split all elements between them.
                    return new CssSimpleSelector(CssSpecificity.Attribute, ":" + value, e => !e.IsRequired);
                case Required:
                    return new CssSimpleSelector(CssSpecificity.Attribute, ":" + value, e => e.IsRequired);
                case ReadWrite:
                    return new CssSimpleSelector(CssSpecificity.Attribute, ":" + value, e => !e.IsReadOnly);
                case ReadOnly:
                    return new CssSimpleSelector(CssSpecificity.Attribute, ":" + value, e => e.IsReadOnly);
                case Root:
                    // Matches an element whose parent is missing or is not an HtmlElement.
                    return new CssSimpleSelector(CssSpecificity.Attribute, ":" + value, e => (e.Parent as HtmlElement) == null);
            }

            // Functional forms are expected as name(argument): the name and opening parenthesis
            // are skipped and the final character dropped. Example: "lang(en)" gives start 5 and
            // length 8 - 5 - 1 = 2, so the argument is "en".
            if (value.StartsWith(Lang, StringComparison.Ordinal))
            {
                var start = Lang.Length + 1;
                var subvalue = value.Substring(start, value.Length - start - 1);
                // The language must equal the argument as a whole, ignoring case, so lang(en)
                // matches Lang "EN" but not "en-US".
                return new CssSimpleSelector(CssSpecificity.Attribute, ":" + value, e => string.Equals(e.Lang, subvalue, StringComparison.OrdinalIgnoreCase));
            }

            if (value.StartsWith(Not, StringComparison.Ordinal))
            {
                var start = Not.Length + 1;
                var subvalue = value.Substring(start, value.Length - start - 1);
                // The argument is parsed as a selector with CssFormatReader, and the part it reads
                // is wrapped in a CssNotSelector.
                var reader = new CssFormatReader(new StringCharReader(subvalue));
                return new CssNotSelector(reader.ReadSelectorPart());
            }

            if (value.StartsWith(NthChild, StringComparison.Ordinal))
            {
                var start = NthChild.Length + 1;
                var subvalue = value.Substring(start, value.Length - start - 1);
                int step;
                int offset;
                // If the argument doesn't parse, the value falls through the later checks and ends
                // as a CssUnknownSelector.
                if (ParseStepAndOffset(subvalue, out step, out offset))
                {
                    return new CssChildSelector(
                        ":" + value,
                        step,
                        offset,
                        e =>
                        {
                            var parent = e.Parent as HtmlElement;
                            if (parent == null)
                            {
                                return -1;
                            }

                            var index = 0;
                            foreach (var child in parent.Nodes.GetElements())
                            {
                                ICssSelector dummy;
                                // Every element sibling is counted, whatever selector precedes
                                // the pseudo-class.
                                if (CssSimpleSelector.AnySelector.Match(child, out dummy))
                                {
                                    index++;
                                    if (ReferenceEquals(child, e))
                                    {
                                        return index;
                                    }
                                }
                            }

                            return -1;
                        });
                }
            }

            if (value.StartsWith(NthOfType, StringComparison.Ordinal))
            {
                var start = NthOfType.Length + 1;
                var subvalue = value.Substring(start, value.Length - start - 1);
                int step;
                int offset;
                if (ParseStepAndOffset(subvalue, out step, out offset))
                {
                    return new CssChildSelector(
                        ":" + value,
                        step,
                        offset,
                        e =>
                        {
                            var parent = e.Parent as HtmlElement;
                            if (parent == null)
                            {
                                return -1;
                            }

                            var index = 0;
                            foreach (var child in parent.Nodes.GetElements())
                            {
                                // Only siblings with exactly the same TagName are counted, so for
                                // children h2, p, h2 the second h2 is at 2.
                                if (e.TagName == child.TagName)
                                {
                                    index++;
                                    if (ReferenceEquals(child, e))
                                    {
                                        return index;
                                    }
                                }
                            }

                            return -1;
                        });
                }
            }

            // Unknown names and unparsable arguments keep their text but match nothing.
            return new CssUnknownSelector(":" + value);
        }
    }
}
