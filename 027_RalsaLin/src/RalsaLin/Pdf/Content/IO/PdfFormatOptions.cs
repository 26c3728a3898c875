namespace RalsaLin.Pdf.Content.IO
{
    /// <summary>How many fractional digits the numbers of written content keep.</summary>
    internal static class PdfFormatOptions
    {
        /// <summary>The digits that the file writer keeps too.</summary>
        internal const int Recommended = 7;
    }
}
