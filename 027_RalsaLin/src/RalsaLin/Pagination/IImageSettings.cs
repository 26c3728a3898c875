/*
 * Settings for rendering pages to images: cropping to content, optional pixel sizes, and
 * horizontal and vertical DPI.
 */
namespace RalsaLin.Pagination
{
    internal interface IImageSettings
    {
        bool IsCroppedToContent { get; }

        int? PixelWidth { get; }
        int? PixelHeight { get; }

        double DpiX { get; }
        double DpiY { get; }

        // IMPORTANT: Returns PixelFormat!
        int PixelFormat { get; }
    }
}
