/*
 * Exposes read-only content resources; IPdfContentProvider adds SetResources for writing them.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Content
{
    [Obfuscation]
    internal interface IPdfContentResourcesProvider
    {
        PdfContentResources Resources { get; }
    }
}
