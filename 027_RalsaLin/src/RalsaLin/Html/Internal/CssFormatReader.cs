/*
 * Parses CSS text from a CharReader into selector trees, property lists and rule objects,
 * following the CSS 2.1 grammar loosely. ReadRules drives ReadRulesInternal, which buffers
 * selector text up to '{' or ';' and turns it into selectors through ReadSelector and
 * ReadSelectorPart. The block body then goes to ReadPropertiesInternal, or to a nested
 * ReadRulesInternal call when it holds inner blocks. All methods share one StringBuilder buffer
 * and one current reader; ReadSelector and ReadPropertiesInternal swap in a reader over already
 * buffered text and put the previous one back afterwards. Many readers leave the CharReader on the
 * character that ended their token, so the caller decides whether to consume it.
 */
using RalsaLin.Html.Selectors;
using System;
using System.Collections.Generic;
using System.Text;

namespace RalsaLin.Html.Internal
{
    // http://www.w3.org/TR/CSS21/grammar.html
    internal sealed class CssFormatReader
    {
        /// <summary>
        /// Scratch buffer shared by every method; many of them reset it on entry, so anything
        /// needed after a nested call must be copied out first, as ReadInstructionRule does.
        /// </summary>
        private readonly StringBuilder text;
        /// <summary>
        /// Not readonly because ReadSelector and ReadPropertiesInternal point it at a temporary
        /// StringCharReader and restore it afterwards.
        /// </summary>
        private CharReader reader;
        /// <summary>
        /// Sentinel for a declaration whose name comes out empty; ReadPropertiesInternal compares
        /// against this exact instance and drops it, while null ends the list.
        /// </summary>
        private static readonly CssProperty invalidProperty = new CssProperty(string.Empty, string.Empty);

        public CssFormatReader(CharReader reader)
        {
            this.reader = reader;
            text = new StringBuilder();
        }

        /// <summary>
        /// Compares the int code of the current character with whitespace and the listed separator
        /// codes. ReadClassSelector, ReadIdSelector and ReadPseudoSelectorValue end their names
        /// where this returns true, leaving the reader on that character for ReadSelectorPart.
        /// </summary>
        private bool IsSeparator()
        {
            switch (reader.Current)
            {
                // space, tab, new line, separators
                case 32:
                case 9:
                case 10:
                case 13:

                case 126:
                case 62:
                case 58:
                case 43:
                case 42:
                case 46:
                case 44:

                case 35:
                case 123:
                case 91:
                    return true;
                default:
                    return false;
            }
        }

        private void SkipComment()
        {
            // strip the last /
            text.Length--;

            var previous = reader.Current;
            while (reader.ReadNext())
            {
                if (reader.Current == '/' && previous == '*')
                    break;
                previous = reader.Current;
            }
        }

        /// <summary>
        /// True when the last buffered character is '/', which turns a following '*' into a comment
        /// opener instead of content.
        /// </summary>
        private bool IsCommentStart()
        {
            return text.Length > 0 && text[text.Length - 1] == '/';
        }

        #region Properties

        /// <summary>
        /// Buffers one declaration name, dropping whitespace and comments, and consumes the
        /// terminator. It returns the name at ':', an empty string at ';' (so 'color;' is dropped),
        /// and null at '}' or end of input, which stops ReadPropertiesInternal. Example: for '
        /// color : red;' the spaces are skipped, 'color' is buffered, and the reader is left on '
        /// red;'.
        /// </summary>
        private string ReadPropertyName()
        {
            // [\9]?
            // Example: color
            // Example: -webkit-text-size-adjust
            // Example: *zoom
            FormatUtility.ResetText(text);

            do
            {
                switch (reader.Current)
                {
                    case CharReader.NotFound:
                        return null;

                    // ws
                    case ' ':
                    case '\t':
                    case '\n':
                    case '\r':
                        // In a do-while, continue still runs the ReadNext condition, so whitespace
                        // is consumed without being buffered.
                        continue;

                    // comment
                    case '*':
                        // A comment leaves the reader on its closing '/', which the loop condition
                        // then steps past.
                        if (IsCommentStart())
                            SkipComment();
                        continue;

                    case ':':
                        reader.ReadNext();
                        return text.ToString();

                    case ';':
                        reader.ReadNext();
                        return string.Empty;

                    // Important! If End of Rule, return no property.
                    case '}':
                        reader.ReadNext();
                        return null;

                    default:
                        text.Append((char)reader.Current);
                        break;
                }
            } while (reader.ReadNext());

            // Input ended before ':', so a trailing name fragment is dropped.
            return null;
        }

