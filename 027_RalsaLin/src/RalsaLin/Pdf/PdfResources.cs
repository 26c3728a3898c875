/*
 * Loads a PDF embedded in the assembly once, when the class is first used. A failed load surfaces
 * as a TypeInitializationException.
 */
using System.Reflection;

namespace RalsaLin.Pdf
{
    internal static class PdfResources
    {
        public static readonly PdfDocument Document = PdfDocument.Load(typeof(PdfResources).Assembly.GetManifestResourceStream("RalsaLin.Pdf.Resources.PdfResources.pdf"));
    }
}
