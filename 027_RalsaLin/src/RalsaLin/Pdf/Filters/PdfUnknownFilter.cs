namespace RalsaLin.Pdf.Filters
{
	using System.IO;
	using RalsaLin.Pdf.Objects;

	/// <summary>
	/// Represents an unknown filter.
	/// </summary>
	internal sealed class PdfUnknownFilter : PdfFilter
	{
		/// <summary>
		/// Gets the filter type to this <see cref="PdfUnknownFilter"/>.
		/// </summary>
		/// <value>
		/// The filter type to this <see cref="PdfUnknownFilter"/>.
		/// </value>
		public override PdfFilterType FilterType
		{
			get
			{
				return PdfFilterType.Unknown;
			}
		}

		/// <summary>
		/// Gets the unknown value of filter name of this <see cref="PdfUnknownFilter"/>.
		/// </summary>
		/// <value>
		/// The unknown value of filter name of this <see cref="PdfUnknownFilter"/>.
		/// </value>
		public string Name
		{
			get
			{
				return base.Name.ToString();
			}
		}

		/// <summary>
		/// Gets the decode parameter dictionary of this <see cref="PdfUnknownFilter"/>.
		/// </summary>
		/// <value>
		/// The decode parameter dictionary of this <see cref="PdfUnknownFilter"/>.
		/// </value>
		public new PdfDictionary DecodeParms
		{
			get
			{
				return base.DecodeParms;
			}
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="PdfUnknownFilter"/> class with the specified values.
		/// </summary>
		/// <param name="parent">
		/// The parent of this <see cref="PdfUnknownFilter"/>.
		/// </param>
		/// <param name="index">
		/// The index of this <see cref="PdfUnknownFilter"/> in the parent collection.
		/// </param>
		internal PdfUnknownFilter(PdfFilterCollection parent, int index) : base(parent, index)
		{ }

		internal sealed override Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream)
		{
			throw this.CreateOpenNotSupportedException(mode);
		}

		internal sealed override bool CanOpen(PdfStreamDataMode mode)
		{
			return false;
		}
	}
}
