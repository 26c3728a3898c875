namespace RalsaLin.Office.Pdf
{
    /// <summary>
    /// Provides static access to PDF resources.
    /// </summary>
    internal static class PdfResources
    {
        /// <summary>
        /// Gets the PDF resource document.
        /// </summary>
        public static readonly PdfDocument Document;

        /// <summary>
        /// Runs once, on first use of the class; a failure here makes every later access throw a
        /// type initialization error.
        /// </summary>
        static PdfResources()
        {
            // Returns null when no resource of that name is embedded in the assembly.
            var stream = typeof(PdfResources).Assembly.GetManifestResourceStream("GemBox.Pdf.Resources.PdfResources.pdf");
            Document = PdfDocument.Load(stream);
        }
    }
}
