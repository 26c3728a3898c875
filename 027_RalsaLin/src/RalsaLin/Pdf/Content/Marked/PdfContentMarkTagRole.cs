/*
 * Names content mark tag roles; Unknown is zero, so a default value reads as Unknown, and the
 * others count up from one.
 */
using RalsaLin.Pdf.Objects;

using System.Reflection;

namespace RalsaLin.Pdf.Content.Marked
{
    [Obfuscation]
    internal enum PdfContentMarkTagRole
    {
        [PdfEnumName(null)]
        Unknown,
        OC,
        Artifact,
        TagSuspect,
        ReversedChars,
        Span,
        Clip,
        AF
    }
}
