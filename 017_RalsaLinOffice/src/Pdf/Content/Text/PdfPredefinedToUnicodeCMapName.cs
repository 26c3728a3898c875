using System.Reflection;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Text
{
    /// <summary>
    /// Provides serialized PDF names for <see cref="PdfPredefinedToUnicodeCMapName"/> enum values.
    /// </summary>
    [Obfuscation(Feature = "Base64EncodedTypeNames", Exclude = true)]
    internal enum PdfPredefinedToUnicodeCMapName
    {
        /// <summary>
        /// Unknown CMap name.
        /// </summary>
        [PdfEnumName(null)]
        Unknown,

        /// <summary>
        /// Adobe_GB1_UCS2.
        /// </summary>
        [PdfEnumName("Adobe-GB1-UCS2")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.mapping-resources-pdf-master.zip", "pdf2unicode/Adobe-GB1-UCS2")]
        Adobe_GB1_UCS2,

        /// <summary>
        /// Adobe_CNS1_UCS2.
        /// </summary>
        [PdfEnumName("Adobe-CNS1-UCS2")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.mapping-resources-pdf-master.zip", "pdf2unicode/Adobe-CNS1-UCS2")]
        Adobe_CNS1_UCS2,

        /// <summary>
        /// Adobe_Japan1_UCS2.
        /// </summary>
        [PdfEnumName("Adobe-Japan1-UCS2")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.mapping-resources-pdf-master.zip", "pdf2unicode/Adobe-Japan1-UCS2")]
        Adobe_Japan1_UCS2,

        /// <summary>
        /// Adobe_Korea1_UCS2.
        /// </summary>
        [PdfEnumName("Adobe-Korea1-UCS2")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.mapping-resources-pdf-master.zip", "pdf2unicode/Adobe-Korea1-UCS2")]
        Adobe_Korea1_UCS2
    }
}
