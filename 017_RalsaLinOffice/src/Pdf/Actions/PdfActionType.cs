/*
 * Lists the kinds of PDF action this code tells apart. Most members carry, in their PdfEnumName
 * attribute, the action-type name string used for them. Unknown carries null and, being 0, is the
 * default value. SubmitForm, ResetForm and GoTo3DView carry no attribute.
 */
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Security.Cryptography.X509Certificates;

namespace RalsaLin.Office.Pdf.Actions
{
	[System.Reflection.Obfuscation]
	internal enum PdfActionType
	{
		[PdfEnumName(null)]
		Unknown,

		[PdfEnumName("GoTo")]
		GoToPageView,

		[PdfEnumName("Launch")]
		OpenFile,

		[PdfEnumName("Thread")]
		ReadArticle,

		[PdfEnumName("URI")]
		OpenWebLink,

		[PdfEnumName("Sound")]
		PlaySound,

		[PdfEnumName("Hide")]
		ShowHideField,

		[PdfEnumName("Named")]
		ExecuteMenuItem,

		SubmitForm,
		ResetForm,

		[PdfEnumName("ImportData")]
		ImportFormData,

		[PdfEnumName("SetOCGState")]
		SetLayerVisibility,

		GoTo3DView,

		[PdfEnumName("JavaScript")]
		RunJavaScript,

		[PdfEnumName("RichMediaExecute")]
		MultimediaOperation,
	}
}
