/*
 * Lists bitmap encoding formats; Unknown is zero, and None is a separate member.
 */
namespace RalsaLin.Drawing.Imaging
{
    internal enum BitmapEncodingFormat
    {
        Unknown,
        Bmp,
        Gif,
        Icon,
        Jpeg,
        Png,
        Tiff,
        Wmp,
        Jpeg2000,
        Wmf,
        Emf,
        Svg,
        None,
        GoogleNativePng,
        AppleNativePng,
    }
}
