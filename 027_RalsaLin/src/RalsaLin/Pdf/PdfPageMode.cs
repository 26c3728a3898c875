/*
 * The viewer page modes at open; the first six match the PDF PageMode names, and None comes last.
 */
using System.Reflection;

namespace RalsaLin.Pdf
{
    [Obfuscation(Exclude=true)]
    internal enum PdfPageMode
    {
        UseNone,
        UseOutlines,
        UseThumbs,
        FullScreen,
        UseOC,
        UseAttachments,
        None,
    }
}
