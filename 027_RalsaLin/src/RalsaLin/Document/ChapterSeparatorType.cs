namespace RalsaLin.Document {
	/// <summary>
	/// Chooses the character placed between the chapter number and the page number.
	/// </summary>
	internal enum ChapterSeparatorType {

		/// <summary>
		/// Hyphen.
		/// </summary>
		Hyphen,

		/// <summary>
		/// Period.
		/// </summary>
		Period,

		/// <summary>
		/// Colon.
		/// </summary>
		Colon,

		/// <summary>
		/// Em dash.
		/// </summary>
		EmDash,

		/// <summary>
		/// En dash.
		/// </summary>
		EnDash
	}
}
