using System.Reflection;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Text
{
    /// <summary>
    /// Provides serialized PDF names for <see cref="PdfSimpleFontEncodingName"/> enum values.
    /// </summary>
    [Obfuscation(Feature = "Base64EncodedTypeNames", Exclude = true)]
    internal enum PdfSimpleFontEncodingName
    {
        /// <summary>
        /// Unknown encoding name.
        /// </summary>
        [PdfEnumName(null)]
        Unknown,

        /// <summary>
        /// Mac Roman encoding.
        /// </summary>
        MacRomanEncoding,

        /// <summary>
        /// Mac expert encoding.
        /// </summary>
        MacExpertEncoding,

        /// <summary>
        /// WinAnsi encoding.
        /// </summary>
        WinAnsiEncoding
    }
}
