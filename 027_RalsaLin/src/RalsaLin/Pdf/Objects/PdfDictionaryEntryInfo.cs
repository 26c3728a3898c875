namespace RalsaLin.Pdf.Objects
{
	/// <summary>
	/// Provides information about one <see cref="PdfBasicObject"/> in the <see cref="PdfDictionary"/>.
	/// </summary>
	internal sealed class PdfDictionaryEntryInfo : PdfValueInfo
	{
		/// <summary>
		/// Gets the <see cref="PdfName"/> key.
		/// </summary>
		/// <value>
		/// The <see cref="PdfName"/> key.
		/// </value>
		public PdfName Key { get; }

		public PdfDictionaryEntryInfo(string key, PdfValueTypes type, int page, PdfVersion version, PdfValueOptions options = PdfValueOptions.Optional, PdfValueOptions? setOptions = null)
			: base(type, options, setOptions ?? options, page)
		{
			Key = PdfName.Create(key);
			PdfVersion = version;
		}

		public PdfDictionaryEntryInfo(string key, PdfValueTypes type, PdfVersion trees, PdfVersion version, PdfValueOptions options = PdfValueOptions.Optional, PdfValueOptions? setOptions = null)
			: this(key, type, (int)trees, version, options, setOptions)
		{
		}

		/// <summary>
		/// Gets the minimum version of the PDF required to use this <see cref="PdfValueInfo"/>.
		/// </summary>
		/// <value>
		/// The minimum version of the PDF required to use this <see cref="PdfValueInfo"/>.
		/// </value>
		public PdfVersion PdfVersion { get; }

		/// <summary>
		/// Gets a bool value indicates if the value of this <see cref="PdfValueInfo"/> is version 2 after validated.
		/// </summary>
		/// <value>
		/// A bool value indicates if the value of this <see cref="PdfValueInfo"/> is version 2 after validated.
		/// </value>
		protected sealed override bool IsVersion2
		{
			get { return this.PdfVersion == PdfVersion.PDF_2_0; }
		}
	}
}
