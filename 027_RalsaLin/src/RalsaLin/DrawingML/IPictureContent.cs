/*
 * Pairs picture content with an image compression level.
 */
namespace RalsaLin.DrawingML
{
    interface IPictureContent
    {
        ImageCompressionLevel CompressionLevel { get; }
        IContent Content { get; }
    }
}
