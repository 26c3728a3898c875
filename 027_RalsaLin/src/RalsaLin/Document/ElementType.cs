namespace RalsaLin.Document {
	/// <summary>
	/// Public and implicitly numbered: inserting a member shifts every later value, so add new ones
	/// at the end.
	/// </summary>
	public enum ElementType {
		Document,
		Section,
		HeaderFooter,
		Paragraph,
		TableOfEntries,
		Table,
		TableRow,
		TableCell,
		BookmarkStart,
		BookmarkEnd,
		Field,
		Hyperlink,
		Shape,
		Group,
		PreservedDrawingElement,
		TextBox,
		Picture,
		Run,
		SpecialCharacter,
		PreservedInline,
		Note,
		BlockContentControl,
		InlineContentControl,
		Chart,
		Comment,
		CommentStart,
		CommentEnd,
		MoveRangeSeparator,
		AlignmentTab
	}
}
