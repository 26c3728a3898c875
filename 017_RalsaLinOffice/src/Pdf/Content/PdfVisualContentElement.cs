/*
 * Holds the formatting state and placement transform for a content element that draws something,
 * and exposes each graphics-state setting (fill, stroke, text, clipping, device-independent and
 * device-dependent options) as a property. Getters mostly read straight from the shared formatData
 * record, while setters hand the element to PdfFormatHelper, which updates that record. The
 * explicit interface members forward to the virtual properties, so a derived class that overrides
 * a property changes what interface callers see as well. Replacing the whole format record goes
 * through SetFormatData, which raises OnChanged for every element type except groups.
 */
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Pdf.Content.Colors;
using RalsaLin.Office.Pdf.Content.Text;
using RalsaLin.Office.Pdf.Objects;
using System;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Content;

/// <summary>
/// Base for visual elements; subclasses supply Bounds and FormatTypes, and may override any virtual
/// format property to change how that setting is read or stored.
/// </summary>
internal abstract class PdfVisualContentElement : PdfContentElement, IPdfContentFormatProvider, IPdfContentFormatDataProvider, IPdfDocumentProvider
{
	/// <summary>
	/// The element's current format record. Getters read its Fill, Stroke, Text, DeviceIndependent
	/// and DeviceDependent parts directly. Setters reach it through PdfFormatHelper via the
	/// IPdfContentFormatDataProvider members below.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal PdfContentFormatData formatData;

	/// <summary>
	/// Placement matrix for the element; compared first in EqualsRendering and copied as is by
	/// CloneMembers.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal PdfMatrix transform;

	public abstract PdfQuad Bounds { get; }

	/// <summary>
	/// Root elements override this to true, which makes the Transform setter skip the base class
	/// Set helper.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual bool IsRoot => false;

	/// <summary>
	/// Set of format categories that apply to this element; EqualsRendering passes it on so only
	/// those categories are compared.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal abstract PdfContentFormatTypes FormatTypes { get; }

	/// <summary>
	/// Each read builds a new PdfContentFormat over this element, so the returned object reads and
	/// writes this element's state rather than holding its own copy.
	/// </summary>
	public PdfContentFormat Format
	{
		get
		{
			return new PdfContentFormat(this);
		}
		set
		{
			PdfContentFormat.SetData((IPdfContentFormatProvider)this, value);
		}
	}

	public PdfMatrix Transform
	{
		get
		{
			return transform;
		}
		set
		{
			// The root assigns the field directly; every other element goes through the inherited
			// Set helper with the field passed by reference.
			if (IsRoot)
			{
				transform = value;
			}
			else
			{
				Set(ref transform, value);
			}
		}
	}

