using System.Reflection;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Marked
{
    /// <summary>
    /// Provides serialized PDF names for <see cref="PdfContentMarkTagRole"/> enum values.
    /// </summary>
    [Obfuscation(Feature = "Base64EncodedTypeNames", Exclude = true)]
    internal enum PdfContentMarkTagRole
    {
        /// <summary>
        /// Unknown mark tag role.
        /// </summary>
        [PdfEnumName(null)]
        Unknown,

        /// <summary>
        /// OC mark tag role.
        /// </summary>
        OC,

        /// <summary>
        /// Artifact mark tag role.
        /// </summary>
        Artifact,

        /// <summary>
        /// TagSuspect mark tag role.
        /// </summary>
        TagSuspect,

        /// <summary>
        /// ReversedChars mark tag role.
        /// </summary>
        ReversedChars,

        /// <summary>
        /// Span mark tag role.
        /// </summary>
        Span,

        /// <summary>
        /// Clip mark tag role.
        /// </summary>
        Clip,

        /// <summary>
        /// AF mark tag role.
        /// </summary>
        AF
    }
}
