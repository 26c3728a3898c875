/*
 * Base for interpreters that track the element collection and transform in use: Push enters a
 * group's elements with an identity transform, and Pop returns to the enclosing collection and
 * restores the group's saved transform.
 */
using System.Diagnostics;

namespace RalsaLin.Pdf.Content
{
	abstract class PdfContentInterpreter : PdfContentFormatDataProvider
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected PdfContentContextState contextState;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected PdfMatrix transform;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected PdfContentElementCollection elements;

		protected PdfContentInterpreter(PdfDocument document, PdfContentFormatData formatData, PdfContentElementCollection elements)
			: base(document, formatData)
		{
			this.elements = elements;
		}

		protected void Push(PdfContentGroup group)
		{
			this.elements = group.Elements;
			this.transform = PdfMatrix.Identity;
		}

		/// <summary>
		/// Pop must follow a matching Push.
		/// </summary>
		protected PdfContentGroup Pop()
		{
			var old = this.elements.parent;
			this.elements = old.collection;
			this.transform = old.transform;
			return old;
		}
	}
}
