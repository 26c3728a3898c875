namespace RalsaLin.Document {
	/// <summary>Specifies possible built-in document properties.</summary>
	public enum BuiltInDocumentProperty {
		/// <summary>Title</summary>
		Title,
		/// <summary>Author</summary>
		Author,
		/// <summary>Subject</summary>
		Subject,
		/// <summary>Comments</summary>
		Comments,
		/// <summary>DateContentCreated</summary>
		DateContentCreated,
		/// <summary>DateLastSaved</summary>
		DateLastSaved,
		/// <summary>Category</summary>
		Category,
		/// <summary>Status</summary>
		Status,
		/// <summary>Keywords</summary>
		Keywords,
		/// <summary>LastSavedBy</summary>
		LastSavedBy,
		/// <summary>Manager</summary>
		Manager,
		/// <summary>Company</summary>
		Company,
		/// <summary>HyperlinkBase</summary>
		HyperlinkBase,
		/// <summary>Application</summary>
		Application,
		/// <summary>DateLastPrinted</summary>
		DateLastPrinted,
		CreationDate,
		LastSaveTime,
	}
}