        /// <summary>
        /// Copies a parenthesised group from the current '(' through its ')' into the buffer,
        /// including any ';' or '}' inside, so 'url(a;b)' is not split as a declaration. A nested
        /// '(' recurses so an inner ')' does not end the outer group; the reader is left on the
        /// final ')'.
        /// </summary>
        private void ReadPropertyBracketValue()
        {
            // url()
            text.Append((char)reader.Current);

            while (reader.ReadNext())
            {
                text.Append((char)reader.Current);
                switch (reader.Current)
                {
                    case '(':
                        ReadPropertyBracketValue();
                        break;

                    case ')':
                        return;
                }
            }
        }

        /// <summary>
        /// Buffers a declaration value until ';', which is consumed, or '}', which is left for
        /// ReadPropertyName to see and end the list. Example: 'url(a;b); x' gives 'url(a;b)',
        /// because the '(' after 'url' hands control to ReadPropertyBracketValue and the next step
        /// lands on ';'.
        /// </summary>
        private string ReadPropertyValue()
        {
            FormatUtility.ResetText(text);
            // A value opening with a single quote is read to the matching quote with both quotes
            // dropped; if the quote never closes, the reader reaches the end marker and the
            // contents so far are returned.
            if (reader.Current == '\'')
            {
                while (reader.ReadNext())
                {
                    if (reader.Current == '\'')
                    {
                        reader.ReadNext();
                        break;
                    }
                    text.Append((char)reader.Current);
                }
            }
            do
            {
                switch (reader.Current)
                {
                    case CharReader.NotFound:
                        // At the end marker, continue runs the failing ReadNext and the loop ends
                        // with the buffered text.
                        continue;

                    // End of property
                    case ';':
                        reader.ReadNext();
                        return text.ToString();

                    // Important! If End of Rule, exit without ; at the end.
                    case '}':
                        // Unlike ';', the '}' is not consumed.
                        return text.ToString();

                    case '(':
                        // Only a '(' right after 'url', in any case, keeps its contents whole;
                        // other parentheses are copied character by character.
                        if (FormatUtility.EndsWith(text, "url", StringComparison.OrdinalIgnoreCase))
                            ReadPropertyBracketValue();
                        else text.Append((char)reader.Current);
                        break;

                    default:
                        text.Append((char)reader.Current);
                        break;
                }
            } while (reader.ReadNext());

            return text.ToString();
        }

        /// <summary>
        /// Builds one CssProperty, or returns null to stop the list or invalidProperty to skip an
        /// empty declaration. Example: 'color: red !important;' gives the value 'red !important';
        /// the suffix test matches, ten characters are cut, the trailing space is trimmed, and the
        /// result is name 'color', value 'red', important true.
        /// </summary>
        private CssProperty ReadPropety()
        {
            var name = ReadPropertyName();
            if (name == null)
                return null;

            if (name.Length == 0)
                return invalidProperty; // invalid property, skip it

            // Skips spaces after ':' so they do not start the value.
            FormatUtility.SkipWhitespace(reader, false);

            var value = ReadPropertyValue().TrimEnd(HtmlUtility.WhitespaceChars);

            var important = false;
            if (value.EndsWith("!important", StringComparison.OrdinalIgnoreCase))
            {
                value = value.Substring(0, value.Length - FormatUtility.CssImportant.Length)
                        .TrimEnd(HtmlUtility.WhitespaceChars);

                important = true;
            }
            return new CssProperty(name, value, important);
        }

        #endregion

        #region Selectors

