namespace  RalsaLin.Office.Document.Txt {
	/// <summary>
	/// Chooses between writing a whole document, writing a part of one, or writing text with
	/// special characters inserted for finding.
	/// </summary>
	internal enum TxtWriterMode {
		WriteFullTxtDocument,
		WritePartialTxtDocument,
		InsertSpecialFindCharacters,
	} // end of RalsaLin.Office.Document.Txt.TxtWriterMode
} // end of RalsaLin.Office.Document.Txt
