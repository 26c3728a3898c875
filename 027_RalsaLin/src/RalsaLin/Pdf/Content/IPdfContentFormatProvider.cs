/*
 * Exposes the current drawing format as individually readable and writable settings, grouped by
 * name prefix into fill, stroke, text, clip, device-independent and device-dependent parts. Each
 * part except clip also has a write-only *Data property that takes its settings as one object.
 * ContentFormatData does the same for the whole format, next to the inherited FormatData. The
 * prefixes line up with the Fill, Stroke, Text, DeviceIndependent and DeviceDependent flags of
 * PdfContentFormatTypes.
 */
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Objects;

using System.Reflection;

namespace RalsaLin.Pdf.Content
{
	[Obfuscation]
	internal interface IPdfContentFormatProvider : IPdfContentFormatDataProvider
	{
		PdfContentFormatData ContentFormatData { set; }

		PdfFillFormatData FillData { set; }
		bool FillIsApplied { get; set; }
		PdfColor FillColor { get; set; }
        double FillOpacity { get; set; }
		PdfFillRule FillRule { get; set; }

		PdfStrokeFormatData StrokeData { set; }
		bool StrokeIsApplied { get; set; }
		PdfColor StrokeColor { get; set; }
		double StrokeOpacity { get; set; }
		double StrokeWidth { get; set; }
		PdfLineCap StrokeLineCap { get; set; }
		PdfLineJoin StrokeLineJoin { get; set; }
		double StrokeMiterLimit { get; set; }
		PdfLineDashPattern StrokeDashPattern { get; set; }
		bool StrokeIsAdjusted { get; set; }

        PdfTextFormatData TextData { set; }
        bool TextIsFilled { get; set; }
        bool TextIsStroked { get; set; }
        bool TextIsClipped { get; set; }
        /// <summary>
        /// As a property the font is read-only; it is set with its size through TextSetFont and
        /// read back with TextGetFont, whose out parameter returns the size.
        /// </summary>
        PdfFont TextFont { get; }
        PdfBasicFont TextGetFont(out double size);
        void TextSetFont(PdfBasicFont font, double size);
        double TextCharacterSpacing { get; set; }
		double TextWordSpacing { get; set; }
		double TextHorizontalScaling { get; set; }
		double TextLeading { get; set; }
		double TextRise { get; set; }
		bool TextKnockout { get; set; }

        bool ClipIsApplied { get; set; }
        PdfFillRule ClipRule { get; set; }

        PdfDeviceIndependentFormatData DeviceIndependentData { set; }
        PdfColorRenderingIntent DeviceIndependentRenderingIntent { get; set; }
        PdfBasicObject DeviceIndependentBlendMode { get; set; }
        PdfBasicObject DeviceIndependentSoftMask { get; set; }
        bool DeviceIndependentAlphaSource { get; set; }
        PdfName DeviceIndependentBlackPointCompensation { get; set; }

        PdfDeviceDependentFormatData DeviceDependentData { set; }
        bool DeviceDependentOverprintFill  { get; set; }
        bool DeviceDependentOverprintStroke { get; set; }
        int DeviceDependentOverprintMode { get; set; }
        PdfBasicObject DeviceDependentBlackGeneration { get; set; }
        PdfBasicObject DeviceDependentUndercolorRemoval { get; set; }
        PdfBasicObject DeviceDependentTransfer { get; set; }
        PdfBasicObject DeviceDependentHalftone { get; set; }
        /// <summary>
        /// Unlike the double, int and bool settings, this point is nullable, so it can hold no
        /// origin at all.
        /// </summary>
        PdfPoint? DeviceDependentHalftoneOrigin { get; set; }
        double DeviceDependentFlatness { get; set; }
        double DeviceDependentSmoothness { get; set; }
	}
}