        /// <summary>
        /// Turns the buffered characters into a tag selector and clears the buffer; null when
        /// nothing is buffered, which lets ReadSelectorPart use 'current ?? ReadTagSelector()' for
        /// a compound with or without a leading tag.
        /// </summary>
        private ICssSelector ReadTagSelector()
        {
            if (text.Length == 0)
                return null;

            var value = text.ToString();
            FormatUtility.ResetText(text);
            return CssSimpleSelector.CreateTagSelector(value);
        }

        /// <summary>
        /// Entered on '.', which the first ReadNext skips; the class name runs to the next
        /// separator or end. Example: for 'div.note', 'div' is buffered, becomes a tag selector at
        /// '.', and this returns a CssComplexSelector of div and the class 'note'.
        /// </summary>
        private ICssSelector ReadClassSelector(ICssSelector current)
        {
            while (reader.ReadNext() && !IsSeparator())
                text.Append((char)reader.Current);

            ICssSelector selector = CssSimpleSelector.CreateClassSelector(text.ToString());
            FormatUtility.ResetText(text);

            if (current != null)
                return new CssComplexSelector(current, selector);

            return selector;
        }

        /// <summary>
        /// Same steps as ReadClassSelector, entered on '#' and producing an id selector.
        /// </summary>
        private ICssSelector ReadIdSelector(ICssSelector current)
        {
            while (reader.ReadNext() && !IsSeparator())
                text.Append((char)reader.Current);


            ICssSelector selector = CssSimpleSelector.CreateIdSelector(text.ToString());
            FormatUtility.ResetText(text);

            if (current != null)
                return new CssComplexSelector(current, selector);

            return selector;
        }

        /// <summary>
        /// Reads '[name]' or '[name=value]', with the value quoted or not and HTML-decoded by
        /// FormatUtility.ReadAttribute. A missing name throws FormatException, which passes up
        /// through ReadSelector and ReadRulesInternal and ends ReadRules with the rules read so
        /// far. Example: '[type=text]' gives name 'type' and value 'text'; with no value the
        /// one-argument CreateSelector is used.
        /// </summary>
        private ICssSelector ReadAttributeSelector(ICssSelector current)
        {
            reader.ReadNext(); // skip [

            string name;
            string value;

            if (!FormatUtility.ReadAttribute(reader, text, out name, out value))
                throw new FormatException();

            // ReadAttributeName and ReadAttributeValue stop on ']' without consuming it, so it is
            // skipped here when present.
            if (reader.Current == ']')
                reader.ReadNext();

            ICssSelector selector = value == null ? CssAttributeSelectors.CreateSelector(name) :
                                                    CssAttributeSelectors.CreateSelector(name, value);

            FormatUtility.ResetText(text);

            if (current != null)
                return new CssComplexSelector(current, selector);

            return selector;
        }

        /// <summary>
        /// Copies a parenthesised argument with its brackets into the buffer, starting on '(' and
        /// leaving the reader just past the matching ')'. A nested '(' recurses, and continue skips
        /// this loop's own ReadNext because the recursive call has already stepped past its ')'.
        /// Input that ends first stops the copy with no closing bracket.
        /// </summary>
        private void ReadPseudoSelectorInternalValue()
        {
            text.Append('(');

            reader.ReadNext();
            while (reader.Current != -1)
            {
                switch (reader.Current)
                {
                    case ')':
                        text.Append(')');
                        reader.ReadNext();
                        return;

                    case '(':
                        ReadPseudoSelectorInternalValue();
                        continue;

                    default:
                        text.Append((char)reader.Current);
                        break;
                }
                reader.ReadNext();
            }
        }

        /// <summary>
        /// Returns a pseudo-class or pseudo-element name without its colons and with any argument
        /// attached. Example: '::before' and ':before' both give 'before', and ':nth-child(2n+1)'
        /// gives 'nth-child(2n+1)' with the reader past the ')'.
        /// </summary>
        private string ReadPseudoSelectorValue()
        {
            while (reader.Current == ':')
                reader.ReadNext();

            FormatUtility.ResetText(text);

            do
            {
                if (IsSeparator())
                    break;

                if (reader.Current == '(')
                {
                    ReadPseudoSelectorInternalValue();
                    break;
                }
                text.Append((char)reader.Current);
            } while (reader.ReadNext());

            return text.ToString();
        }

