namespace RalsaLin.Document {
	/// <summary>
	/// Public and implicitly numbered, so add members only at the end. None is 0, so the default is
	/// unrestricted.
	/// </summary>
	public enum EditingRestrictionType {

		/// <summary>
		/// No editing restrictions are present.
		/// </summary>
		None,

		/// <summary>
		/// Users can edit the document,
		/// but all changes are saved in the document as tracked changes.
		/// </summary>
		TrackedChanges,

		/// <summary>
		/// Users can add comments to the document.
		/// </summary>
		Comments,

		/// <summary>
		/// Users are only allowed to specify values for content controls
		/// and to fill in form fields.
		/// </summary>
		FillingForms,

		/// <summary>
		/// Users cannot edit the document.
		/// </summary>
		NoChanges
	}
}
