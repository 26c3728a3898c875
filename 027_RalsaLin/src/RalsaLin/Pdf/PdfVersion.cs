namespace RalsaLin.Pdf
{
    /// <summary>
    /// Each value is major times 10 plus minor, so 1.7 is 17 and 2.0 is 20, and numeric comparison
    /// orders versions correctly.
    /// </summary>
    internal enum PdfVersion
    {
        [PdfEnumName("1.0")]
        PDF_1_0 = 10,
        [PdfEnumName("1.1")]
        PDF_1_1 = 11,
        [PdfEnumName("1.2")]
        PDF_1_2 = 12,
        [PdfEnumName("1.3")]
        PDF_1_3 = 13,
        [PdfEnumName("1.4")]
        PDF_1_4 = 14,
        [PdfEnumName("1.5")]
        PDF_1_5 = 15,
        [PdfEnumName("1.6")]
        PDF_1_6 = 16,
        [PdfEnumName("1.7")]
        PDF_1_7 = 17,
        [PdfEnumName("2.0")]
        PDF_2_0 = 20,
        // Not versions: the tree nodes name with these the entries that every tree (or every number
        // tree) holds, where other entries name the table of the specification that defines them.
        All = -1,
        AllNumberTrees = -2,
    }
}
