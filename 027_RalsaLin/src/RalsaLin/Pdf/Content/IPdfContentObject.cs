/*
 * Describes a sized drawable object; AdjustTransform and Draw both take the caller's matrix by
 * ref, so either may change it.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Content
{
    [Obfuscation]
    internal interface IPdfContentObject
    {
        PdfSize Size { get; }
        void AdjustTransform(ref PdfMatrix transform);
        void Draw(PdfContentGroup content, ref PdfMatrix transform);
    }
}
