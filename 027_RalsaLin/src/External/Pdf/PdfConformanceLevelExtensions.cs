namespace External.Pdf
{
    internal static class PdfConformanceLevelExtensions
    {
        public static bool IsConformanceLevelDefined(this PdfConformanceLevel level) => level != PdfConformanceLevel.None;

        /// <summary>PDF/A-1, which allows no transparency.</summary>
        public static bool IsConformanceLevel1(this PdfConformanceLevel level)
            => level == PdfConformanceLevel.PdfA1a || level == PdfConformanceLevel.PdfA1b;

        /// <summary>The accessible levels of PDF/A-2 and PDF/A-3, which need the text's Unicode values.</summary>
        public static bool IsConformanceLevel2AOr3A(this PdfConformanceLevel level)
            => level == PdfConformanceLevel.PdfA2a || level == PdfConformanceLevel.PdfA3a;
    }
}
