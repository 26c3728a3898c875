/*
 * Maps a PageSize to an XSize, but every input yields default(XSize).
 */
using PdfSharp.Drawing;
namespace PdfSharp
{
    internal static class PageSizeConverter
    {
        public static XSize ToSize(PageSize value) => default(XSize);
    }
}
