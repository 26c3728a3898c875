/*
 * The image file formats for saving: BMP, GIF, JPEG, PNG, TIFF and WMP.
 */
namespace RalsaLin.Pdf
{
    internal enum ImageSaveFormat
    {
        Bmp,
        Gif,
        Jpeg,
        Png,
        Tiff,
        Wmp
    }
}