        /// <summary>
        /// The preceding selector is passed both to the factory and, when present, combined with
        /// the result as a compound.
        /// </summary>
        private ICssSelector ReadPseudoSelector(ICssSelector current)
        {
            ICssSelector selector = CssPseudoSelectors.CreateSelector(ReadPseudoSelectorValue(), current);
            FormatUtility.ResetText(text);

            if (current != null)
                return new CssComplexSelector(current, selector);

            return selector;
        }

        #endregion

        /// <summary>
        /// Called after whitespace or a combinator ends a compound, to decide how the next compound
        /// relates to current. '+', '&gt;' and '~' are consumed and joined to a recursively read
        /// right side; ',' is consumed and ends this list item; '{' and end of input end the
        /// selector; any other character means the whitespace itself was a descendant combinator.
        /// Example: 'ul li' gives a descendant selector of ul and li, and 'a b c' nests to the
        /// right as a with (b with c).
        /// </summary>
        private ICssSelector ReadCascadeSelector(ICssSelector current)
        {
            FormatUtility.SkipWhitespace(reader, false);
            switch (reader.Current)
            {
                case CharReader.NotFound:
                    return current;
                case '+':
                    reader.ReadNext();
                    return CssCombinedSelector.CreateAdjacentSiblingSelector(current, ReadSelectorPart());
                case '>':
                    reader.ReadNext();
                    return CssCombinedSelector.CreateChildSelector(current, ReadSelectorPart());
                case '~':
                    reader.ReadNext();
                    return CssCombinedSelector.CreateGeneralSiblingSelector(current, ReadSelectorPart());
                case ',':
                    reader.ReadNext();
                    return current;
                case '{':
                    return current;
                default:
                    return CssCombinedSelector.CreateDescendantSelector(current, ReadSelectorPart());
            }
        }

        private static bool IsInstructionSelector(ICssSelector selector)
        {
            if (selector != null && selector is CssSimpleSelector)
            {
                string value = selector.ToString();
                return value == "@import" || value == "@charset";
            }
            return false;
        }

        /// <summary>
        /// Reads one compound selector and any combinators that follow it. Plain characters are
        /// buffered as a tag name until '.', '#', '[' or ':' turns the buffer into a tag selector
        /// and adds the next simple part to it. Returns null when it reaches end, '{' or ',' with
        /// nothing read, which ends ReadSelector's loop.
        /// </summary>
        internal ICssSelector ReadSelectorPart()
        {
            FormatUtility.SkipWhitespace(reader, false);
            FormatUtility.ResetText(text);
            ICssSelector current = null;
            // The loop does not advance by itself; each case moves the reader or returns.
            while (true)
            {
                switch (reader.Current)
                {
                    case CharReader.NotFound:
                    case '{':
                        return current ?? ReadTagSelector();

                    case ',':
                        reader.ReadNext();
                        return current ?? ReadTagSelector();

                    // ws
                    case ' ':
                    case '\t':
                    case '\n':
                    case '\r':
                        // Whitespace ends the compound; a buffered tag becomes the selector before
                        // the combinator is examined.
                        if (current == null)
                            current = ReadTagSelector();

                        // After '@import' or '@charset' the following text is not a selector, so
                        // reading stops here.
                        if (IsInstructionSelector(current))
                            return current;

                        return ReadCascadeSelector(current);

                    case '*':
                        // After '/', this '*' opens a comment: SkipComment removes the '/' and
                        // stops on the closing '/', then ReadNext and the whitespace skip resume
                        // at the next token. Otherwise '*' is the universal selector.
                        if (IsCommentStart())
                        {
                            SkipComment();
                            reader.ReadNext();
                            FormatUtility.SkipWhitespace(reader, false);
                            continue;
                        }

                        current = CssSimpleSelector.AnySelector;
                        reader.ReadNext();
                        break;

                    case '.':
                        current = ReadClassSelector(current ?? ReadTagSelector());
                        break;
                    case '#':
                        current = ReadIdSelector(current ?? ReadTagSelector());
                        break;
                    case '[':
                        current = ReadAttributeSelector(current ?? ReadTagSelector());
                        break;
                    case ':':
                        current = ReadPseudoSelector(current ?? ReadTagSelector());
                        break;

                    case '>':
                    case '+':
                    case '~':
                        // A combinator with no whitespace before it, as in 'a>b', is handled the
                        // same way as one after whitespace.
                        return ReadCascadeSelector(current ?? ReadTagSelector());

                    default:
                        text.Append((char)reader.Current);
                        reader.ReadNext();
                        break;
                }
            }
        }

