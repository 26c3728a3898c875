/*
 * The page layouts a viewer opens with; member names match the PDF PageLayout values.
 */
using System.Reflection;

namespace RalsaLin.Pdf
{
    [Obfuscation(Exclude=true)]
    internal enum PdfPageLayout
    {
        SinglePage,
        OneColumn,
        TwoColumnLeft,
        TwoColumnRight,
        TwoPageLeft,
        TwoPageRight
    }
}
