namespace RalsaLin.Pdf.Annotations
{
    internal enum PdfBorderStyle
    {
        /// <summary>
        /// Unknown maps to no name, and each style is written as its one-letter PDF code.
        /// </summary>
        [PdfEnumName(null)]
        Unknown,
        [PdfEnumName("S")]
        Solid,
        [PdfEnumName("D")]
        Dashed,
        [PdfEnumName("B")]
        Beveled,
        [PdfEnumName("I")]
        Inset,
        [PdfEnumName("U")]
        Underlined,
        Engraved
    }
}
