/*
 * Builds a one-section document from plain text. Each line read becomes a paragraph, and inside a
 * line, tab, form feed, \x0E and \x0B become special characters, with the text between them as
 * runs.
 */
using System.Collections.Generic;
using System.IO;

namespace RalsaLin.Document.Txt
{
	internal static class TxtReader
	{
		static readonly char[] specialCharacters = new[]
		{
			'\t', '\f', '\x0E', '\x0B'
		};

		public static DocumentModel Read(TextReader reader)
		{
			var document = new DocumentModel();
			var section = new Section(document);
			document.Sections.Add(section);
			foreach (var block in Read(reader, document))
			{
				section.Blocks.Add(block);
			}

			return document;
		}

		static IEnumerable<Block> Read(TextReader reader, DocumentModel doc)
		{
			string line;
			while ((line = reader.ReadLine()) != null)
			{
				var paragraph = new Paragraph(doc);
				foreach (var inline in Read(line, doc))
				{
					paragraph.Inlines.Add(inline);
				}

				yield return paragraph;
			}
		}

		static IEnumerable<Inline> Read(string line, DocumentModel doc)
		{
			var start = 0;
			int i;
			// Example: "a\t\tb" yields Run "a", Tab, Tab, Run "b". Adjacent special characters
			// produce no empty run, and an empty line gives a paragraph with no inlines.
			while ((i = line.IndexOfAny(specialCharacters, start)) != -1)
			{
				if (i != start)
				{
					yield return new Run(doc, line.Substring(start, i - start));
				}

				switch (line[i])
				{
					case '\t':
						yield return new SpecialCharacter(doc, SpecialCharacterType.Tab);
						break;
					case '\f':
						yield return new SpecialCharacter(doc, SpecialCharacterType.PageBreak);
						break;
					case '\x0E':
						yield return new SpecialCharacter(doc, SpecialCharacterType.ColumnBreak);
						break;
					case '\x0B':
						yield return new SpecialCharacter(doc, SpecialCharacterType.LineBreak);
						break;
				}
				start = i + 1;
			}

			if (start != line.Length)
			{
				// A line with no special characters is reused whole rather than copied with
				// Substring.
				yield return new Run(doc, start == 0 ? line : line.Substring(start, line.Length - start));
			}
		}
	}
}
