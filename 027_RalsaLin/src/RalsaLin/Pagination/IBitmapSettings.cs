/*
 * Image settings plus an integer bitmap format and a TIFF compression code.
 */
namespace RalsaLin.Pagination
{
    internal interface IBitmapSettings : IImageSettings
    {
        int Format { get; }
        int TiffCompression { get; }
    }
}
