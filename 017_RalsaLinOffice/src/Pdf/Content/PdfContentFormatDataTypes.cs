/*
 * Two sealed records hold PDF content format state: stroke settings (color, width, caps, joins,
 * miter limit, dash, adjustment, alpha) and text settings (spacing, scaling, leading, font and
 * size, rendering mode, rise, knockout). Each setter stores its value through the base class's Set
 * helper and then ORs a bit into a private entries mask, so the record tracks which members were
 * explicitly assigned apart from their values. The shared Initial records start with an empty mask
 * and are marked sealed. Equality and hashing cover every field plus the mask, and deep cloning
 * copies the color or font through a clone context.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Content.Colors;
using RalsaLin.Office.Pdf.Content.Text;

namespace RalsaLin.Office.Pdf.Content {
	#region PdfStrokeFormatData
	internal sealed class PdfStrokeFormatData : PdfFormatData<PdfStrokeFormatData> {
		/// <summary>
		/// Every field holds a starting value, but the mask is None, so no member counts as
		/// explicitly assigned until a setter or Set(Entries) adds its bit.
		/// </summary>
		public static readonly PdfStrokeFormatData Initial = new PdfStrokeFormatData {
			colorSpace = PdfDeviceGrayColorSpace.Instance,
			colorValue = PdfDeviceGrayColorSpace.Instance.InitialValue,
			width = 1,
			lineCap = PdfLineCap.Butt,
			lineJoin = PdfLineJoin.Miter,
			miterLimit = 10,
			dashPattern = PdfLineDashPatterns.Solid,
			isAdjusted = false,
			alpha = 1,
			entries = Entries.None,
			IsSealed = true,
		};

		/// <summary>
		/// One bit per member group; Color covers ColorSpace, ColorValue and Color together, so
		/// setting any of them marks the whole color as assigned.
		/// </summary>
		[Flags]
		internal enum Entries {
			None = 0,
			Color = 1 << 0,
			Width = 1 << 1,
			LineCap = 1 << 2,
			LineJoin = 1 << 3,
			MiterLimit = 1 << 4,
			DashPattern = 1 << 5,
			IsAdjusted = 1 << 6,
			Alpha = 1 << 7,
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfColorSpace colorSpace;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfColorValue colorValue;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double width;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double miterLimit;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double alpha;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfLineCap lineCap;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfLineJoin lineJoin;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfLineDashPattern dashPattern;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private bool isAdjusted;

		/// <summary>
		/// Only grows: setters and Set(Entries) OR bits in, and no member here clears one, so a
		/// record never forgets that a member was assigned.
		/// </summary>
		private Entries entries;

		private PdfStrokeFormatData() { }

		protected override PdfContentFormatTypes FormatTypes => PdfContentFormatTypes.Stroke;

		public PdfColorSpace ColorSpace {
			get { return colorSpace; }
			set {
				Set(ref colorSpace, value);
				// The bit is ORed straight into the field rather than through Set, so only the
				// value assignment goes through the base helper.
				entries |= Entries.Color;
			}
		}
		public PdfColorValue ColorValue {
			get { return colorValue; }
			set {
				Set(ref colorValue, value);
				entries |= Entries.Color;
			}
		}
		public double Width {
			get { return width; }
			set {
				Set(ref width, value);
				entries |= Entries.Width;
			}
		}
		public PdfLineCap LineCap {
			get { return lineCap; }
			set {
				Set(ref lineCap, value);
				entries |= Entries.LineCap;
			}
		}
		public PdfLineJoin LineJoin {
			get { return lineJoin; }
			set {
				Set(ref lineJoin, value);
				entries |= Entries.LineJoin;
			}
		}
		public double MiterLimit {
			get { return miterLimit; }
			set {
				Set(ref miterLimit, value);
				entries |= Entries.MiterLimit;
			}
		}
		public PdfLineDashPattern DashPattern {
			get { return dashPattern; }
			set {
				Set(ref dashPattern, value);
				entries |= Entries.DashPattern;
			}
		}
		public bool IsAdjusted {
			get { return isAdjusted; }
			set {
				Set(ref isAdjusted, value);
				entries |= Entries.IsAdjusted;
			}
		}
		public double Alpha {
			get { return alpha; }
			set {
				Set(ref alpha, value);
				entries |= Entries.Alpha;
			}
		}

		/// <summary>
		/// Only the space goes through Set; the value is written straight to its field, and both
		/// fall under the single Color bit.
		/// </summary>
		public PdfColor Color {
			get { return new PdfColor(colorSpace, colorValue); }
			set {
				Set(ref colorSpace, value.Space);
				colorValue = value.Value;
				entries |= Entries.Color;
			}
		}

		/// <summary>
		/// True when the value reports itself initial or equals its space's own initial value, so a
		/// gray value matching the gray default counts as initial even if built separately.
		/// </summary>
		public bool IsColorValueInitial => colorValue.IsInitial || colorValue.Equals(colorSpace.InitialValue);

		public bool IsSet(Entries entry) {
			return (entries & entry) != 0;
		}
		public bool IsNotSet(Entries entry) {
			return (entries & entry) == 0;
		}
		/// <summary>
		/// Marks a member as assigned without changing its value, routing the new mask through the
		/// base Set helper.
		/// </summary>
		public void Set(Entries entry) {
			Set(ref entries, entries | entry);
		}

		/// <summary>
		/// Color spaces must be the same instance, and doubles compare through PdfDoubleComparer;
		/// two records with identical values but different masks are unequal.
		/// </summary>
		protected override bool EqualsData(PdfStrokeFormatData other) {
			return isAdjusted == other.isAdjusted && lineCap == other.lineCap && lineJoin == other.lineJoin && entries == other.entries && ReferenceEquals(colorSpace, other.colorSpace) && PdfDoubleComparer.Default.Equals(width, other.width) && PdfDoubleComparer.Default.Equals(miterLimit, other.miterLimit) && PdfDoubleComparer.Default.Equals(alpha, other.alpha) && dashPattern == other.dashPattern && colorValue.Equals(other.colorValue);
		}
		/// <summary>
		/// Hashes the same members equality compares, including the mask, so equal records hash
		/// alike.
		/// </summary>
		protected override void AddHashCodes(ref HashCode hashCode) {
			hashCode.Add(colorSpace.GetHashCode());
			colorValue.AddHashCodes(ref hashCode);
			hashCode.Add(PdfDoubleComparer.Default.GetHashCode(width));
			hashCode.Add(lineCap.GetHashCode());
			hashCode.Add(lineJoin.GetHashCode());
			hashCode.Add(PdfDoubleComparer.Default.GetHashCode(miterLimit));
			hashCode.Add(dashPattern.GetHashCode());
			hashCode.Add(isAdjusted.GetHashCode());
			hashCode.Add(PdfDoubleComparer.Default.GetHashCode(alpha));
			hashCode.Add(entries.GetHashCode());
		}

		/// <summary>
		/// With a null context the color space and value stay as they are, shared with the source.
		/// </summary>
		protected override void CloneDeepMembers(PdfCloneContext context) {
			if(context != null) PdfColor.Clone(ref colorSpace, ref colorValue, context);
		}
	}
	#endregion
	#region PdfTextFormatData
	internal sealed class PdfTextFormatData : PdfFormatData<PdfTextFormatData> {
		/// <summary>
		/// Size starts as NaN and font as null, so a record built from this has no usable text size
		/// until one is assigned.
		/// </summary>
		public static readonly PdfTextFormatData Initial = new PdfTextFormatData {
			characterSpacing = 0,
			wordSpacing = 0,
			horizontalScaling = 1,
			leading = 0,
			font = null,
			size = double.NaN,
			renderingMode = PdfRenderingMode.Fill,
			rise = 0,
			knockout = true,
			entries = Entries.None,
			IsSealed = true,
		};

		/// <summary>
		/// Size has no bit of its own; it shares the Font bit, so font and size are tracked as one
		/// entry.
		/// </summary>
		[Flags]
		internal enum Entries {
			None = 0,
			CharacterSpacing = 1 << 0,
			WordSpacing = 1 << 1,
			HorizontalScaling = 1 << 2,
			Leading = 1 << 3,
			Font = 1 << 4,
			RenderingMode = 1 << 5,
			Rise = 1 << 6,
			Knockout = 1 << 7,
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double characterSpacing;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double wordSpacing;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double horizontalScaling;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double leading;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double size;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double rise;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfBasicFont font;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfRenderingMode renderingMode;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private bool knockout;

		private Entries entries;

		private PdfTextFormatData() { }

		protected override PdfContentFormatTypes FormatTypes => PdfContentFormatTypes.Text;

		public double CharacterSpacing {
			get { return characterSpacing; }
			set {
				Set(ref characterSpacing, value);
				entries |= Entries.CharacterSpacing;
			}
		}
		public double WordSpacing {
			get { return wordSpacing; }
			set {
				Set(ref wordSpacing, value);
				entries |= Entries.WordSpacing;
			}
		}
		public double HorizontalScaling {
			get { return horizontalScaling; }
			set {
				Set(ref horizontalScaling, value);
				entries |= Entries.HorizontalScaling;
			}
		}
		public double Leading {
			get { return leading; }
			set {
				Set(ref leading, value);
				entries |= Entries.Leading;
			}
		}
		public PdfBasicFont Font {
			get { return font; }
			set {
				Set(ref font, value);
				entries |= Entries.Font;
			}
		}
		public double Size {
			get { return size; }
			set {
				Set(ref size, value);
				// Uses the Font bit, so assigning only a size also marks the font as assigned.
				entries |= Entries.Font;
			}
		}
		public PdfRenderingMode RenderingMode {
			get { return renderingMode; }
			set {
				Set(ref renderingMode, value);
				entries |= Entries.RenderingMode;
			}
		}
		public double Rise {
			get { return rise; }
			set {
				Set(ref rise, value);
				entries |= Entries.Rise;
			}
		}
		public bool Knockout {
			get { return knockout; }
			set {
				Set(ref knockout, value);
				entries |= Entries.Knockout;
			}
		}

		/// <summary>
		/// Returns font and size in one call because they form the single Font entry.
		/// </summary>
		public PdfBasicFont GetFont(out double size) {
			size = this.size;
			return font;
		}

		/// <summary>
		/// Scales the size by 0.001 to turn thousandths of a unit into text space, applying
		/// horizontal scaling only for horizontal writing. Example: size 12 and scaling 1.5 give
		/// 0.018 horizontally and 0.012 for a vertical font; a NaN size yields NaN.
		/// </summary>
		double GetDisplacementFactor(double size) {
			if(double.IsNaN(size)) return double.NaN;
			return font != null && font.IsVerticalWritingMode ? size * 0.001 : (size * 0.001) * horizontalScaling;
		}
		public double DisplacementFactor => GetDisplacementFactor(size);
		double GetSpaceDisplacement(double size) {
			// Uses the font's space width, or 225 when there is no font, as an absolute value,
			// then shrinks it by 0.95. Example: no font, size 10, scaling 1 gives 225 × 0.01 ×
			// 0.95 = 2.1375.
			return (Math.Abs(font?.SpaceDisplacement ?? 225d)) * GetDisplacementFactor(size) * 0.95;
		}
		public double SpaceDisplacement => GetSpaceDisplacement(size);
		/// <summary>
		/// Derives an effective size from the matrix's text factors as h / w, e.g. w 2 and h 24
		/// give size 12; if either factor is zero it falls back to the record's own size.
		/// </summary>
		public double GetSpaceDisplacement(ref PdfMatrix transform) {
			transform.CalculateTextFactors(out var w, out var h);
			if(w != 0 && h != 0) return GetSpaceDisplacement(h / w);
			return GetSpaceDisplacement(this.size);
		}
		/// <summary>
		/// Horizontal scale is size times horizontal scaling, vertical scale is size, and rise
		/// becomes the vertical offset.
		/// </summary>
		public PdfMatrix Transform => new PdfMatrix(size * horizontalScaling, 0, 0, size, 0, rise);

		public bool IsSet(Entries entry) {
			return (entries & entry) != 0;
		}
		public bool IsNotSet(Entries entry) {
			return (entries & entry) == 0;
		}
		public void Set(Entries entry) {
			Set(ref entries, entries | entry);
		}

		/// <summary>
		/// Cheap field checks run first; size is compared last so that a NaN size equals only
		/// another NaN size.
		/// </summary>
		protected override bool EqualsData(PdfTextFormatData other) {
			if(knockout != other.knockout || renderingMode != other.renderingMode || entries != other.entries || !ReferenceEquals(font, other.font) || !PdfDoubleComparer.Default.Equals(characterSpacing, other.characterSpacing) || !PdfDoubleComparer.Default.Equals(wordSpacing, other.wordSpacing) || !PdfDoubleComparer.Default.Equals(horizontalScaling, other.horizontalScaling) || !PdfDoubleComparer.Default.Equals(leading, other.leading) || !PdfDoubleComparer.Default.Equals(rise, other.rise)) return false;
			if(!double.IsNaN(size)) return PdfDoubleComparer.Default.Equals(size, other.size);
			return double.IsNaN(other.size);
		}
		protected override void AddHashCodes(ref HashCode hashCode) {
			hashCode.Add(PdfDoubleComparer.Default.GetHashCode(characterSpacing));
			hashCode.Add(PdfDoubleComparer.Default.GetHashCode(wordSpacing));
			hashCode.Add(PdfDoubleComparer.Default.GetHashCode(horizontalScaling));
			hashCode.Add(PdfDoubleComparer.Default.GetHashCode(leading));
			hashCode.Add(font?.GetHashCode() ?? 0);
			// NaN sizes hash as 0, matching the equality rule that treats any two NaN sizes as
			// equal.
			hashCode.Add(double.IsNaN(size) ? 0 : PdfDoubleComparer.Default.GetHashCode(size));
			hashCode.Add(renderingMode.GetHashCode());
			hashCode.Add(PdfDoubleComparer.Default.GetHashCode(rise));
			hashCode.Add(knockout.GetHashCode());
			hashCode.Add(entries.GetHashCode());
		}

		protected override void CloneDeepMembers(PdfCloneContext context) {
			// The font is cloned through the context; a null font stays null and a null context
			// leaves the font shared with the source.
			if(context != null) font = font?.Clone(context);
		}
	}
	#endregion
}