	/// <summary>
	/// Replacing the whole record goes through SetFormatData, so OnChanged fires only when the
	/// helper reports an update and the element is not a group.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfContentFormatData ContentFormatData
	{
		set
		{
			SetFormatData(ref formatData, value);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfFillFormatData FillData
	{
		set
		{
			PdfFormatHelper.SetFillData(this, value);
		}
	}

	/// <summary>
	/// Reads and writes the same helper state as TextIsFilled, so setting either one changes what
	/// the other reports.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual bool FillIsApplied
	{
		get
		{
			return PdfFormatHelper.GetTextIsFilled(this);
		}
		set
		{
			PdfFormatHelper.SetTextIsFilled(this, value);
		}
	}

	/// <summary>
	/// The getter reads the stored fill color as is; the setter passes withFill: true to the
	/// helper.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfColor FillColor
	{
		get
		{
			return formatData.Fill.Color;
		}
		set
		{
			PdfFormatHelper.SetFillColor((IPdfContentFormatDataProvider)this, value, withFill: true);
		}
	}

	/// <summary>
	/// The stored alpha is reported inverted when AlphaSource is set. Example: stored Fill.Alpha
	/// 0.25 with AlphaSource true reads back as 0.75; with AlphaSource false it reads 0.25.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual double FillOpacity
	{
		get
		{
			double alpha = formatData.Fill.Alpha;
			if (!formatData.DeviceIndependent.AlphaSource)
			{
				return alpha;
			}
			return 1.0 - alpha;
		}
		set
		{
			// Applies the same inversion in reverse so a write followed by a read gives back the
			// written value: writing 0.75 with AlphaSource true stores 0.25. The flag is read when
			// the write happens, so changing AlphaSource later flips what the getter reports.
			PdfFormatHelper.SetFillAlpha(this, formatData.DeviceIndependent.AlphaSource ? (1.0 - value) : value, true);
		}
	}

	/// <summary>
	/// In this base class the rule always reads as nonzero winding and assignments are dropped; a
	/// derived class must override both accessors to store a rule.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfFillRule FillRule
	{
		get
		{
			return PdfFillRule.NonzeroWindingNumber;
		}
		set
		{
		}
	}

	internal virtual PdfStrokeFormatData StrokeData
	{
		set
		{
			PdfFormatHelper.SetStrokeData(this, value);
		}
	}

	/// <summary>
	/// Shares the helper state with TextIsStroked, so the two properties always report the same
	/// value.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual bool StrokeIsApplied
	{
		get
		{
			return PdfFormatHelper.GetTextIsStroked(this);
		}
		set
		{
			PdfFormatHelper.SetTextIsStroked(this, value);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfColor StrokeColor
	{
		get
		{
			return formatData.Stroke.Color;
		}
		set
		{
			PdfFormatHelper.SetStrokeColor((IPdfContentFormatDataProvider)this, value, withStroke: true);
		}
	}

	/// <summary>
	/// Same inversion as FillOpacity but on the stroke alpha: with AlphaSource true, a stored 0.4
	/// reads as 0.6, and writing 0.6 stores 0.4.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual double StrokeOpacity
	{
		get
		{
			double alpha = formatData.Stroke.Alpha;
			if (!formatData.DeviceIndependent.AlphaSource)
			{
				return alpha;
			}
			return 1.0 - alpha;
		}
		set
		{
			PdfFormatHelper.SetStrokeAlpha(this, formatData.DeviceIndependent.AlphaSource ? (1.0 - value) : value, true);
		}
	}

	/// <summary>
	/// The stroke setters here each pass withStroke: true together with the single value; the
	/// getters read the stored Stroke part without going through the helper.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual double StrokeWidth
	{
		get
		{
			return formatData.Stroke.Width;
		}
		set
		{
			PdfFormatHelper.SetStrokeWidth(this, value, withStroke: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfLineCap StrokeLineCap
	{
		get
		{
			return formatData.Stroke.LineCap;
		}
		set
		{
			PdfFormatHelper.SetStrokeLineCap(this, value, withStroke: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfLineJoin StrokeLineJoin
	{
		get
		{
			return formatData.Stroke.LineJoin;
		}
		set
		{
			PdfFormatHelper.SetStrokeLineJoin(this, value, withStroke: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual double StrokeMiterLimit
	{
		get
		{
			return formatData.Stroke.MiterLimit;
		}
		set
		{
			PdfFormatHelper.SetStrokeMiterLimit(this, value, withStroke: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfLineDashPattern StrokeDashPattern
	{
		get
		{
			return formatData.Stroke.DashPattern;
		}
		set
		{
			PdfFormatHelper.SetStrokeDashPattern(this, value, withStroke: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual bool StrokeIsAdjusted
	{
		get
		{
			return formatData.Stroke.IsAdjusted;
		}
		set
		{
			PdfFormatHelper.SetStrokeIsAdjusted(this, value, withStroke: true);
		}
	}

	/// <summary>
	/// Replaces the whole text part through the helper, unlike the single-setting setters below,
	/// which pass one value each.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfTextFormatData TextData
	{
		set
		{
			PdfFormatHelper.SetTextData(this, value);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual bool TextIsFilled
	{
		get
		{
			return PdfFormatHelper.GetTextIsFilled(this);
		}
		set
		{
			PdfFormatHelper.SetTextIsFilled(this, value);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual bool TextIsStroked
	{
		get
		{
			return PdfFormatHelper.GetTextIsStroked(this);
		}
		set
		{
			PdfFormatHelper.SetTextIsStroked(this, value);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual bool TextIsClipped
	{
		get
		{
			return PdfFormatHelper.GetTextIsClipped(this);
		}
		set
		{
			PdfFormatHelper.SetTextIsClipped(this, value);
		}
	}

	/// <summary>
	/// Builds a new PdfFont on each read from the stored basic font and size; it has no setter, so
	/// fonts are changed through TextSetFont.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfFont TextFont
	{
		get
		{
			double size;
			PdfBasicFont other = formatData.Text.GetFont(out size);
			StyleSimulations styleSimulations = StyleSimulations.None;
			// Bold simulation comes from the format record's flag rather than from the font
			// itself.
			if (formatData.IsBoldSimulated)
			{
				styleSimulations |= StyleSimulations.BoldSimulation;
			}
			// With no font stored, null is returned and the size from GetFont is discarded.
			if (other == null)
			{
				return null;
			}
			// Passes the collected simulations and false to ToFace, then pairs the face with the
			// stored size.
			return new PdfFont(size, other.ToFace(styleSimulations, false));
		}
	}

	/// <summary>
	/// Returns the raw stored font and its size without applying bold simulation, unlike TextFont.
	/// </summary>
	internal virtual PdfBasicFont TextGetFont(out double size)
	{
		return formatData.Text.GetFont(out size);
	}

	/// <summary>
	/// Font and size are set together in one helper call, with true as the final flag.
	/// </summary>
	internal virtual void TextSetFont(PdfBasicFont font, double size)
	{
		PdfFormatHelper.SetTextFont(this, font, size, true);
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual double TextCharacterSpacing
	{
		get
		{
			return formatData.Text.CharacterSpacing;
		}
		set
		{
			PdfFormatHelper.SetTextCharacterSpacing(this, value, withText: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual double TextWordSpacing
	{
		get
		{
			return formatData.Text.WordSpacing;
		}
		set
		{
			PdfFormatHelper.SetTextWordSpacing(this, value, withText: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual double TextHorizontalScaling
	{
		get
		{
			return formatData.Text.HorizontalScaling;
		}
		set
		{
			PdfFormatHelper.SetTextHorizontalScaling(this, value, withText: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual double TextLeading
	{
		get
		{
			return formatData.Text.Leading;
		}
		set
		{
			PdfFormatHelper.SetTextLeading(this, value, withText: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual double TextRise
	{
		get
		{
			return formatData.Text.Rise;
		}
		set
		{
			PdfFormatHelper.SetTextRise(this, value, withText: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual bool TextKnockout
	{
		get
		{
			return formatData.Text.Knockout;
		}
		set
		{
			PdfFormatHelper.SetTextKnockout(this, value, withText: true);
		}
	}

	/// <summary>
	/// Uses the same helper state as TextIsClipped, so clipping and text clipping cannot differ on
	/// this element.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual bool ClipIsApplied
	{
		get
		{
			return PdfFormatHelper.GetTextIsClipped(this);
		}
		set
		{
			PdfFormatHelper.SetTextIsClipped(this, value);
		}
	}

	/// <summary>
	/// Like FillRule, the base class always reports nonzero winding and ignores assignments unless
	/// a subclass overrides it.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfFillRule ClipRule
	{
		get
		{
			return PdfFillRule.NonzeroWindingNumber;
		}
		set
		{
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfDeviceIndependentFormatData DeviceIndependentData
	{
		set
		{
			PdfFormatHelper.SetDeviceIndependentData(this, value);
		}
	}

	/// <summary>
	/// The stored value is wrapped in a new PdfColorRenderingIntent on each read; the setter asks
	/// the helper to use the element's own intent.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfColorRenderingIntent DeviceIndependentRenderingIntent
	{
		get
		{
			return new PdfColorRenderingIntent(formatData.DeviceIndependent.RenderingIntent);
		}
		set
		{
			PdfFormatHelper.SetDeviceIndependentRenderingIntent(this, value, useOwnClrRenderingIntent: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfBasicObject DeviceIndependentBlendMode
	{
		get
		{
			return formatData.DeviceIndependent.BlendMode;
		}
		set
		{
			PdfFormatHelper.SetDeviceIndependentBlendMode(this, value, withDI: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfBasicObject DeviceIndependentSoftMask
	{
		get
		{
			return formatData.DeviceIndependent.SoftMask;
		}
		set
		{
			PdfFormatHelper.SetDeviceIndependentSoftMask(this, value, withDI: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual bool DeviceIndependentAlphaSource
	{
		get
		{
			return formatData.DeviceIndependent.AlphaSource;
		}
		set
		{
			PdfFormatHelper.SetDeviceIndependentAlphaSource(this, value, withDI: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfName DeviceIndependentBlackPointCompensation
	{
		get
		{
			return formatData.DeviceIndependent.BlackPointCompensation;
		}
		set
		{
			PdfFormatHelper.SetDeviceIndependentBlackPointCompensation(this, value, withDI: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfDeviceDependentFormatData DeviceDependentData
	{
		set
		{
			PdfFormatHelper.SetDeviceDependentData(this, value);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual bool DeviceDependentOverprintFill
	{
		get
		{
			return formatData.DeviceDependent.OverprintFill;
		}
		set
		{
			PdfFormatHelper.SetDeviceDependentOverprintFill(this, value, withDD: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual bool DeviceDependentOverprintStroke
	{
		get
		{
			return formatData.DeviceDependent.OverprintStroke;
		}
		set
		{
			PdfFormatHelper.SetDeviceDependentOverprintStroke(this, value, withDD: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual int DeviceDependentOverprintMode
	{
		get
		{
			return formatData.DeviceDependent.OverprintMode;
		}
		set
		{
			PdfFormatHelper.SetDeviceDependentOverprintMode(this, value, withDD: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfBasicObject DeviceDependentBlackGeneration
	{
		get
		{
			return formatData.DeviceDependent.BlackGeneration;
		}
		set
		{
			PdfFormatHelper.SetDeviceDependentBlackGeneration(this, value, withDD: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfBasicObject DeviceDependentUndercolorRemoval
	{
		get
		{
			return formatData.DeviceDependent.UndercolorRemoval;
		}
		set
		{
			PdfFormatHelper.SetDeviceDependentUndercolorRemoval(this, value, withDD: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfBasicObject DeviceDependentTransfer
	{
		get
		{
			return formatData.DeviceDependent.Transfer;
		}
		set
		{
			PdfFormatHelper.SetDeviceDependentTransfer(this, value, withDD: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfBasicObject DeviceDependentHalftone
	{
		get
		{
			return formatData.DeviceDependent.Halftone;
		}
		set
		{
			PdfFormatHelper.SetDeviceDependentHalftone(this, value, withDD: true);
		}
	}

	/// <summary>
	/// Reads the nullable origin as stored, so null comes back when no origin is set.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual PdfPoint? DeviceDependentHalftoneOrigin
	{
		get
		{
			return formatData.DeviceDependent.HalftoneOrigin;
		}
		set
		{
			// A null assignment throws InvalidOperationException from Value before the helper is
			// called, so this setter only accepts a point.
			PdfFormatHelper.SetDeviceDependentHalftoneOrigin(this, value.Value, withDD: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual double DeviceDependentFlatness
	{
		get
		{
			return formatData.DeviceDependent.Flatness;
		}
		set
		{
			PdfFormatHelper.SetDeviceDependentFlatness(this, value, withDD: true);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal virtual double DeviceDependentSmoothness
	{
		get
		{
			return formatData.DeviceDependent.Smoothness;
		}
		set
		{
			PdfFormatHelper.SetDeviceDependentSmoothness(this, value, withDD: true);
		}
	}

	/// <summary>
	/// Resolves the owning document through the base class's content reference.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfDocument IPdfDocumentProvider.Document => content.document;

	/// <summary>
	/// The getter gives the record itself; the setter goes through SetFormatData and its change
	/// notification, unlike SetFormatDataField further down.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfContentFormatData IPdfContentFormatDataProvider.FormatData
	{
		get
		{
			return formatData;
		}
		set
		{
			SetFormatData(ref formatData, value);
		}
	}

	/// <summary>
	/// The explicit IPdfContentFormatProvider members from here on each call the matching virtual
	/// property, so overrides in derived classes apply to interface callers too.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfContentFormatData IPdfContentFormatProvider.ContentFormatData
	{
		set
		{
			ContentFormatData = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfFillFormatData IPdfContentFormatProvider.FillData
	{
		set
		{
			FillData = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	bool IPdfContentFormatProvider.FillIsApplied
	{
		get
		{
			return FillIsApplied;
		}
		set
		{
			FillIsApplied = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfColor IPdfContentFormatProvider.FillColor
	{
		get
		{
			return FillColor;
		}
		set
		{
			FillColor = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	double IPdfContentFormatProvider.FillOpacity
	{
		get
		{
			return FillOpacity;
		}
		set
		{
			FillOpacity = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfFillRule IPdfContentFormatProvider.FillRule
	{
		get
		{
			return FillRule;
		}
		set
		{
			FillRule = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfStrokeFormatData IPdfContentFormatProvider.StrokeData
	{
		set
		{
			StrokeData = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	bool IPdfContentFormatProvider.StrokeIsApplied
	{
		get
		{
			return StrokeIsApplied;
		}
		set
		{
			StrokeIsApplied = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfColor IPdfContentFormatProvider.StrokeColor
	{
		get
		{
			return StrokeColor;
		}
		set
		{
			StrokeColor = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	double IPdfContentFormatProvider.StrokeOpacity
	{
		get
		{
			return StrokeOpacity;
		}
		set
		{
			StrokeOpacity = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	double IPdfContentFormatProvider.StrokeWidth
	{
		get
		{
			return StrokeWidth;
		}
		set
		{
			StrokeWidth = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfLineCap IPdfContentFormatProvider.StrokeLineCap
	{
		get
		{
			return StrokeLineCap;
		}
		set
		{
			StrokeLineCap = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfLineJoin IPdfContentFormatProvider.StrokeLineJoin
	{
		get
		{
			return StrokeLineJoin;
		}
		set
		{
			StrokeLineJoin = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	double IPdfContentFormatProvider.StrokeMiterLimit
	{
		get
		{
			return StrokeMiterLimit;
		}
		set
		{
			StrokeMiterLimit = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfLineDashPattern IPdfContentFormatProvider.StrokeDashPattern
	{
		get
		{
			return StrokeDashPattern;
		}
		set
		{
			StrokeDashPattern = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	bool IPdfContentFormatProvider.StrokeIsAdjusted
	{
		get
		{
			return StrokeIsAdjusted;
		}
		set
		{
			StrokeIsAdjusted = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfTextFormatData IPdfContentFormatProvider.TextData
	{
		set
		{
			TextData = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	bool IPdfContentFormatProvider.TextIsFilled
	{
		get
		{
			return TextIsFilled;
		}
		set
		{
			TextIsFilled = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	bool IPdfContentFormatProvider.TextIsStroked
	{
		get
		{
			return TextIsStroked;
		}
		set
		{
			TextIsStroked = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	bool IPdfContentFormatProvider.TextIsClipped
	{
		get
		{
			return TextIsClipped;
		}
		set
		{
			TextIsClipped = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfFont IPdfContentFormatProvider.TextFont => TextFont;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	double IPdfContentFormatProvider.TextCharacterSpacing
	{
		get
		{
			return TextCharacterSpacing;
		}
		set
		{
			TextCharacterSpacing = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	double IPdfContentFormatProvider.TextWordSpacing
	{
		get
		{
			return TextWordSpacing;
		}
		set
		{
			TextWordSpacing = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	double IPdfContentFormatProvider.TextHorizontalScaling
	{
		get
		{
			return TextHorizontalScaling;
		}
		set
		{
			TextHorizontalScaling = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	double IPdfContentFormatProvider.TextLeading
	{
		get
		{
			return TextLeading;
		}
		set
		{
			TextLeading = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	double IPdfContentFormatProvider.TextRise
	{
		get
		{
			return TextRise;
		}
		set
		{
			TextRise = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	bool IPdfContentFormatProvider.TextKnockout
	{
		get
		{
			return TextKnockout;
		}
		set
		{
			TextKnockout = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	bool IPdfContentFormatProvider.ClipIsApplied
	{
		get
		{
			return ClipIsApplied;
		}
		set
		{
			ClipIsApplied = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfFillRule IPdfContentFormatProvider.ClipRule
	{
		get
		{
			return ClipRule;
		}
		set
		{
			ClipRule = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfDeviceIndependentFormatData IPdfContentFormatProvider.DeviceIndependentData
	{
		set
		{
			DeviceIndependentData = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfColorRenderingIntent IPdfContentFormatProvider.DeviceIndependentRenderingIntent
	{
		get
		{
			return DeviceIndependentRenderingIntent;
		}
		set
		{
			DeviceIndependentRenderingIntent = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfBasicObject IPdfContentFormatProvider.DeviceIndependentBlendMode
	{
		get
		{
			return DeviceIndependentBlendMode;
		}
		set
		{
			DeviceIndependentBlendMode = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfBasicObject IPdfContentFormatProvider.DeviceIndependentSoftMask
	{
		get
		{
			return DeviceIndependentSoftMask;
		}
		set
		{
			DeviceIndependentSoftMask = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	bool IPdfContentFormatProvider.DeviceIndependentAlphaSource
	{
		get
		{
			return DeviceIndependentAlphaSource;
		}
		set
		{
			DeviceIndependentAlphaSource = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfName IPdfContentFormatProvider.DeviceIndependentBlackPointCompensation
	{
		get
		{
			return DeviceIndependentBlackPointCompensation;
		}
		set
		{
			DeviceIndependentBlackPointCompensation = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfDeviceDependentFormatData IPdfContentFormatProvider.DeviceDependentData
	{
		set
		{
			DeviceDependentData = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	bool IPdfContentFormatProvider.DeviceDependentOverprintFill
	{
		get
		{
			return DeviceDependentOverprintFill;
		}
		set
		{
			DeviceDependentOverprintFill = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	bool IPdfContentFormatProvider.DeviceDependentOverprintStroke
	{
		get
		{
			return DeviceDependentOverprintStroke;
		}
		set
		{
			DeviceDependentOverprintStroke = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	int IPdfContentFormatProvider.DeviceDependentOverprintMode
	{
		get
		{
			return DeviceDependentOverprintMode;
		}
		set
		{
			DeviceDependentOverprintMode = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfBasicObject IPdfContentFormatProvider.DeviceDependentBlackGeneration
	{
		get
		{
			return DeviceDependentBlackGeneration;
		}
		set
		{
			DeviceDependentBlackGeneration = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfBasicObject IPdfContentFormatProvider.DeviceDependentUndercolorRemoval
	{
		get
		{
			return DeviceDependentUndercolorRemoval;
		}
		set
		{
			DeviceDependentUndercolorRemoval = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfBasicObject IPdfContentFormatProvider.DeviceDependentTransfer
	{
		get
		{
			return DeviceDependentTransfer;
		}
		set
		{
			DeviceDependentTransfer = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfBasicObject IPdfContentFormatProvider.DeviceDependentHalftone
	{
		get
		{
			return DeviceDependentHalftone;
		}
		set
		{
			DeviceDependentHalftone = value;
		}
	}

	/// <summary>
	/// Forwards null unchanged, so a null assignment through the interface throws in the same way
	/// as a direct assignment.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	PdfPoint? IPdfContentFormatProvider.DeviceDependentHalftoneOrigin
	{
		get
		{
			return DeviceDependentHalftoneOrigin;
		}
		set
		{
			DeviceDependentHalftoneOrigin = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	double IPdfContentFormatProvider.DeviceDependentFlatness
	{
		get
		{
			return DeviceDependentFlatness;
		}
		set
		{
			DeviceDependentFlatness = value;
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	double IPdfContentFormatProvider.DeviceDependentSmoothness
	{
		get
		{
			return DeviceDependentSmoothness;
		}
		set
		{
			DeviceDependentSmoothness = value;
		}
	}

	/// <summary>
	/// Sealed so that every subclass reports itself as visual.
	/// </summary>
	internal sealed override bool IsVisual => true;

	/// <summary>
	/// Stores the given format record as is. Callers such as CloneMembers are expected to supply a
	/// record this element may own.
	/// </summary>
	private protected PdfVisualContentElement(PdfContentElementCollection collection, PdfContentFormatData formatData)
		: base(collection)
	{
		this.formatData = formatData;
	}

	/// <summary>
	/// Lets PdfFormatHelper decide whether the field was actually replaced; its true result is what
	/// triggers OnChanged.
	/// </summary>
	private void SetFormatData(ref PdfContentFormatData field, PdfContentFormatData value)
	{
		// Groups are left out, so replacing a group's format does not raise OnChanged here.
		if (PdfFormatHelper.SetFormatData(this, ref field, value) && ElementType != PdfContentElementType.Group)
		{
			OnChanged();
		}
	}

	/// <summary>
	/// Two elements render alike only if both their transforms and their format data match. The
	/// matrix is compared first, so format data is never compared when the transforms differ.
	/// </summary>
	internal bool EqualsRendering(PdfContentFormatData otherFormatData, ref PdfMatrix otherTransform)
	{
		if (transform.Equals(ref otherTransform))
		{
			// The comparison is limited to the categories in this element's FormatTypes, so
			// settings outside them can differ without affecting the result.
			return formatData.EqualsRendering(otherFormatData, FormatTypes);
		}
		return false;
	}

	/// <summary>
	/// Copies the transform and format data from source. The context decides whether format data is
	/// shared through the helper cache or cloned in depth.
	/// </summary>
	private protected void CloneMembers(PdfVisualContentElement source, PdfCloneContext context)
	{
		transform = source.transform;
		if (context == null)
		{
			// Without a clone context, the source's field is passed by reference to the cache
			// helper, so the helper can replace the source's stored record as well as provide this
			// element's.
			formatData = PdfFormatHelper.GetCachedFormatData(source, ref source.formatData);
		}
		else
		{
			// With a context, the record is cloned through that context so any objects it
			// references are handled by the same clone operation.
			formatData = source.formatData.Clone(context);
		}
	}

	/// <summary>
	/// Assigns the record directly with no comparison and no OnChanged call; PdfFormatHelper uses
	/// it to store records after it has updated them.
	/// </summary>
	void IPdfContentFormatDataProvider.SetFormatDataField(PdfContentFormatData value)
	{
		formatData = value;
	}

	/// <summary>
	/// The remaining explicit members forward font reads and writes to the virtual methods so
	/// overrides apply.
	/// </summary>
	PdfBasicFont IPdfContentFormatProvider.TextGetFont(out double size)
	{
		return TextGetFont(out size);
	}

	void IPdfContentFormatProvider.TextSetFont(PdfBasicFont font, double size)
	{
		TextSetFont(font, size);
	}
}
