/*
 * Turns plain text into a document with a single section. Each line becomes a paragraph. Within a
 * line, the tab, the form feed and two control characters become tab, page-break, column-break and
 * line-break elements, and the text between them becomes runs. Blocks and inlines are produced
 * lazily by iterators that the public Read drains.
 */
using RalsaLin.Office.Document.Styles;
using System;
using System.Collections.Generic;
using System.IO;

namespace RalsaLin.Office.Document.Txt
{
	internal static class TxtReader
	{
		/// <summary>
		/// IndexOfAny searches for exactly these characters, so each entry needs a matching case in
		/// the switch below.
		/// </summary>
		private static readonly char[] specialCharacters = new char[] {
			'\t',
			'\f',
			(char)0x0e,
			(char)0x0b,
		};

		public static DocumentModel Read(TextReader reader)
		{
			DocumentModel doc = new DocumentModel();
			Section section = new Section(doc);
			doc.Sections.Add(section);

			foreach (Block block in Read(reader, doc))
			{
				section.Blocks.Add(block);
			}

			return doc;
		}

		private static IEnumerable<Block> Read(TextReader reader, DocumentModel doc)
		{
			string line;
			// ReadLine removes line terminators. An empty line yields a paragraph with no inlines
			// because the inner loop never runs.
			while ((line = reader.ReadLine()) != null)
			{
				Paragraph paragraph = new Paragraph(doc);
				foreach (Inline inline in Read(line, doc))
				{
					paragraph.Inlines.Add(inline);
				}
				yield return paragraph;
			}
		}

		private static IEnumerable<Inline> Read(string line, DocumentModel doc)
		{
			int lastIndex = 0;
			int specialStartIndex;
			while (lastIndex != line.Length)
			{
				specialStartIndex = line.IndexOfAny(specialCharacters, lastIndex);

				// no special character found, the paragraph is complete
				if (specialStartIndex == -1)
				{
					// When no special character appears, the whole line is used without copying
					// it.
					yield return new Run(doc, lastIndex == 0 ? line : line.Substring(lastIndex, line.Length - lastIndex));
					break;
				}

				// Adjacent special characters add no empty runs between them. Example: "a\tb"
				// gives Run "a", then Tab, then lastIndex becomes 2, then Run "b".
				if (specialStartIndex != lastIndex)
				{
					yield return new Run(doc, line.Substring(lastIndex, specialStartIndex - lastIndex));
				}
				switch (line[specialStartIndex])
				{
					case '\t':
						yield return new SpecialCharacter(doc, SpecialCharacterType.Tab);
						break;

					case '\f':
						yield return new SpecialCharacter(doc, SpecialCharacterType.PageBreak);
						break;

					case (char)0x0e:
						yield return new SpecialCharacter(doc, SpecialCharacterType.ColumnBreak);
						break;

					case (char)0x0b:
						yield return new SpecialCharacter(doc, SpecialCharacterType.LineBreak);
						break;

					default:
						break;
				}

				// A special character at the end of the line moves lastIndex to Length, so no
				// empty trailing run follows.
				lastIndex = specialStartIndex + 1;
			}
		}
	}
}
