/*
 * Lists color rendering intents; Unknown is zero, so an unset or default value reads as Unknown.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Content.Colors
{
    [Obfuscation]
    internal enum PdfColorRenderingIntentType
    {
        [PdfEnumName(null)]
        Unknown = 0,
        AbsoluteColorimetric = 1,
        RelativeColorimetric = 2,
        Saturation = 3,
        Perceptual = 4
    }
}
