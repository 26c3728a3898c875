namespace RalsaLin.Pdf.Objects
{
    /// <summary>
    /// What an item of a PDF array may hold, and where the specification describes it.
    /// </summary>
    internal sealed class PdfArrayItemInfo : PdfValueInfo
    {
        public PdfArrayItemInfo(PdfValueTypes type, int page, PdfValueOptions options, PdfValueOptions? setOptions = null)
            : base(type, options, setOptions ?? options, page)
        {
        }

        /// <summary>The same, with the page given as one of the enum values that callers name it by.</summary>
        public PdfArrayItemInfo(PdfValueTypes type, System.Enum modificationFlags, PdfValueOptions options, PdfValueOptions? setOptions = null)
            : this(type, System.Convert.ToInt32(modificationFlags, System.Globalization.CultureInfo.InvariantCulture), options, setOptions)
        {
        }
    }
}
