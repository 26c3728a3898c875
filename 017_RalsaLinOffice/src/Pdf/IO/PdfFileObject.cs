namespace RalsaLin.Office.Pdf.IO
{
	using RalsaLin.Office.Pdf.Objects;

	/// <summary>
	/// An object in the Pdf file.
	/// </summary>
	internal abstract class PdfFileObject : PdfObject
	{
		private protected PdfFileObject()
		{
		}

		/// <summary>
		/// Called once an object's contents are final, before it is written.
		/// </summary>
		internal abstract void Seal();
	}
}
