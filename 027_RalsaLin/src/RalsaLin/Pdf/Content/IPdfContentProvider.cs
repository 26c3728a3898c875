/*
 * Extends the resources provider with readable and writable contents, an owning document, an edit
 * mode and flags, and adds SetResources because the inherited Resources property is read-only.
 */
using RalsaLin.Pdf.Objects;
using System.Reflection;

namespace RalsaLin.Pdf.Content
{
    [Obfuscation]
    internal interface IPdfContentProvider : IPdfContentResourcesProvider
    {
        PdfBasicContainer Contents { get; set; }

        bool IsSelfContained  { get; }
        bool CanBreak { get; }
        bool HasInheritedResources { get; }

        PdfDocument Document { get; }

        void SetResources(PdfContentResources value);
        PdfContentEditMode EditMode { get; }
    }
}
