/*
 * Helpers for reading OpenDocument text. They parse field instruction switches, pull parameters
 * out of function-style attribute strings such as name(args), merge text into inline lists so
 * neighbouring runs combine, and fetch or create the document's last section. Both
 * GetFunctionParameters overloads build on TryGetFunctionParameter, so they share its first-match
 * rule. GetLastSection creates the first section only when none exists; it uses the context's
 * default master page if one is set and fixed 2 cm margins otherwise.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.Fields;
using RalsaLin.Document.OpenDocument.Fields;
using RalsaLin.Document.OpenDocument.Models;
using RalsaLin.Document.OpenDocument.Styles;
using RalsaLin.IO.Compression;
using RalsaLin.Xml;

namespace RalsaLin.Document.OpenDocument
{
	internal static class OdtExtensions
	{
		/// <summary>
		/// Picks the first switch that is untyped or general; field-specific switches are checked
		/// by character through HasFieldSwitchCharacter instead.
		/// </summary>
		public static string GetFieldArgument(this List<FieldSwitch> fieldSwitches)
		{
			// there should be only one argument, i.e. the general one
			return fieldSwitches.Find(x => x.FieldSwitchType == FieldSwitchType.None || x.FieldSwitchType == FieldSwitchType.General)
				.FieldArgument;
		}

		public static List<FieldSwitch> GetFieldSwitches(this Field field)
		{
			return new List<FieldSwitch>(FieldSwitch.Parse(field.GetInstructionText()));
		}

		public static TValue GetValueOrDefault<TKey, TValue>(this IDictionary<TKey, TValue> dic, TKey key)
		{
			// A null key returns default without reaching TryGetValue, which throws
			// ArgumentNullException for a null key on Dictionary.
			if (key != null && dic.TryGetValue(key, out var value))
				return value;
			return default;
		}

		public static bool HasFieldSwitchCharacter(this List<FieldSwitch> fieldSwitches, string character)
		{
			// Only field-specific switches count; a general switch carrying the same character
			// does not match.
			return fieldSwitches.Any(x => x.FieldSwitchType == FieldSwitchType.FieldSpecific && x.FieldSwitchCharacter == character);
		}

		public static string RemoveSpaces(this string text)
		{
			return text.Replace(" ", string.Empty);
		}

		public static bool IsOutline(this ListLevelFormatCollection listLevelFormats)
		{
			// True only when every level has an associated paragraph style whose paragraph format
			// has a non-zero outline level; one level without it makes the result false, while an
			// empty collection yields true.
			return listLevelFormats.All(x => x?.AssociatedParagraphStyle?.ParagraphFormat != null && x.AssociatedParagraphStyle.ParagraphFormat.OutlineLevel != 0);
		}

		public static void PrintSkippedAttributeInfo(this string attribute)
		{
		}

		public static void AddInline(this IList<Inline> inlines, string text, DocumentModel document)
		{
			// Text joins the last run only when that run's format data is the cache's empty
			// format; otherwise it gets a new Run. Example: the list ends with a default-format
			// run "Hello", and adding " world" leaves one run "Hello world".
			var previous = inlines.LastOrDefault() as Run;
			if (previous != null && previous.CharacterFormat.Data == document.FormatCache.EmptyCharacterFormatData)
			{
				previous.Text += text;
				return;
			}

			inlines.Add(new Run(document, text));
		}

		public static void AddInline(this IList<Inline> inlines, Inline other)
		{
			if (other is Run newRun)
			{
				if (inlines.LastOrDefault() is Run currentRun)
				{
					// Merges when formats are equal, or when the new run has the empty format and
					// the previous run is all spaces. Example: the previous run is "  " and the
					// new run is "abc" with the empty format; the new run becomes "  abc" and the
					// old run is dropped.
					if (newRun.CharacterFormat.Data.Equals(currentRun.CharacterFormat.Data) ||
						newRun.CharacterFormat.Data == newRun.Document.FormatCache.EmptyCharacterFormatData && currentRun.Text.All(x => x == ' '))
					{
						// put space runs into the next run if the following one has an empty, default format
						newRun.Text = currentRun.Text + newRun.Text;
						// Removing the last run before the Add below puts the merged run in its
						// place at the end of the list.
						inlines.Remove(currentRun);
					}
				}
			}

			inlines.Add(other);
		}

		/// <summary>
		/// Example: "url(#img1)" with functionName "url" yields "#img1". It uses the first
		/// occurrence of the name and the first ')' after it, so "f(a(b))" yields "a(b". When the
		/// result is false, parameter is null.
		/// </summary>
		public static bool TryGetFunctionParameter(this string functionText, string functionName, out string parameter)
		{
			parameter = null;
			if (functionText == null)
				return false;

			var start = functionName + "(";
			var startIndex = functionText.IndexOf(start);
			if (startIndex == -1)
				return false;
			startIndex += start.Length;
			// With no closing parenthesis there is no parameter.
			var endIndex = functionText.IndexOf(")", startIndex);
			if (endIndex == -1)
				return false;
			// Empty parentheses, as in "f()", give an empty string and true.
			parameter = functionText.Substring(startIndex, endIndex - startIndex);
			return true;
		}

		public static bool TryGetFunctionParameter<T>(this string functionText, string functionName, Func<string, T> selector, out T value)
		{
			if (!TryGetFunctionParameter(functionText, functionName, out var text))
			{
				value = default;
				return false;
			}

			// The selector runs only after a successful match; any exception it throws propagates
			// to the caller.
			value = selector(text);
			return true;
		}

		public static string[] GetFunctionParameters(this string functionText, string functionName, params string[] seperators)
		{
			// Example: "rect(1cm, 2cm)" with separators "," and " " gives ["1cm", "2cm"], because
			// empty entries are dropped. A missing function gives an empty array.
			return !TryGetFunctionParameter(functionText, functionName, out var text) ? Empty<string>.Array : text.Split(seperators, StringSplitOptions.RemoveEmptyEntries);
		}

		public static T[] GetFunctionParameters<T>(this string functionText, string functionName, Func<string, T> selector, params string[] seperators)
		{
			return functionText.GetFunctionParameters(functionName, seperators).Select(selector).ToArray();
		}

		public static Section GetLastSection(this OdtReaderContext context)
		{
			var dc = context.Document.Sections;
			var n = dc.Count;
			// Existing sections are returned as-is, so the master page and margin defaults below
			// apply only to a newly created first section.
			if (n > 0)
				return dc[n - 1];

			var section = new Section(context.Document);
			if (context.DefaultMasterPage != null)
				context.DefaultMasterPage.Apply(section);
			else SetDefaultValues(section);
			dc.Add(section);
			return section;
		}

		private static void SetDefaultValues(Section section)
		{
			var pm = section.PageSetup.PageMargins;
			// 2 cm converted to points; it is used for all four margins and also for the header
			// and footer distances.
			var margin = 2.0.ToPoint(LengthUnit.Centimeter);
			pm.Left = margin;
			pm.Right = margin;
			pm.Top = margin;
			pm.Bottom = margin;
			pm.Header = margin;
			pm.Footer = margin;
		}
	}
}
