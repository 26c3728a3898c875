/*
 * RtfControlWordTypes is a uint flag set that groups RTF control words using single bits from 1 up
 * to 2147483648, plus named unions of those bits. The remaining enums name iterator flow, vertical
 * cell merge states, token kinds and measurement units.
 */
using System;

namespace  RalsaLin.Office.Document.Rtf {
	/// <summary>
	/// The enum is backed by uint because Bookmarks sits on bit 31, 2147483648, which does not fit
	/// a signed int.
	/// </summary>
	[Flags]
	internal enum RtfControlWordTypes : uint {
		None = 0,
		NotSupported = 1,
		HeaderInformation = 2,
		FontTable = 4,
		FileTable = 8,
		ColorTable = 16,
		StyleSheet = 32,
		ListTable = 64,
		ListOverrideTable = 128,
		/// <summary>
		/// The six table bits 4 through 128 sum to 252; HeaderArea then adds HeaderInformation's 2,
		/// giving 254.
		/// </summary>
		HeaderTables = FontTable | FileTable | ColorTable | StyleSheet | ListTable | ListOverrideTable,
		HeaderArea = HeaderInformation | HeaderTables,
		DocumentFormat = 256,
		SectionFormat = 512,
		HeadersAndFooters = 1024,
		PreservedInline = 2048,
		ParagraphTextFormat = 4096,
		ParagraphBorders = 8192,
		ParagraphTabs = 16384,
		Borders = 32768,
		ParagraphNumberingFormat = 65536,
		ParagraphNumberingFontFormat = 131072,
		ParagraphNumberingUnderlineStyle = 262144,
		/// <summary>
		/// 131072 | 262144 gives 393216, and ParagraphNumbering adds 65536 to reach 458752.
		/// </summary>
		ParagraphNumberingCharacterFormat = ParagraphNumberingFontFormat | ParagraphNumberingUnderlineStyle,
		ParagraphNumbering = ParagraphNumberingFormat | ParagraphNumberingCharacterFormat,
		ParagraphLists = 524288,
		BulletsAndNumbering = ParagraphNumbering | ParagraphLists,
		/// <summary>
		/// The standalone Borders bit 32768 is not included here; only ParagraphBorders is.
		/// </summary>
		ParagraphFormat = BulletsAndNumbering | ParagraphTextFormat | ParagraphBorders | ParagraphTabs,
		TableFormat = 1048576,
		TablePositioning = 2097152,
		TableFormatOrPositioning = TableFormat | TablePositioning,
		TableRowFormat = 4194304,
		TableCellFormat = 8388608,
		TableDefinitions = TableFormatOrPositioning | TableRowFormat | TableCellFormat,
		FontFormat = 16777216,
		UnderlineStyle = 33554432,
		CharacterFormat = FontFormat | UnderlineStyle,
		SpecialCharacter = 67108864,
		TextSpecialCharacter = 134217728,
		Pictures = 268435456,
		Shapes = 536870912,
		Fields = 1073741824,
		Bookmarks = 2147483648,
		/// <summary>
		/// PreservedInline, HeadersAndFooters, SpecialCharacter, TextSpecialCharacter, Pictures,
		/// Shapes, Fields, Bookmarks and Borders fall outside DocumentContent and DocumentArea.
		/// </summary>
		ParagraphOrCharacterFormat = ParagraphFormat | CharacterFormat,
		SectionOrParagraphFormat = SectionFormat | ParagraphFormat,
		DocumentContent = SectionOrParagraphFormat | CharacterFormat | TableDefinitions,
		DocumentArea = DocumentFormat | DocumentContent,
	} // end of RalsaLin.Office.Document.Rtf.RtfControlWordTypes
	internal enum RtfIteratorFlowAction {
		Break,
		Continue,
	} // end of RalsaLin.Office.Document.Rtf.RtfIteratorFlowAction
	internal enum RtfTableVerticalMergeType {
		None,
		FirstCellInMergeRange,
		MergedWithPrecedingCell,
	} // end of RalsaLin.Office.Document.Rtf.RtfTableVerticalMergeType
	/// <summary>
	/// None is 0, so a default-initialized token has no type.
	/// </summary>
	internal enum RtfTokenType {
		None,
		ControlWord,
		ControlSymbol,
		IgnorableDestination,
		Text,
		Eof,
		GroupStart,
		GroupEnd,
		Separator,
	} // end of RalsaLin.Office.Document.Rtf.RtfTokenType
	internal enum RtfUnit {
		Twips,
		HalfPts,
		QuarterPts,
		Lines,
		EMU,
		CharUnit100,
		Undefined,
	} // end of RalsaLin.Office.Document.Rtf.RtfUnit
} // end of RalsaLin.Office.Document.Rtf
