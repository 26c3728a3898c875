/*
 * Defines the shared base for visual content elements, which hold a format data record and a
 * transform matrix. Formatting properties read straight from the format data, but most writes go
 * through PdfFormatHelper with this element as the provider, so the helper decides how the stored
 * record changes. Explicit interface members forward to the internal virtual properties, so a
 * subclass override also changes what callers see through the interfaces. Replacing the whole
 * record goes through SetFormatData, which raises a change notification only when the helper
 * reports a change and the element is not a group. Root elements assign their transform directly;
 * other elements go through the base Set helper.
 */
using System;
using System.Diagnostics;
using RalsaLin.Drawing;
using RalsaLin.Numerics;
using RalsaLin.Pdf;
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content
{
	/// <summary>
	/// Acts as format provider, format data provider and document provider at once, so
	/// PdfFormatHelper and PdfContentFormat can take this object and reach its data, its formatting
	/// members and its owning document.
	/// </summary>
	internal abstract class PdfVisualContentElement : PdfContentElement, IPdfContentFormatProvider, IPdfContentFormatDataProvider, IPdfDocumentProvider
	{
		/// <summary>
		/// Current format record of the element. Normal replacement goes through SetFormatData so
		/// change detection runs, while the constructor, CloneMembers and SetFormatDataField assign
		/// it without any notification.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfContentFormatData formatData;

		/// <summary>
		/// Transform matrix of the element. EqualsRendering compares it first, and CloneMembers
		/// assigns it from the source element.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfMatrix transform;

		/// <summary>
		/// Sealed so that every subclass reports itself as visual, whatever other members it
		/// overrides.
		/// </summary>
		internal sealed override bool IsVisual => true;

		public abstract PdfQuad Bounds { get; }

		/// <summary>
		/// Root elements return true here, which makes the Transform setter assign the field
		/// directly instead of going through the base Set path.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual bool IsRoot => false;

		/// <summary>
		/// Selects which parts of the format data EqualsRendering compares for this element, so
		/// parts that the element type does not use do not affect equality.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal abstract PdfContentFormatTypes FormatTypes { get; }

		/// <summary>
		/// Stores the given format data with no helper call and no change notification, since the
		/// element is still being built.
		/// </summary>
		private protected PdfVisualContentElement(PdfContentElementCollection collection, PdfContentFormatData formatData) : base(collection)
		{
			this.formatData = formatData;
		}

		/// <summary>
		/// Each read builds a new PdfContentFormat over this element and caches nothing, so a
		/// wrapper sees later changes to the element. A write hands the whole value to
		/// PdfContentFormat.SetData, which applies it through this provider's members.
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

		/// <summary>
		/// Setting the transform of a root element skips the Set call; any other element routes the
		/// new value through the base Set helper with the field passed by reference.
		/// </summary>
		public PdfMatrix Transform
		{
			get
			{
				return this.transform;
			}
			set
			{
				if (this.IsRoot)
				{
					this.transform = value;
				}
				else
				{
					this.Set(ref this.transform, value);
				}
			}
		}

		/// <summary>
		/// Set-only entry point for replacing the whole format record. It runs the same
		/// change-detecting path as the FormatData interface setter.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfContentFormatData ContentFormatData
		{
			set
			{
				this.SetFormatData(ref this.formatData, value);
			}
		}

		/// <summary>
		/// Passes the fill part of the format data to the helper, which merges it into this
		/// element's record.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfFillFormatData FillData
		{
			set
			{
				PdfFormatHelper.SetFillData(this, value);
			}
		}

		/// <summary>
		/// Reads and writes the same helper state as TextIsFilled, so changing one of the two
		/// properties also changes what the other returns.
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
		/// The getter reads the stored fill color, while the setter passes true to the helper as
		/// its last argument, as most single-value setters in this class do.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfColor FillColor
		{
			get
			{
				return this.formatData.Fill.Color;
			}
			set
			{
				PdfFormatHelper.SetFillColor((IPdfContentFormatDataProvider)this, value, true);
			}
		}

		/// <summary>
		/// Stored fill alpha is inverted whenever the AlphaSource flag of the device-independent
		/// data is set. For example, with AlphaSource true a stored alpha of 0.25 reads as an
		/// opacity of 0.75.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual double FillOpacity
		{
			get
			{
				double alpha = this.formatData.Fill.Alpha;
				return (!this.formatData.DeviceIndependent.AlphaSource) ? alpha : (1.0 - alpha);
			}
			set
			{
				// Applies the same inversion in reverse, so writing opacity 0.75 while AlphaSource
				// is true stores 0.25, and a later read returns 0.75 again.
				PdfFormatHelper.SetFillAlpha(this, this.formatData.DeviceIndependent.AlphaSource ? (1.0 - value) : value, true);
			}
		}

		/// <summary>
		/// At this level the rule is always reported as nonzero winding and assignments are
		/// discarded; only subclasses that override this property keep a rule of their own.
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

		/// <summary>
		/// Passes the stroke part of the format data to the helper, which merges it into this
		/// element's record.
		/// </summary>
		internal virtual PdfStrokeFormatData StrokeData
		{
			set
			{
				PdfFormatHelper.SetStrokeData(this, value);
			}
		}

		/// <summary>
		/// Shares its helper state with TextIsStroked, so the two properties read and write the
		/// same value.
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
				return this.formatData.Stroke.Color;
			}
			set
			{
				PdfFormatHelper.SetStrokeColor((IPdfContentFormatDataProvider)this, value, true);
			}
		}

		/// <summary>
		/// Mirrors FillOpacity for the stroke alpha: with AlphaSource set, a stored 0.4 reads as
		/// 0.6, and writing 0.6 stores 0.4.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual double StrokeOpacity
		{
			get
			{
				double alpha = this.formatData.Stroke.Alpha;
				return (!this.formatData.DeviceIndependent.AlphaSource) ? alpha : (1.0 - alpha);
			}
			set
			{
				PdfFormatHelper.SetStrokeAlpha(this, this.formatData.DeviceIndependent.AlphaSource ? (1.0 - value) : value, true);
			}
		}

		/// <summary>
		/// Reads the stroke width straight from the record, and a write goes through the helper
		/// rather than changing the record in place.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual double StrokeWidth
		{
			get
			{
				return this.formatData.Stroke.Width;
			}
			set
			{
				PdfFormatHelper.SetStrokeWidth(this, value, true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfLineCap StrokeLineCap
		{
			get
			{
				return this.formatData.Stroke.LineCap;
			}
			set
			{
				PdfFormatHelper.SetStrokeLineCap(this, value, true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfLineJoin StrokeLineJoin
		{
			get
			{
				return this.formatData.Stroke.LineJoin;
			}
			set
			{
				PdfFormatHelper.SetStrokeLineJoin(this, value, true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual double StrokeMiterLimit
		{
			get
			{
				return this.formatData.Stroke.MiterLimit;
			}
			set
			{
				PdfFormatHelper.SetStrokeMiterLimit(this, value, true);
			}
		}

		/// <summary>
		/// Returns the dash pattern object held in the stroke data. A write hands the new pattern
		/// to the helper.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfLineDashPattern StrokeDashPattern
		{
			get
			{
				return this.formatData.Stroke.DashPattern;
			}
			set
			{
				PdfFormatHelper.SetStrokeDashPattern(this, value, true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual bool StrokeIsAdjusted
		{
			get
			{
				return this.formatData.Stroke.IsAdjusted;
			}
			set
			{
				PdfFormatHelper.SetStrokeIsAdjusted(this, value, true);
			}
		}

		/// <summary>
		/// Passes the text part of the format data to the helper, which merges it into this
		/// element's record.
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

		/// <summary>
		/// Shares its helper state with ClipIsApplied, so clipping text and the general clip flag
		/// move together.
		/// </summary>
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
		/// Builds a font description from the stored basic font and size. It returns null when no
		/// font is stored, and it adds the bold simulation flag only when the format data marks
		/// bold as simulated.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfFont TextFont
		{
			get
			{
				double size;
				// GetFont returns the font and fills in the size in one call, so the returned size
				// matches the returned font.
				PdfBasicFont font = this.formatData.Text.GetFont(out size);
				RalsaLin.Drawing.StyleSimulations styleSimulations = RalsaLin.Drawing.StyleSimulations.None;
				if (this.formatData.IsBoldSimulated)
				{
					styleSimulations |= RalsaLin.Drawing.StyleSimulations.BoldSimulation;
				}
				return (font != null) ? new PdfFont(size, font.ToFace(styleSimulations, false)) : null;
			}
		}

		/// <summary>
		/// Returns the stored font and size without any style simulation, unlike TextFont, which
		/// wraps them in a new PdfFont.
		/// </summary>
		internal virtual PdfBasicFont TextGetFont(out double size)
		{
			return this.formatData.Text.GetFont(out size);
		}

		/// <summary>
		/// Sets font and size together through the helper, so the two values are never applied
		/// separately.
		/// </summary>
		internal virtual void TextSetFont(PdfBasicFont font, double size)
		{
			PdfFormatHelper.SetTextFont(this, font, size, true);
		}

		/// <summary>
		/// The text spacing, scaling, leading, rise and knockout properties below all follow the
		/// same pattern: the getter reads the text part of the record directly, and the setter goes
		/// through the helper with true as the last argument.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual double TextCharacterSpacing
		{
			get
			{
				return this.formatData.Text.CharacterSpacing;
			}
			set
			{
				PdfFormatHelper.SetTextCharacterSpacing(this, value, true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual double TextWordSpacing
		{
			get
			{
				return this.formatData.Text.WordSpacing;
			}
			set
			{
				PdfFormatHelper.SetTextWordSpacing(this, value, true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual double TextHorizontalScaling
		{
			get
			{
				return this.formatData.Text.HorizontalScaling;
			}
			set
			{
				PdfFormatHelper.SetTextHorizontalScaling(this, value, true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual double TextLeading
		{
			get
			{
				return this.formatData.Text.Leading;
			}
			set
			{
				PdfFormatHelper.SetTextLeading(this, value, true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual double TextRise
		{
			get
			{
				return this.formatData.Text.Rise;
			}
			set
			{
				PdfFormatHelper.SetTextRise(this, value, true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual bool TextKnockout
		{
			get
			{
				return this.formatData.Text.Knockout;
			}
			set
			{
				PdfFormatHelper.SetTextKnockout(this, value, true);
			}
		}

		/// <summary>
		/// Reads and writes the same helper state as TextIsClipped.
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
		/// Like FillRule, the base class always reports nonzero winding and ignores assignments
		/// unless a subclass overrides it.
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

		/// <summary>
		/// Passes the device-independent part of the format data to the helper, which merges it
		/// into this element's record.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfDeviceIndependentFormatData DeviceIndependentData
		{
			set
			{
				PdfFormatHelper.SetDeviceIndependentData(this, value);
			}
		}

		/// <summary>
		/// Each read wraps the stored raw rendering intent in a new PdfColorRenderingIntent
		/// instance.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfColorRenderingIntent DeviceIndependentRenderingIntent
		{
			get
			{
				return new PdfColorRenderingIntent(this.formatData.DeviceIndependent.RenderingIntent);
			}
			set
			{
				PdfFormatHelper.SetDeviceIndependentRenderingIntent(this, value, true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfBasicObject DeviceIndependentBlendMode
		{
			get
			{
				return this.formatData.DeviceIndependent.BlendMode;
			}
			set
			{
				PdfFormatHelper.SetDeviceIndependentBlendMode(this, value, true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfBasicObject DeviceIndependentSoftMask
		{
			get
			{
				return this.formatData.DeviceIndependent.SoftMask;
			}
			set
			{
				PdfFormatHelper.SetDeviceIndependentSoftMask(this, value, true);
			}
		}

		/// <summary>
		/// This flag controls the opacity inversion in FillOpacity and StrokeOpacity. Changing it
		/// changes the opacity those properties report, even though the stored alpha values stay
		/// the same.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual bool DeviceIndependentAlphaSource
		{
			get
			{
				return this.formatData.DeviceIndependent.AlphaSource;
			}
			set
			{
				PdfFormatHelper.SetDeviceIndependentAlphaSource(this, value, true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfName DeviceIndependentBlackPointCompensation
		{
			get
			{
				return this.formatData.DeviceIndependent.BlackPointCompensation;
			}
			set
			{
				PdfFormatHelper.SetDeviceIndependentBlackPointCompensation(this, value, true);
			}
		}

		/// <summary>
		/// Passes the device-dependent part of the format data to the helper, which merges it into
		/// this element's record.
		/// </summary>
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
				return this.formatData.DeviceDependent.OverprintFill;
			}
			set
			{
				PdfFormatHelper.SetDeviceDependentOverprintFill(this, value, true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual bool DeviceDependentOverprintStroke
		{
			get
			{
				return this.formatData.DeviceDependent.OverprintStroke;
			}
			set
			{
				PdfFormatHelper.SetDeviceDependentOverprintStroke(this, value, true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual int DeviceDependentOverprintMode
		{
			get
			{
				return this.formatData.DeviceDependent.OverprintMode;
			}
			set
			{
				PdfFormatHelper.SetDeviceDependentOverprintMode(this, value, true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfBasicObject DeviceDependentBlackGeneration
		{
			get
			{
				return this.formatData.DeviceDependent.BlackGeneration;
			}
			set
			{
				PdfFormatHelper.SetDeviceDependentBlackGeneration(this, value, true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfBasicObject DeviceDependentUndercolorRemoval
		{
			get
			{
				return this.formatData.DeviceDependent.UndercolorRemoval;
			}
			set
			{
				PdfFormatHelper.SetDeviceDependentUndercolorRemoval(this, value, true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfBasicObject DeviceDependentTransfer
		{
			get
			{
				return this.formatData.DeviceDependent.Transfer;
			}
			set
			{
				PdfFormatHelper.SetDeviceDependentTransfer(this, value, true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfBasicObject DeviceDependentHalftone
		{
			get
			{
				return this.formatData.DeviceDependent.Halftone;
			}
			set
			{
				PdfFormatHelper.SetDeviceDependentHalftone(this, value, true);
			}
		}

		/// <summary>
		/// The getter can return null, but the setter reads value.Value, so assigning null throws
		/// InvalidOperationException before the helper is reached.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfPoint? DeviceDependentHalftoneOrigin
		{
			get
			{
				return this.formatData.DeviceDependent.HalftoneOrigin;
			}
			set
			{
				PdfFormatHelper.SetDeviceDependentHalftoneOrigin(this, value.Value, true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual double DeviceDependentFlatness
		{
			get
			{
				return this.formatData.DeviceDependent.Flatness;
			}
			set
			{
				PdfFormatHelper.SetDeviceDependentFlatness(this, value, true);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual double DeviceDependentSmoothness
		{
			get
			{
				return this.formatData.DeviceDependent.Smoothness;
			}
			set
			{
				PdfFormatHelper.SetDeviceDependentSmoothness(this, value, true);
			}
		}

		/// <summary>
		/// The helper compares the values and replaces the field. OnChanged runs only when the
		/// helper returns true and the element is not a group, so setting an equal record does not
		/// notify, and groups never notify from here.
		/// </summary>
		private void SetFormatData(ref PdfContentFormatData field, PdfContentFormatData value)
		{
			if (PdfFormatHelper.SetFormatData(this, ref field, value) && this.ElementType != PdfContentElementType.Group)
			{
				base.OnChanged();
			}
		}

		/// <summary>
		/// The transform is compared first, and the format data comparison runs only if the
		/// transforms match. That comparison is limited to this element's FormatTypes, so two
		/// elements can count as equal even when their records differ in parts their type does not
		/// use.
		/// </summary>
		internal bool EqualsRendering(PdfContentFormatData otherFormatData, ref PdfMatrix otherTransform)
		{
			return this.transform.Equals(ref otherTransform) && this.formatData.EqualsRendering(otherFormatData, this.FormatTypes);
		}

		/// <summary>
		/// Copies the transform and format data from a source element. With no clone context, the
		/// format data comes from the helper's cache; with a context, the source record is cloned
		/// through that context.
		/// </summary>
		private protected void CloneMembers(PdfVisualContentElement source, PdfCloneContext context)
		{
			this.transform = source.transform;
			if (context == null)
			{
				// The source field is passed by reference, so the helper may also replace the
				// source element's own record with the cached instance it returns.
				this.formatData = PdfFormatHelper.GetCachedFormatData(source, ref source.formatData);
			}
			else
			{
				this.formatData = source.formatData.Clone(context);
			}
		}

		/// <summary>
		/// Resolves the owning document through the content object inherited from the base class.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfDocument IPdfDocumentProvider.Document
		{
			get
			{
				return base.content.document;
			}
		}

		/// <summary>
		/// The getter returns the field as stored, while the setter goes through SetFormatData so
		/// change detection and notification still apply.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfContentFormatData IPdfContentFormatDataProvider.FormatData
		{
			get
			{
				return this.formatData;
			}
			set
			{
				this.SetFormatData(ref this.formatData, value);
			}
		}

		/// <summary>
		/// Writes the field directly, with no comparison and no OnChanged call; the helper can use
		/// it to change the record without raising a change event.
		/// </summary>
		void IPdfContentFormatDataProvider.SetFormatDataField(PdfContentFormatData value)
		{
			this.formatData = value;
		}

		/// <summary>
		/// Forwards to the internal virtual property instead of writing the field, so a subclass
		/// override of ContentFormatData is honoured for callers that use the interface.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfContentFormatData IPdfContentFormatProvider.ContentFormatData
		{
			set
			{
				this.ContentFormatData = value;
			}
		}

		/// <summary>
		/// This and the later explicit members forward to the virtual properties of the same name,
		/// so interface callers get the same opacity inversion and helper routing as direct
		/// callers.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfFillFormatData IPdfContentFormatProvider.FillData
		{
			set
			{
				this.FillData = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IPdfContentFormatProvider.FillIsApplied
		{
			get
			{
				return this.FillIsApplied;
			}
			set
			{
				this.FillIsApplied = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfColor IPdfContentFormatProvider.FillColor
		{
			get
			{
				return this.FillColor;
			}
			set
			{
				this.FillColor = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double IPdfContentFormatProvider.FillOpacity
		{
			get
			{
				return this.FillOpacity;
			}
			set
			{
				this.FillOpacity = value;
			}
		}

		/// <summary>
		/// Forwards to the virtual FillRule, so interface callers see nonzero winding unless a
		/// subclass overrides it.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfFillRule IPdfContentFormatProvider.FillRule
		{
			get
			{
				return this.FillRule;
			}
			set
			{
				this.FillRule = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfStrokeFormatData IPdfContentFormatProvider.StrokeData
		{
			set
			{
				this.StrokeData = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IPdfContentFormatProvider.StrokeIsApplied
		{
			get
			{
				return this.StrokeIsApplied;
			}
			set
			{
				this.StrokeIsApplied = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfColor IPdfContentFormatProvider.StrokeColor
		{
			get
			{
				return this.StrokeColor;
			}
			set
			{
				this.StrokeColor = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double IPdfContentFormatProvider.StrokeOpacity
		{
			get
			{
				return this.StrokeOpacity;
			}
			set
			{
				this.StrokeOpacity = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double IPdfContentFormatProvider.StrokeWidth
		{
			get
			{
				return this.StrokeWidth;
			}
			set
			{
				this.StrokeWidth = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfLineCap IPdfContentFormatProvider.StrokeLineCap
		{
			get
			{
				return this.StrokeLineCap;
			}
			set
			{
				this.StrokeLineCap = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfLineJoin IPdfContentFormatProvider.StrokeLineJoin
		{
			get
			{
				return this.StrokeLineJoin;
			}
			set
			{
				this.StrokeLineJoin = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double IPdfContentFormatProvider.StrokeMiterLimit
		{
			get
			{
				return this.StrokeMiterLimit;
			}
			set
			{
				this.StrokeMiterLimit = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfLineDashPattern IPdfContentFormatProvider.StrokeDashPattern
		{
			get
			{
				return this.StrokeDashPattern;
			}
			set
			{
				this.StrokeDashPattern = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IPdfContentFormatProvider.StrokeIsAdjusted
		{
			get
			{
				return this.StrokeIsAdjusted;
			}
			set
			{
				this.StrokeIsAdjusted = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfTextFormatData IPdfContentFormatProvider.TextData
		{
			set
			{
				this.TextData = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IPdfContentFormatProvider.TextIsFilled
		{
			get
			{
				return this.TextIsFilled;
			}
			set
			{
				this.TextIsFilled = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IPdfContentFormatProvider.TextIsStroked
		{
			get
			{
				return this.TextIsStroked;
			}
			set
			{
				this.TextIsStroked = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IPdfContentFormatProvider.TextIsClipped
		{
			get
			{
				return this.TextIsClipped;
			}
			set
			{
				this.TextIsClipped = value;
			}
		}

		/// <summary>
		/// The interface exposes only a getter here; fonts are changed through TextSetFont, which
		/// sets font and size together.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfFont IPdfContentFormatProvider.TextFont
		{
			get
			{
				return this.TextFont;
			}
		}

		/// <summary>
		/// Forwards to the virtual TextGetFont, so the font and size come from the same override
		/// that direct callers use.
		/// </summary>
		PdfBasicFont IPdfContentFormatProvider.TextGetFont(out double size)
		{
			return this.TextGetFont(out size);
		}

		void IPdfContentFormatProvider.TextSetFont(PdfBasicFont font, double size)
		{
			this.TextSetFont(font, size);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double IPdfContentFormatProvider.TextCharacterSpacing
		{
			get
			{
				return this.TextCharacterSpacing;
			}
			set
			{
				this.TextCharacterSpacing = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double IPdfContentFormatProvider.TextWordSpacing
		{
			get
			{
				return this.TextWordSpacing;
			}
			set
			{
				this.TextWordSpacing = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double IPdfContentFormatProvider.TextHorizontalScaling
		{
			get
			{
				return this.TextHorizontalScaling;
			}
			set
			{
				this.TextHorizontalScaling = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double IPdfContentFormatProvider.TextLeading
		{
			get
			{
				return this.TextLeading;
			}
			set
			{
				this.TextLeading = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double IPdfContentFormatProvider.TextRise
		{
			get
			{
				return this.TextRise;
			}
			set
			{
				this.TextRise = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IPdfContentFormatProvider.TextKnockout
		{
			get
			{
				return this.TextKnockout;
			}
			set
			{
				this.TextKnockout = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IPdfContentFormatProvider.ClipIsApplied
		{
			get
			{
				return this.ClipIsApplied;
			}
			set
			{
				this.ClipIsApplied = value;
			}
		}

		/// <summary>
		/// Forwards to the virtual ClipRule, so at this level reads return nonzero winding and
		/// writes have no effect.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfFillRule IPdfContentFormatProvider.ClipRule
		{
			get
			{
				return this.ClipRule;
			}
			set
			{
				this.ClipRule = value;
			}
		}

		/// <summary>
		/// Forwards to the set-only virtual property, so replacing the device-independent data
		/// through the interface still goes through the helper.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfDeviceIndependentFormatData IPdfContentFormatProvider.DeviceIndependentData
		{
			set
			{
				this.DeviceIndependentData = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfColorRenderingIntent IPdfContentFormatProvider.DeviceIndependentRenderingIntent
		{
			get
			{
				return this.DeviceIndependentRenderingIntent;
			}
			set
			{
				this.DeviceIndependentRenderingIntent = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfBasicObject IPdfContentFormatProvider.DeviceIndependentBlendMode
		{
			get
			{
				return this.DeviceIndependentBlendMode;
			}
			set
			{
				this.DeviceIndependentBlendMode = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfBasicObject IPdfContentFormatProvider.DeviceIndependentSoftMask
		{
			get
			{
				return this.DeviceIndependentSoftMask;
			}
			set
			{
				this.DeviceIndependentSoftMask = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IPdfContentFormatProvider.DeviceIndependentAlphaSource
		{
			get
			{
				return this.DeviceIndependentAlphaSource;
			}
			set
			{
				this.DeviceIndependentAlphaSource = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfName IPdfContentFormatProvider.DeviceIndependentBlackPointCompensation
		{
			get
			{
				return this.DeviceIndependentBlackPointCompensation;
			}
			set
			{
				this.DeviceIndependentBlackPointCompensation = value;
			}
		}

		/// <summary>
		/// Forwards to the set-only virtual property, so replacing the device-dependent data
		/// through the interface still goes through the helper.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfDeviceDependentFormatData IPdfContentFormatProvider.DeviceDependentData
		{
			set
			{
				this.DeviceDependentData = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IPdfContentFormatProvider.DeviceDependentOverprintFill
		{
			get
			{
				return this.DeviceDependentOverprintFill;
			}
			set
			{
				this.DeviceDependentOverprintFill = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IPdfContentFormatProvider.DeviceDependentOverprintStroke
		{
			get
			{
				return this.DeviceDependentOverprintStroke;
			}
			set
			{
				this.DeviceDependentOverprintStroke = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int IPdfContentFormatProvider.DeviceDependentOverprintMode
		{
			get
			{
				return this.DeviceDependentOverprintMode;
			}
			set
			{
				this.DeviceDependentOverprintMode = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfBasicObject IPdfContentFormatProvider.DeviceDependentBlackGeneration
		{
			get
			{
				return this.DeviceDependentBlackGeneration;
			}
			set
			{
				this.DeviceDependentBlackGeneration = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfBasicObject IPdfContentFormatProvider.DeviceDependentUndercolorRemoval
		{
			get
			{
				return this.DeviceDependentUndercolorRemoval;
			}
			set
			{
				this.DeviceDependentUndercolorRemoval = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfBasicObject IPdfContentFormatProvider.DeviceDependentTransfer
		{
			get
			{
				return this.DeviceDependentTransfer;
			}
			set
			{
				this.DeviceDependentTransfer = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfBasicObject IPdfContentFormatProvider.DeviceDependentHalftone
		{
			get
			{
				return this.DeviceDependentHalftone;
			}
			set
			{
				this.DeviceDependentHalftone = value;
			}
		}

		/// <summary>
		/// A null written through the interface reaches the class setter, which reads value.Value,
		/// so null throws there too.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfPoint? IPdfContentFormatProvider.DeviceDependentHalftoneOrigin
		{
			get
			{
				return this.DeviceDependentHalftoneOrigin;
			}
			set
			{
				this.DeviceDependentHalftoneOrigin = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double IPdfContentFormatProvider.DeviceDependentFlatness
		{
			get
			{
				return this.DeviceDependentFlatness;
			}
			set
			{
				this.DeviceDependentFlatness = value;
			}
		}

		/// <summary>
		/// Like the other forwarding members, this one keeps no state of its own; the value lives
		/// only in the format record behind the virtual property.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double IPdfContentFormatProvider.DeviceDependentSmoothness
		{
			get
			{
				return this.DeviceDependentSmoothness;
			}
			set
			{
				this.DeviceDependentSmoothness = value;
			}
		}
	}
}
