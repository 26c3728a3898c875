/*
 * Base for optional-content wrappers around a PDF dictionary: the constructor links dictionary and
 * wrapper both ways, and Dictionary and Source both return that dictionary.
 */
using System.Diagnostics;
using RalsaLin.Office.Pdf.Content.Marked;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
	internal abstract class PdfOptionalContent : PdfObject
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private protected readonly PdfDictionary dictionary;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private PdfContentMarkProperties? properties;

		private protected PdfOptionalContent(PdfDictionary dictionary)
		{
			this.dictionary = dictionary;
			this.dictionary.AttachedObject = this;
		}

		internal sealed override PdfDictionary Dictionary => dictionary;

		internal sealed override PdfBasicCollection Source => dictionary;

		/// <summary>
		/// Built on the first call and cached, so later calls return the same instance.
		/// </summary>
		internal PdfContentMarkProperties AsContentMarkProperties() => properties ??= new PdfContentMarkProperties(this);
	}
}
