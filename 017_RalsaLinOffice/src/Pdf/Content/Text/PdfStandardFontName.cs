using System.Reflection;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Text
{
    /// <summary>
    /// Provides serialized PDF names for <see cref="PdfStandardFontName"/> enum values.
    /// </summary>
    [Obfuscation(Feature = "Base64EncodedTypeNames", Exclude = true)]
    internal enum PdfStandardFontName
    {
        /// <summary>
        /// Unknown font name.
        /// </summary>
        [PdfEnumName(null)]
        Unknown,

        /// <summary>
        /// Times Roman font.
        /// </summary>
        [PdfEnumName("Times-Roman")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.Core14_AFMs.zip", "Times-Roman.afm")]
        TimesRoman,

        /// <summary>
        /// Times bold font.
        /// </summary>
        [PdfEnumName("Times-Bold")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.Core14_AFMs.zip", "Times-Bold.afm")]
        TimesBold,

        /// <summary>
        /// Times italic font.
        /// </summary>
        [PdfEnumName("Times-Italic")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.Core14_AFMs.zip", "Times-Italic.afm")]
        TimesItalic,

        /// <summary>
        /// Times bold italic font.
        /// </summary>
        [PdfEnumName("Times-BoldItalic")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.Core14_AFMs.zip", "Times-BoldItalic.afm")]
        TimesBoldItalic,

        /// <summary>
        /// Helvetica font.
        /// </summary>
        [ManifestResourceInfo("GemBox.Pdf.Resources.Core14_AFMs.zip", "Helvetica.afm")]
        Helvetica,

        /// <summary>
        /// Helvetica bold font.
        /// </summary>
        [PdfEnumName("Helvetica-Bold")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.Core14_AFMs.zip", "Helvetica-Bold.afm")]
        HelveticaBold,

        /// <summary>
        /// Helvetica oblique font.
        /// </summary>
        [PdfEnumName("Helvetica-Oblique")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.Core14_AFMs.zip", "Helvetica-Oblique.afm")]
        HelveticaOblique,

        /// <summary>
        /// Helvetica bold oblique font.
        /// </summary>
        [PdfEnumName("Helvetica-BoldOblique")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.Core14_AFMs.zip", "Helvetica-BoldOblique.afm")]
        HelveticaBoldOblique,

        /// <summary>
        /// Courier font.
        /// </summary>
        [ManifestResourceInfo("GemBox.Pdf.Resources.Core14_AFMs.zip", "Courier.afm")]
        Courier,

        /// <summary>
        /// Courier bold font.
        /// </summary>
        [PdfEnumName("Courier-Bold")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.Core14_AFMs.zip", "Courier-Bold.afm")]
        CourierBold,

        /// <summary>
        /// Courier oblique font.
        /// </summary>
        [PdfEnumName("Courier-Oblique")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.Core14_AFMs.zip", "Courier-Oblique.afm")]
        CourierOblique,

        /// <summary>
        /// Courier bold oblique font.
        /// </summary>
        [PdfEnumName("Courier-BoldOblique")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.Core14_AFMs.zip", "Courier-BoldOblique.afm")]
        CourierBoldOblique,

        /// <summary>
        /// Symbol font.
        /// </summary>
        [ManifestResourceInfo("GemBox.Pdf.Resources.Core14_AFMs.zip", "Symbol.afm")]
        Symbol,

        /// <summary>
        /// ZapfDingbats font.
        /// </summary>
        [ManifestResourceInfo("GemBox.Pdf.Resources.Core14_AFMs.zip", "ZapfDingbats.afm")]
        ZapfDingbats
    }
}
