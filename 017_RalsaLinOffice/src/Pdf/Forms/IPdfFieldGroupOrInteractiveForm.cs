/*
 * Exposes the parent field group and the owning interactive form of an object.
 */
#pragma warning disable

namespace RalsaLin.Office.Pdf.Forms
{
	internal interface IPdfFieldGroupOrInteractiveForm
	{
		PdfFieldGroup Parent { get; }
		PdfInteractiveForm Form { get; }
	}
}

#pragma warning restore
