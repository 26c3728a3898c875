namespace  RalsaLin.Office.Document.OpenXml {
	/// <summary>
	/// Merge state of a cell: Restart begins a merged range and Continue joins the range above or
	/// before it.
	/// </summary>
	internal enum Merge {
		None,
		Continue,
		Restart,
	} // end of RalsaLin.Office.Document.OpenXml.Merge
} // end of RalsaLin.Office.Document.OpenXml
