/*
 * Two enumerations name the standard fonts and their alternative names. Each standard font member
 * points to an AFM metrics file in one embedded archive. The alternative names carry no resource,
 * but their numbers line up with the first twelve standard fonts.
 */
using System.Reflection;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Text
{
	/// <summary>
	/// Values run from Unknown = 0 through TimesRoman = 1 and Helvetica = 5 to ZapfDingbats = 14.
	/// Hyphenated faces get their PDF spelling from PdfEnumName, and every archive entry is that
	/// name plus ".afm".
	/// </summary>
	[Obfuscation]
	internal enum PdfStandardFontName
	{
		[PdfEnumName(null)]
		Unknown = 0,

		[PdfEnumName("Times-Roman")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.Core14_AFMs.zip", "Times-Roman.afm")]
		TimesRoman,

		[PdfEnumName("Times-Bold")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.Core14_AFMs.zip", "Times-Bold.afm")]
		TimesBold,

		[PdfEnumName("Times-Italic")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.Core14_AFMs.zip", "Times-Italic.afm")]
		TimesItalic,

		[PdfEnumName("Times-BoldItalic")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.Core14_AFMs.zip", "Times-BoldItalic.afm")]
		TimesBoldItalic,

		/// <summary>
		/// Helvetica, Courier, Symbol and ZapfDingbats have no PdfEnumName because the member name
		/// already spells the PDF name, unlike TimesBold, whose PDF name "Times-Bold" needs a
		/// hyphen.
		/// </summary>
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.Core14_AFMs.zip", "Helvetica.afm")]
		Helvetica,

		[PdfEnumName("Helvetica-Bold")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.Core14_AFMs.zip", "Helvetica-Bold.afm")]
		HelveticaBold,

		[PdfEnumName("Helvetica-Oblique")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.Core14_AFMs.zip", "Helvetica-Oblique.afm")]
		HelveticaOblique,

		[PdfEnumName("Helvetica-BoldOblique")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.Core14_AFMs.zip", "Helvetica-BoldOblique.afm")]
		HelveticaBoldOblique,

		[ManifestResourceInfo("RalsaLin.Pdf.Resources.Core14_AFMs.zip", "Courier.afm")]
		Courier,

		[PdfEnumName("Courier-Bold")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.Core14_AFMs.zip", "Courier-Bold.afm")]
		CourierBold,

		[PdfEnumName("Courier-Oblique")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.Core14_AFMs.zip", "Courier-Oblique.afm")]
		CourierOblique,

		[PdfEnumName("Courier-BoldOblique")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.Core14_AFMs.zip", "Courier-BoldOblique.afm")]
		CourierBoldOblique,

		[ManifestResourceInfo("RalsaLin.Pdf.Resources.Core14_AFMs.zip", "Symbol.afm")]
		Symbol,

		[ManifestResourceInfo("RalsaLin.Pdf.Resources.Core14_AFMs.zip", "ZapfDingbats.afm")]
		ZapfDingbats,
	}

	/// <summary>
	/// Values start at 1, so nothing here is zero. The numbers 1 to 12 equal those of the matching
	/// standard fonts. For example, TimesNewRomanBold is 2 like TimesBold, ArialItalic is 7 like
	/// HelveticaOblique, and CourierNew is 9 like Courier. Reordering either list breaks that
	/// match, and Symbol and ZapfDingbats (13, 14) have no counterpart. A comma cannot appear in an
	/// identifier, so the styled names come from PdfEnumName.
	/// </summary>
	[Obfuscation]
	internal enum PdfStandardFontNameAlternative
	{
		TimesNewRoman = 1,
		[PdfEnumName("TimesNewRoman,Bold")]
		TimesNewRomanBold,
		[PdfEnumName("TimesNewRoman,Italic")]
		TimesNewRomanItalic,
		[PdfEnumName("TimesNewRoman,BoldItalic")]
		TimesNewRomanBoldItalic,

		Arial,
		[PdfEnumName("Arial,Bold")]
		ArialBold,
		[PdfEnumName("Arial,Italic")]
		ArialItalic,
		[PdfEnumName("Arial,BoldItalic")]
		ArialBoldItalic,

		CourierNew,
		[PdfEnumName("CourierNew,Bold")]
		CourierNewBold,
		[PdfEnumName("CourierNew,Italic")]
		CourierNewItalic,
		[PdfEnumName("CourierNew,BoldItalic")]
		CourierNewBoldItalic
	}
}
