namespace RalsaLin.Document.OpenXml
{
    /// <summary>Specifies whether the current element is to be merged with another table cell.</summary>
    /// <exclude />
	internal enum Merge
	{
		/// <summary>
		/// Continue joins the cell to the one before it; Restart begins a new merged range.
		/// </summary>
		None,
		Continue,
		Restart,
	}
}
