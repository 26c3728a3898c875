/*
 * Parses CSS text from a CharReader into selector trees and rules, and writes rules back out as
 * CSS text. ReadRules drives parsing: ReadRulesInternal collects the text before '{' and passes it
 * to ReadSelector, then collects the body, reads nested blocks recursively and turns declarations
 * into properties with ReadPropertiesInternal. ReadSelector and ReadPropertiesInternal put a
 * string reader over the collected text into the reader field and restore the old reader
 * afterwards, so every helper works on whichever reader is current. All helpers share one text
 * builder and most clear it first, so collected text must be copied to a string before another
 * helper runs. CssFormatWriter goes the other way, writing selectors, property blocks, nested
 * groups and instructions with optional indentation.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using RalsaLin.Office.Html.Selectors;

namespace RalsaLin.Office.Html.Internal
{
	internal sealed class CssFormatReader
	{
		/// <summary>
		/// Sentinel for an empty declaration such as a stray ';'. ReadPropertiesInternal drops it
		/// by reference comparison, so it must stay a single shared instance.
		/// </summary>
		private static readonly CssProperty invalidProperty = new CssProperty(string.Empty, string.Empty);
		/// <summary>
		/// Shared scratch buffer for names, values and selector text. Helpers reset it and
		/// overwrite it freely.
		/// </summary>
		private readonly StringBuilder text;
		/// <summary>
		/// Not readonly because ReadSelector and ReadPropertiesInternal replace it for a while.
		/// Current is -1 once input is used up.
		/// </summary>
		private CharReader reader;

		public CssFormatReader(CharReader reader)
		{
			this.reader = reader;
			text = new StringBuilder();
		}

		/// <summary>
		/// '.', '#', '[', ':' and '*' start the next simple selector. Whitespace, '+', ',', '&gt;',
		/// '~' and '{' pass control to combinator or list handling. Both groups end a class, id or
		/// pseudo name.
		/// </summary>
		private bool IsSeparator()
		{
			switch (reader.Current) {
				case '\r':
				case '\n':
				case '\t':
				case ' ':
				case '+':
				case ',':
				case '>':
				case '~':
				case '[':
				case ':':
				case '.':
				case '#':
				case '*':
				case '{':
					return true;
				default:
					return false;
			}
		}

		/// <summary>
		/// Called with the reader on a '*' that follows a '/' already appended to text. Removes
		/// that '/' and advances until a '*' is followed by '/'. The tracked previous character
		/// starts as the opening '*'. The reader is left on the closing '/', so the caller's next
		/// ReadNext moves past it.
		/// </summary>
		private void SkipComment()
		{
			text.Length--;
			int old = reader.Current;
			while (reader.ReadNext()) {
				if (reader.Current == '/' && old == '*')
					break;
				old = reader.Current;
			}
		}

		/// <summary>
		/// A comment opens when '*' comes right after a '/' that was appended as ordinary text.
		/// </summary>
		private bool IsCommentStart()
		{
			return (text.Length > 0 && text[text.Length - 1] == '/');
		}

		/// <summary>
		/// Returns the declaration name on ':', with the reader moved past it. Whitespace is
		/// dropped wherever it appears, so ' color :' gives "color". A ';' before any ':' gives an
		/// empty string, meaning an empty declaration. '}' or end of input gives null, which ends
		/// the property list. The continue statements for whitespace and comments still advance the
		/// reader through the do-while condition.
		/// </summary>
		private string ReadPropertyName()
		{
			FormatUtility.ResetText(text);
			do {
				switch (reader.Current) {
					case -1:
						return null;
					case '\t':
					case '\r':
					case '\n':
					case ' ':
						continue;
					case '*':
						if (IsCommentStart())
							SkipComment();
						continue;
					case ':':
						reader.ReadNext();
						return text.ToString();
					case ';':
						reader.ReadNext();
						return string.Empty;
					case '}':
						reader.ReadNext();
						return null;
				}
				text.Append((char)reader.Current);
			} while (reader.ReadNext());
			return null;
		}

		/// <summary>
		/// Copies a parenthesised run, from '(' to its matching ')', into text. Nested pairs are
		/// handled by recursion, so ';' and '}' inside a url(...) argument do not end the value.
		/// The reader is left on the ')' or at end of input.
		/// </summary>
		private void ReadPropertyBracketValue()
		{
			text.Append((char)reader.Current);
			while (reader.ReadNext()) {
				text.Append((char)reader.Current);
				switch (reader.Current) {
					case '(':
						ReadPropertyBracketValue();
						break;
					case ')':
						return;
				}
			}
		}

		/// <summary>
		/// Reads a value up to ';' (consumed), '}' or end of input. '}' is left in place so the
		/// next ReadPropertyName sees it and ends the list. A value that opens with a single quote
		/// has its quoted text copied without the quotes first. The -1 case only skips appending;
		/// the loop ends when ReadNext reports no more input.
		/// </summary>
		private string ReadPropertyValue()
		{
			FormatUtility.ResetText(text);
			// Read quoted string if necessary...
			if (reader.Current == '\'') {
				while (reader.ReadNext()) {
					if (reader.Current == '\'') {
						reader.ReadNext();
						break;
					}
					text.Append((char)reader.Current);
				}
			}
			do {
				switch (reader.Current) {
					case -1:
						continue;
					case '(':
						// Only after 'url' is the parenthesised part read as one unit; any other
						// '(' is kept as plain text.
						if (FormatUtility.EndsWith(text, "url", StringComparison.OrdinalIgnoreCase)) {
							ReadPropertyBracketValue();
							continue;
						}
						text.Append((char)reader.Current);
						continue;
					case ';':
						reader.ReadNext();
						return text.ToString();
					case '}':
						return text.ToString();
				}
				text.Append((char)reader.Current);
			} while (reader.ReadNext());
			return text.ToString();
		}

		/// <summary>
		/// Null from the name ends the list, and the shared invalidProperty marks an empty
		/// declaration to skip. A trailing !important is matched without regard to case and
		/// removed: 'red  !IMPORTANT ' becomes value 'red' with Important set.
		/// </summary>
		private CssProperty ReadPropety()
		{
			string name = ReadPropertyName();
			if (name == null)
				return null;
			if (name.Length == 0)
				return invalidProperty;

			FormatUtility.SkipWhitespace(reader, false);
			string value = ReadPropertyValue().TrimEnd(HtmlUtility.WhitespaceChars);
			bool important = false;
			if (value.EndsWith(FormatUtility.CssImportant, StringComparison.OrdinalIgnoreCase)) {
				value = value.Substring(0, value.Length - FormatUtility.CssImportant.Length).TrimEnd(HtmlUtility.WhitespaceChars);
				important = true;
			}
			return new CssProperty(name, value, important);
		}

		/// <summary>
		/// Turns the characters collected so far into a tag selector and clears text. Returns null
		/// when nothing was collected, so '#x' or '.a' can stand alone.
		/// </summary>
		private ICssSelector ReadTagSelector()
		{
			if (text.Length == 0)
				return null;
			string value = text.ToString();
			FormatUtility.ResetText(text);
			return CssSimpleSelector.CreateTagSelector(value);
		}

		/// <summary>
		/// Entered on '.' and reads the class name up to the next separator. A preceding selector
		/// is combined with it as one compound, so 'div.a' gives a complex selector of tag 'div'
		/// and class 'a'.
		/// </summary>
		private ICssSelector ReadClassSelector(ICssSelector current)
		{
			while (reader.ReadNext() && !IsSeparator()) {
				text.Append((char)reader.Current);
			}
			ICssSelector selector = CssSimpleSelector.CreateClassSelector(text.ToString());
			FormatUtility.ResetText(text);
			if (current != null)
				return new CssComplexSelector(current, selector);
			return selector;
		}

		/// <summary>
		/// Same scheme as ReadClassSelector, for '#' and an element id.
		/// </summary>
		private ICssSelector ReadIdSelector(ICssSelector current)
		{
			while (reader.ReadNext() && !IsSeparator()) {
				text.Append((char)reader.Current);
			}
			ICssSelector selector = CssSimpleSelector.CreateIdSelector(text.ToString());
			FormatUtility.ResetText(text);
			if (current != null)
				return new CssComplexSelector(current, selector);
			return selector;
		}

		/// <summary>
		/// Entered on '['. FormatUtility.ReadAttribute reads the name and the optional value. An
		/// empty name raises FormatException, which ReadRules catches to end parsing. A missing
		/// value creates a presence-only selector.
		/// </summary>
		private ICssSelector ReadAttributeSelector(ICssSelector current)
		{
			reader.ReadNext();
			string name, value;
			if (!FormatUtility.ReadAttribute(reader, text, out name, out value))
				throw new FormatException();
			if (reader.Current == ']')
				reader.ReadNext();
			ICssSelector selector = (value == null ? CssAttributeSelectors.CreateSelector(name) : CssAttributeSelectors.CreateSelector(name, value));
			FormatUtility.ResetText(text);
			if (current != null)
				return new CssComplexSelector(current, selector);
			return selector;
		}

		/// <summary>
		/// Entered on '(' and copies the argument, with its parentheses, into text. Nested pairs
		/// are handled by recursion, and the reader is left after the matching ')'. The nested case
		/// uses continue because the recursive call has already advanced.
		/// </summary>
		private void ReadPseudoSelectorInternalValue()
		{
			text.Append('(');
			reader.ReadNext();
			while (reader.Current != -1) {
				switch (reader.Current) {
					case '(':
						ReadPseudoSelectorInternalValue();
						continue;
					case ')':
						text.Append(')');
						reader.ReadNext();
						return;
					default:
						text.Append((char)reader.Current);
						break;
				}
				reader.ReadNext();
			}
		}

		/// <summary>
		/// Skips leading colons, so ':hover' and '::before' both yield the bare name. Then reads up
		/// to a separator or a parenthesised argument: ':nth-child(2n+1)' gives 'nth-child(2n+1)'.
		/// The '+' sits inside the argument, so it is not taken as a combinator.
		/// </summary>
		private string ReadPseudoSelectorValue()
		{
			while (reader.Current == ':') {
				reader.ReadNext();
			}
			FormatUtility.ResetText(text);
			do {
				if (IsSeparator())
					break;
				else if (reader.Current == '(') {
					ReadPseudoSelectorInternalValue();
					break;
				}
				text.Append((char)reader.Current);
			} while (reader.ReadNext());
			return text.ToString();
		}

		/// <summary>
		/// The preceding selector goes to CssPseudoSelectors.CreateSelector, and when present it is
		/// also combined with the result as a compound.
		/// </summary>
		private ICssSelector ReadPseudoSelector(ICssSelector current)
		{
			ICssSelector selector = CssPseudoSelectors.CreateSelector(ReadPseudoSelectorValue(), current);
			FormatUtility.ResetText(text);
			if (current != null)
				return new CssComplexSelector(current, selector);
			return selector;
		}

		/// <summary>
		/// Called on whitespace or a combinator after a compound selector. After whitespace is
		/// skipped, '+', '&gt;' and '~' build a combined selector whose right side comes from a
		/// recursive ReadSelectorPart. Chains therefore nest to the right: 'a &gt; b c' becomes
		/// child(a, descendant(b, c)). Any other character starts a descendant selector. ',' is
		/// consumed and '{' is left in place; both end the current selector.
		/// </summary>
		private ICssSelector ReadCascadeSelector(ICssSelector current)
		{
			FormatUtility.SkipWhitespace(reader, false);
			switch (reader.Current) {
				case -1:
					// Unexpected EOF
					return current;
				case '+':
					// Next sibling
					reader.ReadNext();
					return CssCombinedSelector.CreateAdjacentSiblingSelector(current, ReadSelectorPart());
				case ',':
					// Selectors are joined by commas
					reader.ReadNext();
					return current;
				case '>':
					// Select child elements
					reader.ReadNext();
					return CssCombinedSelector.CreateChildSelector(current, ReadSelectorPart());
				case '~':
					// Select sibling elements
					reader.ReadNext();
					return CssCombinedSelector.CreateGeneralSiblingSelector(current, ReadSelectorPart());
				case '{':
					// End of selectors
					return current;
				default:
					// select only nested elements
					return CssCombinedSelector.CreateDescendantSelector(current, ReadSelectorPart());
			}
		}

		private static bool IsInstructionSelector(ICssSelector selector)
		{
			if (selector is CssSimpleSelector && selector != null) {
				string name = selector.ToString();
				if (name == "@import" || name == "@charset") {
					return true;
				}
			}
			return false;
		}

		// CSS1: ["." element] { property: value; [property2: value2; ...] }
		// Elements definition is separated by comma or read until '{' or '+' is reached.
		internal ICssSelector ReadSelectorPart()
		{
			// Reads one selector of a comma-separated list. Simple parts build up in selector and
			// plain name characters in text, until whitespace, a combinator, ',' or '{' decides
			// what follows. Returns null when it meets end of input, ',' or '{' with nothing
			// collected.
			FormatUtility.SkipWhitespace(reader, false);
			FormatUtility.ResetText(text);
			ICssSelector selector = null;

			while (true) {
				switch (reader.Current) {
					case -1:
						// Unexpected EOF
						return (selector ?? ReadTagSelector());

					case '\r':
					case '\n':
					case '\t':
					case ' ':
						if (selector == null)
							selector = ReadTagSelector();
						// An at-rule keyword stops selector parsing here, leaving the reader on
						// the whitespace before its argument.
						if (IsInstructionSelector(selector))
							return selector;
						return ReadCascadeSelector(selector);

					case '#':
						// Element ID
						selector = ReadIdSelector(selector ?? ReadTagSelector());
						continue;

					case '*':
						// SkipComment removes the '/' and stops on the closing '/', which is
						// stepped over here.
						if (IsCommentStart()) {
							SkipComment();
							reader.ReadNext();
							FormatUtility.SkipWhitespace(reader, false);
							continue;
						}
						// Any element
						selector = CssSimpleSelector.AnySelector;
						reader.ReadNext();
						continue;

					case '.':
						// Element class
						selector = ReadClassSelector(selector ?? ReadTagSelector());
						continue;

					case ':':
						// Pseudo class/element
						selector = ReadPseudoSelector(selector ?? ReadTagSelector());
						continue;

					case '[':
						// Attribute
						selector = ReadAttributeSelector(selector ?? ReadTagSelector());
						continue;

					case '+':
					case '>':
					case '~':
						// Select element by parent
						// element1~element2
						return ReadCascadeSelector(selector ?? ReadTagSelector());

					case ',':
						// Selectors are joined by commas
						reader.ReadNext();
						return (selector ?? ReadTagSelector());

					case '{':
						// End of selectors
						return (selector ?? ReadTagSelector());

					// Tag-name characters, including the '@' of an at-rule keyword, are gathered
					// for ReadTagSelector.
					default:
						text.Append((char)reader.Current);
						reader.ReadNext();
						continue;
				}
			}
		}

		/// <summary>
		/// Parses collected selector text, pointing the reader field at the given reader and
		/// restoring it afterwards. Parts are gathered until ReadSelectorPart returns null or an
		/// instruction selector appears. No parts gives the universal selector, one is returned as
		/// is, and several become a CssListSelector: 'h1, h2' yields a list of two tag selectors.
		/// </summary>
		private ICssSelector ReadSelector(CharReader reader)
		{
			ICssSelector selector = null;
			List<ICssSelector> list = new List<ICssSelector>();
			CharReader old = this.reader;
			this.reader = reader;
			while ((selector = ReadSelectorPart()) != null) {
				list.Add(selector);
				if (IsInstructionSelector(selector))
					break;
			}
			this.reader = old;
			switch (list.Count) {
				case 0:
					return CssSimpleSelector.AnySelector;
				case 1:
					return list[0];
				default:
					return new CssListSelector(list);
			}
		}

		/// <summary>
		/// Reads declarations from the given reader, swapped in as in ReadSelector, until
		/// ReadPropety returns null. Empty declarations come back as invalidProperty and are
		/// skipped, so 'a:1;;b:2' yields two properties.
		/// </summary>
		private IList<CssProperty> ReadPropertiesInternal(CharReader reader)
		{
			CssProperty property;
			List<CssProperty> list = new List<CssProperty>();
			CharReader old = this.reader;
			this.reader = reader;
			while ((property = ReadPropety()) != null) {
				if (property != invalidProperty) {
					list.Add(property);
				}
			}
			this.reader = old;
			return list;
		}

		private CssRuleInstruction ReadInstructionRule()
		{
			string raw = text.ToString();
			StringCharReader reader = new StringCharReader(text.ToString());
			ICssSelector selector = ReadSelector(reader);
			FormatUtility.SkipWhitespace(reader, true);
			return new CssRuleInstruction(selector, raw.Substring(reader.Index));
		}

		/// <summary>
		/// Reads one rule, or several when the body holds nested blocks. The first loop collects
		/// selector text until '{' (parsed by ReadSelector) or ';' (an instruction rule). The loop
		/// condition calls ReadNext before testing selector, so the body starts just after '{'.
		/// reset is false for nested calls because text then already holds the nested selector
		/// collected by the caller.
		/// </summary>
		internal IList<CssRuleBase> ReadRulesInternal(bool reset)
		{
			if (reset) {
				FormatUtility.SkipWhitespace(reader, false);
				FormatUtility.ResetText(text);
			}
			ICssSelector selector = null;
			bool end = false;

			// Read selector
			bool trim = false;
			do {
				if (trim) {
					FormatUtility.SkipWhitespace(reader, false);
					trim = false;
				}
				switch (reader.Current) {
					case '*':
						// Check comment start, single comment is '/**/'
						if (IsCommentStart()) {
							SkipComment();
							trim = true;
						} else {
							text.Append((char)reader.Current);
						}
						break;
					case '{':
						// Start of properties definition, #id1 #id2 { ... }
						selector = ReadSelector(new StringCharReader(text.ToString()));
						break;
					// The quotes are kept and the content copied unchanged, so '{' or ';' inside
					// the string does not end the selector. ReadQuoted leaves the reader on the
					// closing quote for the loop's ReadNext.
					case '\"':
						// Skip quoted strings
						text.Append('\"');
						FormatUtility.ReadQuoted(reader, text, false);
						text.Append('\"');
						break;
					case ';':
						// End of selector rule (@import, @charset...)
						reader.ReadNext();
						return new List<CssRuleBase>() { ReadInstructionRule() };
					default:
						text.Append((char)reader.Current);
						break;
				}
			} while (reader.ReadNext() && selector == null);

			// ERROR: Unexpected eof
			if (selector == null)
				return null;

			FormatUtility.SkipWhitespace(reader, false);
			FormatUtility.ResetText(text);

			// Read properties definitions...
			end = false;
			// Set while an at-rule inside the body is being collected. The body text before its
			// '@' waits in instructions and is put back in front of text once the at-rule's block
			// is read, or at the closing '}'.
			bool instruction = false;
			List<CssRuleBase> group = new List<CssRuleBase>();
			StringBuilder instructions = new StringBuilder();
			while (!end) {
				switch (reader.Current) {
					// A nested block: text holds its selector, such as '.a ' inside an @media
					// body. The recursive call reads that block through its closing '}'.
					case '{':
						IList<CssRuleBase> list = ReadRulesInternal(false);
						if (list != null)
							group.AddRange(list);
						if (instruction) {
							FormatUtility.AppendBefore(text, instructions.ToString());
							FormatUtility.ResetText(instructions);
							instruction = false;
						}
						break;
					// '@' is consumed here and added back to text after the pending body text is
					// moved aside, so text starts with the at-rule keyword.
					case '@':
						end = !reader.ReadNext();
						if (!end) {
							instructions.Append(text);
							FormatUtility.ResetText(text);
							instruction = true;
						}
						text.Append('@');
						break;

					// The brace is consumed so the next ReadRulesInternal call starts after it.
					case '}':
						if (instruction)
							FormatUtility.AppendBefore(text, instructions.ToString());
						reader.ReadNext();
						end = true;
						break;
					default:
						text.Append((char)reader.Current);
						end = !reader.ReadNext();
						break;
				}
			}

			// Own declarations become a CssRule and nested blocks a CssRuleGroup, both under the
			// same selector. '@media x { .a { color: red } }' yields one group holding the '.a'
			// rule. An empty result is returned as null only at end of input, so an empty block
			// like 'a {}' gives an empty list and parsing continues.
			List<CssRuleBase> list1 = new List<CssRuleBase>();
			if (text.ToString().Trim().Length > 0) {
				list1.Add(new CssRule(selector, text.Length > 0 ? ReadPropertiesInternal(new StringCharReader(text.ToString())) : null));
			}
			if (group.Count > 0) {
				list1.Add(new CssRuleGroup(selector, group));
			}
			if (list1.Count == 0 && reader.Current < 0) {
				return null;
			}
			return list1;
		}

		public IList<CssProperty> ReadProperties()
		{
			return ReadPropertiesInternal(reader);
		}

		/// <summary>
		/// Reads top-level rules until ReadRulesInternal reports end of input. Any exception ends
		/// parsing and returns the rules read so far; examples are a FormatException from a bad
		/// attribute selector or an EndOfStreamException from an instruction with no argument.
		/// </summary>
		public IList<CssRuleBase> ReadRules()
		{
			List<CssRuleBase> list = new List<CssRuleBase>();
			try {
				while (true) {
					IList<CssRuleBase> data = ReadRulesInternal(true);
					if (data == null)
						break;
					list.AddRange(data);
				}
			} catch (Exception) { }
			return list;
		}
	}

	/// <summary>
	/// Writes rules and properties as CSS text through an IndentedTextWriter. Unless
	/// WriteOptions.DisableFormatting is set, blocks span several lines with one indent level per
	/// nesting, and a space follows selectors and colons.
	/// </summary>
	internal sealed class CssFormatWriter
	{
		private readonly System.CodeDom.Compiler.IndentedTextWriter writer;
		private readonly bool formatted;

		/// <summary>
		/// Wraps the writer with a four-space indent and the platform line ending.
		/// </summary>
		public CssFormatWriter(TextWriter writer, WriteOptions options)
			: this(new System.CodeDom.Compiler.IndentedTextWriter(writer, "    ") { NewLine = Environment.NewLine }, options)
		{
		}

		public CssFormatWriter(System.CodeDom.Compiler.IndentedTextWriter writer, WriteOptions options)
		{
			this.writer = writer;
			formatted = ((options & WriteOptions.DisableFormatting) == 0);
		}

		// property: value [!important];
		public void WriteProperty(CssProperty property)
		{
			writer.Write(property.Name);
			writer.Write(':');
			if (formatted)
				writer.Write(' ');
			writer.Write(property.Value);
			// The flag is written back as the !important suffix that ReadPropety strips, so
			// 'color: red !important;' round-trips.
			if (property.Important) {
				writer.Write(' ');
				writer.Write(FormatUtility.CssImportant);
			}
			writer.Write(";");
		}

		// `{ [property1: value1; [property2: value2 [...]]] }`
		private void WriteProperties(IEnumerable<CssProperty> properties)
		{
			// Formatted output puts each declaration on its own indented line between the braces.
			// Compact output writes them back to back, as '{color:red;}'.
			writer.Write('{');
			if (formatted) {
				writer.WriteLine();
				++writer.Indent;
				foreach (CssProperty property in properties) {
					WriteProperty(property);
					writer.WriteLine();
				}
				--writer.Indent;
			} else {
				foreach (CssProperty property in properties) {
					WriteProperty(property);
				}
			}
			writer.Write('}');
		}

		private void Write(CssRule items)
		{
			WriteProperties(items.Properties);
		}

		/// <summary>
		/// Nested rules, as read from an at-rule block, are written recursively inside braces, one
		/// indent level deeper.
		/// </summary>
		private void Write(CssRuleGroup item)
		{
			writer.Write('{');
			if (formatted) {
				writer.WriteLine();
				++writer.Indent;
				foreach (CssRuleBase rule in item.Rules) {
					WriteRule(rule);
					writer.WriteLine();
				}
				--writer.Indent;
			} else {
				foreach (CssRuleBase rule in item.Rules) {
					WriteRule(rule);
				}
			}
			writer.Write('}');
		}

		/// <summary>
		/// Instruction rules have no block. WriteRule has already written the selector, and the
		/// instruction text and ';' follow directly.
		/// </summary>
		private void Write(CssRuleInstruction item)
		{
			writer.Write(item.Instruction);
			writer.Write(';');
		}

		// `[selector1[, selector2]] { [property1: value1; [property2: value2 [...]]] }`
		public void WriteRule(CssRuleBase rule)
		{
			writer.Write(rule.Selector.ToString());
			if (formatted)
				writer.Write(' ');
			switch (rule.RuleType) {
				case CssRuleType.Rule:
					Write((CssRule)rule);
					break;
				case CssRuleType.Group:
					Write((CssRuleGroup)rule);
					break;

				// Any rule type other than Rule or Group is cast to and written as an instruction.
				default:
					Write((CssRuleInstruction)rule);
					break;
			}
		}

		public void WriteRules(IEnumerable<CssRuleBase> rules)
		{
			// In formatted mode, a blank line separates rules: the first WriteLine ends the
			// previous rule's line and the second leaves an empty one.
			bool first = true;
			foreach (CssRuleBase rule in rules) {
				if (!first) {
					if (formatted) {
						writer.WriteLine();
						writer.WriteLine();
					}
				} else
					first = false;
				WriteRule(rule);
			}
		}
	}
}
