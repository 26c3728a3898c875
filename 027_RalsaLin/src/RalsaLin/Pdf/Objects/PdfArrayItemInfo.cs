namespace RalsaLin.Pdf.Objects
{
    /// <summary>
    /// What an item of a PDF array may hold, and where the specification describes it.
    /// Written from its callers.
    /// </summary>
    internal sealed class PdfArrayItemInfo : PdfValueInfo
    {
        public PdfArrayItemInfo(PdfValueTypes type, int page, PdfValueOptions options, PdfValueOptions? setOptions = null)
            : base(type, options, setOptions ?? options, page)
        {
        }
    }
}
