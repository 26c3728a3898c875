/*
 * Content edit modes; ReadModify and Read take 3 and 4, following Implicit.
 */
namespace RalsaLin.Pdf.Content
{
	internal enum PdfContentEditMode
	{
		None = 0,
		Explicit = 1,
		Implicit = 2,
		ReadModify,
		Read,
	}
}
