/*
 * Helpers for reading and writing OpenDocument text. They pick arguments and switches out of
 * parsed field instructions, look up dictionary values without throwing, merge adjacent runs when
 * appending inlines, extract and split the text inside "name(...)" function strings, and find or
 * create the last section of the document being read. The methods keep no state of their own;
 * AddInline changes the list it is given, and GetLastSection can add a section to the context's
 * document.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Document.Fields;
using RalsaLin.Office.Document.OpenDocument.Models;

namespace RalsaLin.Office.Document.OpenDocument
{
    internal static class OdtExtensions
    {
        public static string GetFieldArgument(this List<FieldSwitch> fieldSwitches)
        {
            // Uses the argument of the first Option or General switch in list order and ignores
            // other switch kinds, so the list must contain at least one switch of those two kinds.
            return fieldSwitches.Find(x => x.FieldSwitchType == FieldSwitchType.Option || x.FieldSwitchType == FieldSwitchType.General).FieldArgument;
        }

        public static List<FieldSwitch> GetFieldSwitches(this Field field)
        {
            // Copies the parsed switches into a new List so that Find and the other list
            // extensions in this class can be used on the result.
            List<FieldSwitch> result = new List<FieldSwitch>(FieldSwitch.Parse(field.GetInstructionText()));
            return result;
        }

        public static TValue GetValueOrDefault<TKey, TValue>(this IDictionary<TKey, TValue> dic, TKey key)
        {
            TValue value;
            // A null key is answered before TryGetValue is called, because Dictionary.TryGetValue
            // throws ArgumentNullException on a null key. A missing key also yields default, which
            // is null for strings and lets callers fall back with ??.
            if (key == null)
                return default (TValue);
            else if (dic.TryGetValue(key, out value))
                return value;
            else
                return default (TValue);
        }

        public static bool HasFieldSwitchCharacter(this List<FieldSwitch> fieldSwitches, string character)
        {
            // Only FieldSpecific switches count, so a General or Option switch with the same
            // character does not match; the character is compared with ordinal string equality.
            return fieldSwitches.Any(x => x.FieldSwitchType == FieldSwitchType.FieldSpecific && x.FieldSwitchCharacter == character);
        }

        public static string RemoveSpaces(this string text)
        {
            // Removes only the space character; tabs, line breaks and other whitespace are kept.
            return text.Replace(" ", string.Empty);
        }

        public static bool IsOutline(this ListLevelFormatCollection listLevelFormats)
        {
            // True only when every level has an associated paragraph style whose format has an
            // outline level other than None; a null level makes the result false, and an empty
            // collection gives true because All is vacuously true.
            return listLevelFormats.All(x => x?.AssociatedParagraphStyle?.ParagraphFormat != null && x.AssociatedParagraphStyle.ParagraphFormat.OutlineLevel != OutlineLevel.None);
        }

        public static void PrintSkippedAttributeInfo(this string attribute)
        {
        }

        public static void AddInline(this IList<Inline> inlines, string text, DocumentModel document)
        {
            var lastInline = inlines.LastOrDefault();
            var run = lastInline as Run;

            // Text joins the last run only when that run carries the document's shared empty
            // character format data. For example, [Run "ab"] plus "c" becomes [Run "abc"]; any
            // other last inline, or an empty list, gets a new Run.
            if (run != null && run.CharacterFormat.Data == document.FormatCache.EmptyCharacterFormatData)
            {
                run.Text += text;
            }
            else
            {
                inlines.Add(new Run(document, text));
            }
        }

        public static void AddInline(this IList<Inline> inlines, Inline other)
        {
            var otherAsRun = other as Run;
            if (otherAsRun != null)
            {
                var lastInline = inlines.LastOrDefault();
                var lastInlineAsRun = lastInline as Run;
                if (lastInlineAsRun != null)
                {
                    // Runs merge when their format data are equal, or when the new run has empty
                    // format data and the previous run's text is only spaces (empty text also
                    // passes All). Non-run inlines are always appended without merging.
                    if (otherAsRun.CharacterFormat.Data.Equals(lastInlineAsRun.CharacterFormat.Data) ||
                        otherAsRun.CharacterFormat.Data == otherAsRun.Document.FormatCache.EmptyCharacterFormatData && lastInlineAsRun.Text.All(x => x == ' '))
                    {
                        // The earlier text goes in front and the earlier run is removed before the
                        // Add below, so order is kept: "  " followed by "x" becomes one run "  x".
                        otherAsRun.Text = lastInlineAsRun.Text + otherAsRun.Text;
                        inlines.Remove(lastInlineAsRun);
                    }
                }
            }

            inlines.Add(other);
        }

        /// <summary>
        /// Returns the text between "name(" and the next ")"; for "rotate(45)" with name "rotate"
        /// the parameter is "45". Nested parentheses are not matched, and a missing ")" returns
        /// false.
        /// </summary>
        public static bool TryGetFunctionParameter(this string functionText, string functionName, out string parameter)
        {
            parameter = null;

            if (functionText == null)
            {
                return false;
            }

            var startText = functionName + "(";
            // Takes the first occurrence, and a longer name that ends in functionName also
            // matches. For example, "rotate" finds "xrotate(5)", and in "translate(1cm 2cm)
            // rotate(45)" it returns "45".
            var startIndex = functionText.IndexOf(startIndex: 0, value: startText);
            if (startIndex == -1)
            {
                return false;
            }

            var parameterStartIndex = startIndex + startText.Length;
            // Searches only after the opening parenthesis and stops at the first ")", so "a(b(c))"
            // with name "a" gives "b(c".
            var endIndex = functionText.IndexOf(startIndex: parameterStartIndex, value: ")");
            if (endIndex == -1)
            {
                return false;
            }

            var parameterText = functionText.Substring(startIndex: parameterStartIndex, length: endIndex - parameterStartIndex);

            parameter = parameterText;

            return true;
        }

        /// <summary>
        /// The selector runs only when the parameter text was found; any exception it throws
        /// reaches the caller.
        /// </summary>
        public static bool TryGetFunctionParameter<T>(this string functionText, string functionName, Func<string, T> selector, out T value)
        {
            string text;
            if (!TryGetFunctionParameter(functionText, functionName, out text))
            {
                value = default (T);
                return false;
            }

            value = selector(text);

            return true;
        }

        public static string[] GetFunctionParameters(this string functionText, string functionName, params string[] seperators)
        {
            string parameter;
            if (!TryGetFunctionParameter(functionText, functionName, out parameter))
            {
                // An absent function gives an empty array rather than null, so callers can
                // enumerate the result directly.
                return Empty<string>.Array;
            }

            // RemoveEmptyEntries drops empty pieces. For example, "1cm  2cm" split on " " gives
            // ["1cm", "2cm"], and "()" gives an empty array.
            return parameter.Split(seperators, StringSplitOptions.RemoveEmptyEntries);
        }

        public static T[] GetFunctionParameters<T>(this string functionText, string functionName, Func<string, T> selector, params string[] seperators)
        {
            // Converts every piece with the selector, in order, and evaluates eagerly with
            // ToArray.
            return GetFunctionParameters(functionText, functionName, seperators).Select(selector).ToArray();
        }

        /// <summary>
        /// Returns the existing last section if there is one; otherwise it creates the first
        /// section, takes its layout from the default master page if one is set, and adds it so
        /// later calls return the same section.
        /// </summary>
        public static Section GetLastSection(this OdtReaderContext context)
        {
            var document = context.Document;
            var sections = document.Sections;
            var lastSectionIndex = sections.Count;
            if (lastSectionIndex > 0)
            {
                return sections[lastSectionIndex - 1];
            }

            var section = new Section(document);
            if (context.DefaultMasterPage != null)
            {
                context.DefaultMasterPage.Apply(section);
            }
            else
            {
                SetDefaultValues(section);
            }

            sections.Add(section);

            return section;
        }

        private static void SetDefaultValues(Section section)
        {
            var pageMargins = section.PageSetup.PageMargins;
            // All six margins are set to 2 cm expressed in points, about 56.7.
            var margin = 2.0.ToPoint(LengthUnit.Centimeter);

            pageMargins.Left = margin;
            pageMargins.Right = margin;
            pageMargins.Top = margin;
            pageMargins.Bottom = margin;
            pageMargins.Header = margin;
            pageMargins.Footer = margin;
        }
    }
}
