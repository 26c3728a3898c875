/*
 * Searches a content range with a regular expression. It flattens the range to plain text, runs
 * the regex over that text, then writes the range a second time with a mapper that turns each
 * match offset back into a ContentRange. Text-box contents reported by the writer are searched
 * recursively after the main text. Headers and footers are added only when the whole document is
 * searched.
 */
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;

namespace RalsaLin.Document.Txt
{
	internal static class TextFinder
	{
		public static IList<ContentRange> Find(ContentRange range, Regex regex)
		{
			var matches = new List<ContentRange>(FindInternal(range, regex));

			//Headers and footers are searched separately when the complete document is searched.
			if (range.IsCompleteDocument())
			{
				// The cast assumes that a complete-document range has the document itself as the
				// parent of its start.
				foreach (var section in ((DocumentModel)range.Start.Parent).Sections)
				{
					foreach (var header in section.HeadersFooters)
					{
						matches.AddRange(FindInternal(new ContentRange(header), regex));
					}
				}
			}

			return matches;
		}

		public static ContentRange FindFirst(ContentRange range, Regex regex)
		{
			// FindInternal is lazy, so when the main range yields a match, its text boxes are
			// never flattened or searched.
			return FindInternal(range, regex).FirstOrDefault();
		}

		static IEnumerable<ContentRange> FindInternal(ContentRange range, Regex regex)
		{
			IEnumerable<ContentRange> textBoxContents;
			var findString = CreateFindString(range, out textBoxContents);
			var positions = ExecuteRegex(findString, regex);
			var ranges = MapPositionsToRanges(range, positions);
			foreach (var r in ranges)
			{
				yield return r;
			}

			foreach (var textBoxContent in textBoxContents)
			{
				foreach (var r in FindInternal(textBoxContent, regex))
				{
					yield return r;
				}
			}
		}

		public static string CreateFindString(ContentRange range, out IEnumerable<ContentRange> textBoxContents)
		{
			using (var writer = new StringWriter(CultureInfo.InvariantCulture))
			{
				var findWriter = new TxtWriter(
					range,
					'\n'.ToString(),
					writer,
					TxtWriterMode.InsertSpecialFindCharacters);

				findWriter.Write();
				textBoxContents = findWriter.TextBoxParts;
				return writer.ToString();
			}
		}

		static IEnumerable<TxtPosition> ExecuteRegex(string findString, Regex regex)
		{
			foreach (Match match in regex.Matches(findString))
			{
				yield return new TxtPosition(match.Index, match.Length);
			}
		}

		static List<ContentRange> MapPositionsToRanges(ContentRange range, IEnumerable<TxtPosition> positions)
		{
			using (var writer = new StringWriter(CultureInfo.InvariantCulture))
			{
				// Uses the same paragraph break and mode as CreateFindString, so the text the
				// mapper measures lines up with the offsets the regex reported.
				var findWriter = new TxtPositionMapper(
					range,
					'\n'.ToString(),
					writer,
					TxtWriterMode.InsertSpecialFindCharacters,
					positions);

				findWriter.Write();
				return findWriter.Ranges;
			}
		}
	}
}
