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

		/// <param name="modificationFlags">The page of the specification that describes the entry (for the help link).</param>
		public PdfDictionaryEntryInfo(string key, PdfValueTypes type, int modificationFlags, PdfVersion introducedVersion = PdfVersion.PDF_1_0, PdfValueOptions options = PdfValueOptions.Optional, PdfValueOptions? setOptions = null)
			: base(type, options, setOptions ?? options, modificationFlags)
		{
			Key = PdfName.Create(key);
			PdfVersion = introducedVersion;
		}

		/// <summary>The same, with the page given as one of the enum values that callers name it by.</summary>
		public PdfDictionaryEntryInfo(string key, PdfValueTypes type, System.Enum modificationFlags, PdfVersion introducedVersion, PdfValueOptions options = PdfValueOptions.Optional, PdfValueOptions? setOptions = null)
			: this(key, type, System.Convert.ToInt32(modificationFlags, System.Globalization.CultureInfo.InvariantCulture), introducedVersion, options, setOptions)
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
