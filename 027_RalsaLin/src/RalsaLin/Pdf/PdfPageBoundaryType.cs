/*
 * The five PDF page boxes, from MediaBox through ArtBox, with MediaBox at 0.
 */
using System.Reflection;

namespace RalsaLin.Pdf
{
    [Obfuscation(Exclude=true)]
    internal enum PdfPageBoundaryType
    {
        MediaBox,
        CropBox,
        BleedBox,
        TrimBox,
        ArtBox
    }
}
