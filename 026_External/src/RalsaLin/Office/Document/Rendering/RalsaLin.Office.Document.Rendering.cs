namespace  RalsaLin.Office.Document.Rendering {
	/// <summary>
	/// Used to pick a font slot per character, one of Ascii, EastAsian or HAnsi.
	/// </summary>
	internal enum CharCategory {
		Ascii,
		EastAsian,
		HAnsi,
	} // end of RalsaLin.Office.Document.Rendering.CharCategory
} // end of RalsaLin.Office.Document.Rendering