        /// <summary>
        /// Parses a comma-separated selector list from the given reader, which replaces the field
        /// reader until the list is read. Example: 'h1, h2' gives two parts and a CssListSelector;
        /// a single part is returned as is, and no parts give the universal selector.
        /// </summary>
        private ICssSelector ReadSelector(CharReader reader)
        {
            ICssSelector selector;
            var selectors = new List<ICssSelector>();
            var previous = this.reader;
            this.reader = reader;
            while ((selector = ReadSelectorPart()) != null)
            {
                selectors.Add(selector);

                // For '@import url(a.css)' the loop stops after '@import', leaving the reader on
                // the remainder for ReadInstructionRule.
                if (IsInstructionSelector(selector))
                    break;
            }
            this.reader = previous;

            switch (selectors.Count)
            {
                case 0: return CssSimpleSelector.AnySelector;
                case 1: return selectors[0];
                default: return new CssListSelector(selectors);
            }
        }

        /// <summary>
        /// Reads declarations from the given reader until ReadPropety returns null at '}' or end of
        /// input, dropping empty declarations by comparing with the invalidProperty instance.
        /// </summary>
        private IList<CssProperty> ReadPropertiesInternal(CharReader reader)
        {
            CssProperty prop;
            var props = new List<CssProperty>();
            var previous = this.reader;
            this.reader = reader;

            while ((prop = ReadPropety()) != null)
            {
                if (prop != invalidProperty)
                    props.Add(prop);
            }
            this.reader = previous;
            return props;
        }

        /// <summary>
        /// Reads a bare declaration list such as 'color: red; margin: 0' from the reader passed to
        /// the constructor.
        /// </summary>
        public IList<CssProperty> ReadProperties()
        {
            return ReadPropertiesInternal(reader);
        }

        private CssRuleInstruction ReadInstructionRule()
        {
            // safe ToString
            var ruleText = text.ToString();

            var insreader = new StringCharReader(text.ToString());
            // ReadSelectorPart resets the shared buffer, which is why ruleText was taken before
            // this call.
            var selector = ReadSelector(insreader);
            FormatUtility.SkipWhitespace(insreader, true);
            // Index is where the reader stopped after the keyword and the whitespace behind it, so
            // the substring is the rest of the statement.
            return new CssRuleInstruction(selector, ruleText.Substring(insreader.Index));
        }

