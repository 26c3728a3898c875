/*
 * Classifies control words into categories packed as single bits of a 64-bit flag set. A word's
 * value can hold several bits, and the combined members let one test cover a whole area. Because
 * some members combine several bits, test with `(value & ParagraphFormat) != 0`.
 * `HasFlag(ParagraphFormat)` would require every bit of the combination to be set. `ulong` is
 * needed because values from Footnotes upward exceed 32 bits.
 */
using System;

namespace RalsaLin.Document.Rtf
{
	[Flags]
	internal enum RtfControlWordTypes : ulong
	{
		None = 0x0,
		NotSupported = 0x1,
		HeaderInformation = 0x2,
		FontTable = 0x4,
		FileTable = 0x8,
		ColorTable = 0x10,
		StyleSheet = 0x20,
		ListTable = 0x40,
		ListOverrideTable = 0x80,
		/// <summary>
		/// HeaderTables works out to 0xFC, and adding HeaderInformation gives HeaderArea 0xFE.
		/// NotSupported (0x1) is outside both.
		/// </summary>
		HeaderTables = FontTable | FileTable | ColorTable | StyleSheet | ListTable | ListOverrideTable,
		HeaderArea = HeaderInformation | HeaderTables,

		DocumentFormat = 0x100,
		SectionFormat = 0x200,
		HeadersAndFooters = 0x400,
		PreservedInline = 0x800,
		ParagraphTextFormat = 0x1000,
		ParagraphBorders = 0x2000,
		ParagraphTabs = 0x4000,
		Borders = 0x8000,
		ParagraphNumberingFormat = 0x10000,
		ParagraphNumberingFontFormat = 0x20000,
		ParagraphNumberingUnderlineStyle = 0x40000,
		/// <summary>
		/// Worked values: the numbering character format is 0x60000, all numbering is 0x70000,
		/// bullets-and-numbering is 0xF0000, and ParagraphFormat is 0xF7000. Borders (0x8000) is
		/// outside ParagraphFormat.
		/// </summary>
		ParagraphNumberingCharacterFormat = ParagraphNumberingFontFormat | ParagraphNumberingUnderlineStyle,
		ParagraphNumbering = ParagraphNumberingFormat | ParagraphNumberingCharacterFormat,
		ParagraphLists = 0x80000,
		BulletsAndNumbering = ParagraphNumbering | ParagraphLists,
		ParagraphFormat = ParagraphTextFormat | ParagraphBorders | ParagraphTabs | BulletsAndNumbering,

		TableFormat = 0x100000,
		TablePositioning = 0x200000,
		TableFormatOrPositioning = TableFormat | TablePositioning,
		TableRowFormat = 0x400000,
		TableCellFormat = 0x800000,
		TableDefinitions = TableFormatOrPositioning | TableRowFormat | TableCellFormat,

		FontFormat = 0x1000000,
		UnderlineStyle = 0x2000000,
		CharacterFormat = FontFormat | UnderlineStyle,
		SpecialCharacter = 0x4000000,
		TextSpecialCharacter = 0x8000000,

		Pictures = 0x10000000,
		Shapes = 0x20000000,
		Fields = 0x40000000,
		Bookmarks = 0x80000000,
		Footnotes = 0x100000000,
		Objects = 0x200000000,

		Unknown = 0x800000000,

		ParagraphOrCharacterFormat = ParagraphFormat | CharacterFormat,
		SectionOrParagraphFormat = SectionFormat | ParagraphFormat,
		/// <summary>
		/// DocumentContent works out to 0x3FF7200. DocumentArea adds DocumentFormat to give
		/// 0x3FF7300. Headers/footers, preserved inline words, Borders, special characters,
		/// pictures and the later categories are not in it.
		/// </summary>
		DocumentContent = SectionOrParagraphFormat | TableDefinitions | ParagraphOrCharacterFormat,
		DocumentArea = DocumentFormat | DocumentContent
	}
}
