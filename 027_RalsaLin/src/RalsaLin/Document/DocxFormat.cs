namespace RalsaLin.Document {

	/// <summary>
	/// Specifies the Docx format of the document.
	/// </summary>
	public enum DocxFormat {

		/// <summary>
		/// Docx document format.
		/// </summary>
		Docx,

		/// <summary>
		/// Docm (Macro-Enabled) document format.
		/// </summary>
		Docm,

		/// <summary>
		/// Dotx (Template) document format.
		/// </summary>
		Dotx,

		/// <summary>
		/// Dotm (Macro-Enabled Template) document format.
		/// </summary>
		Dotm
	}
}
