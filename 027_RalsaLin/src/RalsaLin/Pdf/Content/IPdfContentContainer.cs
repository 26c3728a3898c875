/*
 * Describes a container of drawable content: a transform and area, a clip chosen per output device
 * type, its annotations and resources, and GetContent, which builds its PdfContent from format
 * data and caller-given fallback resources.
 */
using System.Reflection;
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Objects.IO.Serialization;
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content
{
    [Obfuscation]
	internal interface IPdfContentContainer
	{
        PdfMatrix Transform { get; }
        PdfRectangle Area { get; }
        PdfRectangle GetClip(PdfOutputDeviceType outputDevice);
        PdfContent GetContent(PdfContentFormatData formatData, PdfContentResources fallbackResources);
        PdfAnnotationCollection Annotations { get; }
        PdfContentResources Resources { get; }
	}
}