        /// <summary>
        /// Reads one statement or ruleset. The first loop buffers selector text until '{', which
        /// parses it through ReadSelector, or ';', which returns a one-item list holding an
        /// instruction rule. The second loop buffers the block body up to its '}', sending a nested
        /// '{' to a recursive call with reset false so the text buffered before it becomes the
        /// nested selector. Returns null when input ends before '{' or ';', or when an empty block
        /// is the last thing in the input.
        /// </summary>
        private IList<CssRuleBase> ReadRulesInternal(bool reset)
        {
            //<ruleset>
            //  : <selector> [ ',' S* <selector> ]*
            //    '{' S* <declaration> [ ';' S* <declaration> ]* '}'
            //;
            if (reset)
            {
                // Only a top-level call clears; nested calls arrive with the buffer holding the
                // selector text gathered by the outer body loop.
                FormatUtility.SkipWhitespace(reader, false);
                FormatUtility.ResetText(text);
            }

            ICssSelector selector = null;
            // Set after a comment so whitespace following it is not buffered into the selector
            // text.
            bool skipws = false;
            do
            {
                if (skipws)
                {
                    FormatUtility.SkipWhitespace(reader, false);
                    skipws = false;
                }

                switch (reader.Current)
                {
                    case '*':
                        if (IsCommentStart())
                        {
                            SkipComment();
                            skipws = true;
                        }
                        else text.Append((char)reader.Current);
                        break;

                    case '{':
                        // The '{' itself is not buffered; the loop condition's ReadNext steps past
                        // it and the non-null selector ends the loop.
                        selector = ReadSelector(new StringCharReader(text.ToString()));
                        break;
                    // Double-quoted text is copied with its quotes so a '{' or ';' inside it does
                    // not end the selector; ReadQuoted leaves the reader on the closing quote for
                    // the loop to step past.
                    case '"':
                        text.Append('"');
                        FormatUtility.ReadQuoted(reader, text, false);
                        text.Append('"');
                        break;
                    // A ';' before any '{' ends an at-statement such as '@import url(a.css);'.
                    case ';':
                        reader.ReadNext(); // good till previous too!
                        return new List<CssRuleBase>() { ReadInstructionRule() };

                    default:
                        text.Append((char)reader.Current);
                        break;
                }
            } while (reader.ReadNext() && selector == null);

            // Input ended before '{' or ';'; the leftover text is dropped and ReadRules stops.
            if (selector == null)
                return null;

            FormatUtility.SkipWhitespace(reader, false);
            FormatUtility.ResetText(text);

            // subtypes marks that body text was parked in subrule at an '@' and must be put back
            // in front of the buffer once the nested at-rule has been read.
            bool end = false;
            bool subtypes = false;
            var subrules = new List<CssRuleBase>();
            var subrule = new StringBuilder();
            List<CssRuleBase> rules;
            while (!end)
            {
                switch (reader.Current)
                {
                    case '{':
                        // The recursive call uses the buffered text as its selector, reads through
                        // the matching '}' and leaves the reader after it, so this case does not
                        // advance.
                        var rule = ReadRulesInternal(false);
                        if (rule != null)
                            subrules.AddRange(rule);

                        if (subtypes)
                        {
                            FormatUtility.AppendBefore(text, subrule.ToString());
                            FormatUtility.ResetText(subrule);
                            subtypes = false;
                        }
                        break;

                    // An '@' inside a body begins a nested at-rule: the body text so far is parked
                    // in subrule and the buffer restarts with '@', so the nested call sees only
                    // the at-rule prelude.
                    case '@':
                        end = !reader.ReadNext();
                        if (!end)
                        {
                            subrule.Append(text);
                            FormatUtility.ResetText(text);
                            subtypes = true;
                        }
                        text.Append('@');
                        break;

                    // Ends the body; parked text is restored if no nested block followed the '@',
                    // and the '}' is consumed.
                    case '}':
                        if (subtypes)
                            FormatUtility.AppendBefore(text, subrule.ToString());

                        reader.ReadNext(); // will fail at next read
                        end = true;
                        break;

                    default:
                        text.Append((char)reader.Current);
                        end = !reader.ReadNext();
                        break;
                }
            }

            rules = new List<CssRuleBase>();
            // A body of only whitespace gives no CssRule. Example: 'p { color: red }' gives one
            // CssRule of p with one property; a body that also holds nested blocks adds a
            // CssRuleGroup with the same selector.
            if (text.ToString().Trim().Length > 0)
            {
                rules.Add(new CssRule(selector, text.Length > 0 ?
                    ReadPropertiesInternal(new StringCharReader(text.ToString())) : null));
            }

            if (subrules.Count > 0)
                rules.Add(new CssRuleGroup(selector, subrules));

            // Example: for 'a{}b{x:y}' the empty block of 'a' returns an empty list because 'b'
            // follows, while 'a{}' alone returns null and ends ReadRules.
            if (rules.Count == 0 && reader.Current == CharReader.NotFound)
                return null;

            return rules;
        }

        /// <summary>
        /// Reads rules until ReadRulesInternal returns null. Any exception, such as the
        /// FormatException from an attribute selector with no name, stops reading, and the rules
        /// collected so far are returned.
        /// </summary>
        public IList<CssRuleBase> ReadRules()
        {
            IEnumerable<CssRuleBase> rule;
            var rules = new List<CssRuleBase>();

            try
            {
                while ((rule = ReadRulesInternal(true)) != null)
                    rules.AddRange(rule);
            }
            catch (Exception)
            {
            }

            return rules;
        }
    }

}
