/*
 * Parses a default-appearance string (the appearance's own DA entry, or for field appearances the
 * form's DA entry) into text format data and a text matrix. It exposes color, font, size,
 * alignment, opacity and padding, and writes changes back into DA. The constructor copies the DA
 * bytes into a decoded stream and reads them as content through a context that collects the format
 * state. Each setter changes the inherited format data through base-class helpers, then calls
 * Write, which serializes the format data and text matrix and stores the resulting bytes as the
 * new DA. Font resources come from the form's default resources, or from a shared empty read-only
 * set when the form has none.
 */
#region Using
using System;
using System.IO;
using System.Linq;
using System.Diagnostics;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Text;
using RalsaLin.Office.IO;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Content.IO;
using RalsaLin.Office.Pdf.Content.Text;
using RalsaLin.Office.Pdf.Content.Text.Formatting;
using RalsaLin.Office.Pdf.Forms;
using RalsaLin.Office.Pdf.Objects;
#endregion

namespace RalsaLin.Office.Pdf.Annotations
{
	internal sealed class PdfTextAppearance : PdfContentFormatDataProvider, IPdfContentProvider
		,
IPdfContentResourcesProvider
	{
		/// <summary>
		/// Shared fallback used when the form has no default resources; it is made read-only so
		/// lookups through it cannot add entries.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfContentResources defaultResources = CreateDefaultResources();

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfAppearance appearance;
		/// <summary>
		/// Carries the oblique (italic) simulation as its third component; SetFont rebuilds it, and
		/// Write serializes it together with the format data.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfMatrix textMatrix;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfStream contents;
		/// <summary>
		/// Caches the face derived from the format data; SetFont replaces it on any successful
		/// change.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfFontFace fontFace;

		internal PdfTextAppearance(PdfDocument document, PdfAppearance appearance)
			: base(document, null)
		{
			this.appearance = appearance;
			// Only field appearances fall back to the form-wide DA; other annotations with no DA
			// leave the format data at the base-class state.
			var daString = appearance.DA ?? (appearance is PdfFieldAppearance ? document.Form.DAEntry : null);
			if (daString != null)
			{
				#region Read
				var stream = PdfStream.Create();
				// The bytes are written in decoded state so the reader sees the raw operators
				// without any filter applied.
				using (var streamStream = stream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
				{
					var daStringValue = daString.Value;
					streamStream.Write(daStringValue.Array, daStringValue.Offset, daStringValue.Count);
				}
				this.contents = stream;
				using (var context = new PdfTextAppearanceFromContentContext(document))
				{
					// Invalid operators in the DA string are reported rather than aborting, so a
					// partly malformed DA still yields whatever state was read.
					PdfContentProviderHelper.ReadContent(this, context, new PdfContentReaderSettings(), null,
PdfInvalidContentOperationAction.ReportInvalid);
					this.formatData = context.FormatData;
					this.textMatrix = context.TextMatrix;
				}
				document.formatCache.ClearIfNeeded();
				#endregion
			}
		}

		#region MEMBERS

		#region Color

		/// <summary>
		/// Fill color wins when the rendering mode fills, so fill+stroke (used for bold simulation)
		/// reports the fill color; an invisible mode yields a default PdfColor.
		/// </summary>
		public PdfColor Color
		{
			get
			{
				var renderingMode = this.formatData.Text.RenderingMode;
				if (renderingMode.IsSet(PdfRenderingModes.Fill))
					return this.formatData.Fill.Color;
				else if (renderingMode.IsSet(PdfRenderingModes.Stroke))
					return this.formatData.Stroke.Color;
				else
					return new PdfColor();
			}
		}

		/// <summary>
		/// Updates fill, stroke or both according to the rendering mode, and rewrites DA only if at
		/// least one of them actually changed.
		/// </summary>
		public Boolean SetColor(PdfColor value)
		{
			var renderingMode = this.formatData.Text.RenderingMode;
			var result = false;
			if (renderingMode.IsSet(PdfRenderingModes.Fill))
				if (this.SetFillColor(value))
					result = true;
			if (renderingMode.IsSet(PdfRenderingModes.Stroke))
				if (this.SetStrokeColor(value))
					result = true;
			if (result)
				this.Write();
			return result;
		}
		#endregion

		#region FontSize

		public Double FontSize
		{
			get
			{
				var result = this.formatData.Text.Size;
				// A NaN size means DA set no size, so the appearance's default size is used
				// instead.
				return !Double.IsNaN(result) ? result : this.appearance.DefaultFontSize;
			}
		}

		public Boolean SetFontSize(Double value)
		{
			if (PdfNumber.Verify(value) < 0)
				throw new ArgumentOutOfRangeException("value", value, "Argument is less than zero.");
			// With a font already set, only the size changes via SetTextFont; otherwise the full
			// SetFont path installs the appearance's default face at the new size.
			if ((this.formatData.Text.Font != null) ? this.SetTextFont(this.formatData.Text.Font, value) : this.SetFont(this.appearance.DefaultFontFace, value))
			{
				this.Write();
				return true;
			}
			else
				return false;
		}
		#endregion

		#region FontFace

		public PdfFontFace FontFace
		{
			get
			{
				// Lazily built; bold simulation comes from the format data and italic simulation
				// from the text matrix, so both must be read before the face is derived.
				if (this.fontFace == null)
				{
					var textFont = this.formatData.Text.Font;
					if (textFont != null)
					{
						var styleSimulations =
							(this.formatData.IsBoldSimulated ? StyleSimulations.BoldSimulation
							 : StyleSimulations.None)
							| (this.textMatrix.IsObliqueSimulated ? StyleSimulations.ItalicSimulation
							   : StyleSimulations.None);
						this.fontFace = textFont.ToFace(styleSimulations);
					}
					else
						this.fontFace = this.appearance.DefaultFontFace;
				}
				return this.fontFace;
			}
		}

		public Boolean SetFontFace(PdfFontFace value)
		{
			if (value == null)
				throw new ArgumentNullException("value");
			var size = this.formatData.Text.Size;
			if (SetFont(value, Double.IsNaN(size) ? this.appearance.DefaultFontSize : size))
			{
				this.Write();
				return true;
			}
			else
				return false;
		}
		#endregion

		#region Font

		public PdfFont Font
		{
			get
			{
				return new PdfFont(this.FontSize, this.FontFace);
			}
		}

		public Boolean SetFont(PdfFont value)
		{
			if (value == null)
				throw new ArgumentNullException("value");
			if (SetFont(value.Face, value.Size))
			{
				this.Write();
				return true;
			}
			else
				return false;
		}
		#endregion

		#region Alignment

		public PdfTextAlignment Alignment
		{
			get
			{
				// Q is looked up on the appearance, then on the form for field appearances, then
				// defaults to 0; values other than 0, 1 and 2 also map to Left.
				var alignment = this.appearance.Q ?? ((this.appearance is PdfFieldAppearance) ? this.document.Form.QEntry : null) ?? 0;
				switch (alignment)
				{
					case 0:
						return PdfTextAlignment.Left;
					case 1:
						return PdfTextAlignment.Center;
					case 2:
						return PdfTextAlignment.Right;
					default:
						return PdfTextAlignment.Left;
				}
			}
		}

		public Boolean SetAlignment(PdfTextAlignment value)
		{
			// Q is stored apart from DA, so no Write is needed; returns false when the requested
			// alignment is already in effect.
			if (value != this.Alignment)
			{
				Int32 alignment;
				switch (value)
				{
					case PdfTextAlignment.Left:
						alignment = 0;
						break;
					case PdfTextAlignment.Center:
						alignment = 1;
						break;
					case PdfTextAlignment.Right:
						alignment = 2;
						break;
					default:
						throw new ArgumentException("Left, Center and Right alignments are supported for annotation's appearance text.", "value");
				}
				this.appearance.Q = alignment;
				return true;
			}
			else
				return false;
		}
		#endregion

		#region Opacity

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal Double Opacity
		{
			get
			{
				var renderingMode = this.formatData.Text.RenderingMode;
				if (renderingMode.IsSet(PdfRenderingModes.Fill))
				{
					var result = this.formatData.Fill.Alpha;
					// When the AlphaSource flag is set the stored alpha is inverted, e.g. a stored
					// 0.3 is reported as opacity 0.7.
					return !this.formatData.DeviceIndependent.AlphaSource
							? result
							: 1 - result;
				}
				else if (renderingMode.IsSet(PdfRenderingModes.Stroke))
				{
					var result = this.formatData.Stroke.Alpha;
					return !this.formatData.DeviceIndependent.AlphaSource
							? result
							: 1 - result;
				}
				else
					return Double.NaN;
			}
		}

		internal Boolean SetOpacity(Double value)
		{
			if (value < 0 || value > 1)
				throw new ArgumentOutOfRangeException("value", value,
				                                      Messages.ArgumentOutOfRange(0, 1));
			var renderingMode = formatData.Text.RenderingMode;
			var result = false;
			if (renderingMode.IsSet(PdfRenderingModes.Fill))
				if (SetFillAlpha(formatData.DeviceIndependent.AlphaSource ? 1 - value : value, true))
					result = true;
			if (renderingMode.IsSet(PdfRenderingModes.Stroke))
				if (SetStrokeAlpha(formatData.DeviceIndependent.AlphaSource ? 1 - value : value, true))
					result = true;
			if (result)
				Write();
			return result;
		}
		#endregion

		#region Padding

		internal Thickness Padding
		{
			get
			{
				// For border width w, bevelled and inset styles give (4w, w, 4w, w) and other
				// styles give (2w, w, 2w, w); e.g. w = 1.5 bevelled gives (6, 1.5, 6, 1.5). A
				// width of zero or less gives no padding.
				var width = this.appearance.BorderWidthCore;
				if (width > 0)
				{
					var style = this.appearance.BorderStyleCore;
					if ((style == PdfBorderStyle.Bevelled) || (style == PdfBorderStyle.Inset))
						return new Thickness(width * 4, width, width * 4, width);
					else
						return new Thickness(width * 2, width, width * 2, width);
				}
				else
					return new Thickness(0);
			}
		}
		#endregion

		#region SetFont

		/// <summary>
		/// Returns true if any part of the format or text matrix changed; the caller is responsible
		/// for calling Write afterwards.
		/// </summary>
		private Boolean SetFont(PdfFontFace value, Double size)
		{
			var result = false;
			var canonicalTypeface = value.GetCanonical();
			var isBoldSimulated = canonicalTypeface.IsBoldSimulated;
			var isObliqueSimulated = canonicalTypeface.IsObliqueSimulated;
			if (isBoldSimulated != this.formatData.IsBoldSimulated)
			{
				// Bold is simulated by also stroking the glyph outline in the fill color and
				// alpha, with a stroke width of 2% of the size, e.g. size 10 gives 0.2.
				if (isBoldSimulated)
				{
					if (SetTextRenderingMode(this.formatData.Text.RenderingMode.Set(
						PdfRenderingModes.Fill | PdfRenderingModes.Stroke, true), true))
						result = true;
					if (this.SetStrokeColor(this.formatData.Fill.Color, true))
						result = true;
					if (this.SetStrokeAlpha(this.formatData.Fill.Alpha, true))
						result = true;
					if (this.SetStrokeWidth(0.02 * size, true))
						result = true;
				}
				else if (SetTextRenderingMode(this.formatData.Text.RenderingMode.Set(
					PdfRenderingModes.Stroke, false), true))
					result = true;
			}
			if (isObliqueSimulated != this.textMatrix.IsObliqueSimulated)
			{
				// Keeps scale and offset, zeroes the second component, and sets the third to the
				// oblique constant or zero; the matrix is only replaced if it differs.
				var textMatrix = new PdfMatrix(this.textMatrix.M11, 0, isObliqueSimulated ? PdfTextContentBuilder.obliqueSimulationComponentConstant : 0, this.textMatrix.M22,
				                               this.textMatrix.OffsetX, this.textMatrix.OffsetY);
				if (textMatrix != this.textMatrix)
				{
					this.textMatrix = textMatrix;
					result = true;
				}
			}
			#region Set font
			PdfBasicFont font = null;
			var isFontResourceSubset = false;
			PdfBasicFontResourceDictionary fontResources = null;
			var proposedFontResourceKeyName = GetProposedFontResourceKeyName(canonicalTypeface);
			PdfName proposedFontResourceKey = null;
			// A font already present in the resources under the proposed key is reused and bound
			// to that resource dictionary; otherwise the document's font is taken and given a
			// standalone key.
			if (proposedFontResourceKeyName != null)
			{
				proposedFontResourceKey = PdfName.Create(proposedFontResourceKeyName);
				fontResources = this.Resources.Fonts;
				var fontResourcesDictionary = fontResources.Dictionary;
				if ((fontResourcesDictionary != null) &&
				    fontResourcesDictionary.ContainsKey(proposedFontResourceKey))
				{
					string resourceKey;
					font = fontResources.Get(proposedFontResourceKey, 0, out resourceKey);
				}
			}
			if (font == null)
				font = this.document.FontFaces.GetNotSubsetFont(value);
			else
				isFontResourceSubset = true;
			// The resource key is attached only after SetTextFont succeeds.
			if (SetTextFont(font, size))
			{
				if (proposedFontResourceKeyName != null)
					font.ResourceKey = (isFontResourceSubset ? new PdfResourceKey(proposedFontResourceKey, fontResources) : new PdfResourceKey(proposedFontResourceKey));
				result = true;
			}
			#endregion
			if (result)
				this.fontFace = value;
			return result;
		}

		/// <summary>
		/// Uses the device font name if present; otherwise the Win32 family name with spaces
		/// removed plus a style suffix, e.g. family "Times New Roman" with bold style gives
		/// "TimesNewRoman,Bold". Returns null when neither name exists.
		/// </summary>
		private static String GetProposedFontResourceKeyName(CanonicalTypeface canonicalTypeface)
		{
			var result = canonicalTypeface.DeviceFontName;
			if (result == null)
			{
				var glyphTypeface = canonicalTypeface as CanonicalGlyphTypeface;
				if (glyphTypeface != null)
				{
					var win32FontFamily = glyphTypeface.Win32FontFamily;
					result = (win32FontFamily != null) ? win32FontFamily.FamilyName : null;
					if (result != null)
					{
						result = result.Replace(" ", "");
						switch (glyphTypeface.Win32Styles)
						{
							case StyleSimulations.BoldSimulation:
								result += ",Bold";
								break;
							case StyleSimulations.ItalicSimulation:
								result += ",Italic";
								break;
							case StyleSimulations.BoldItalicSimulation:
								result += ",BoldItalic";
								break;
						}
					}
				}
			}
			return result;
		}
		#endregion

		#region Write

		/// <summary>
		/// Serializes the current format data and text matrix, and stores the decoded contents
		/// bytes as a literal string in the appearance's DA entry.
		/// </summary>
		private void Write()
		{
			#region Check if set font
			// A DA without a font operator still gets one, so the written DA always names a font:
			// the default face, at the parsed size or the default size.
			if (this.formatData.Text.Font == null)
				this.SetFont(this.appearance.DefaultFontFace,
				             Double.IsNaN(this.formatData.Text.Size) ?
				             this.appearance.DefaultFontSize : this.formatData.Text.Size);
			#endregion
			#region Init
			if (this.contents == null)
				this.contents = PdfStream.Create();
			var form = this.document.Form;
			// The form's default resources are created if absent; if they are or contain indirect
			// objects and cloning succeeds, the form receives the direct copy, and writing then
			// targets that copy.
			var resources = form.DefaultResources;
			if (resources == null)
				form.DefaultResources = resources = PdfContentResources.Create();
			else
			{
				PdfContentResources newResources;
				if (resources.IsValueOfIndirectOrHasIndirectChild() &&
				    resources.CloneChildrenToDirect(out newResources))
					form.DefaultResources = resources = newResources;
			}
			#endregion
			#region Write
			PdfString da;
			// No newline between operators and a minimum compression size of Int32.MaxValue, which
			// no stream reaches, keep the output as an uncompressed single line suitable for a
			// string entry.
			using (var contentContext =
			       new PdfToBasicContentContext(new PdfContentWriter(this, new MemoryStream(), new PdfContentWriterSettings {NewLineOnOperation = false, MinCompressionSize = Int32.MaxValue}), resources))
				new PdfTextAppearanceToContentContext(contentContext, true, resources.GraphicsStates, this.document).Write(ref this.formatData, ref this.textMatrix);
			da = null;
			if (this.contents != null)
			{
				using (var contentsStream = this.contents.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
					da = PdfString.Create(PdfStringForm.Literal, new ByteArraySegment(contentsStream.AsMemory().ToArray()));
			}
			this.appearance.DA = da;
			#endregion
			this.document.formatCache.ClearIfNeeded();
		}
		#endregion

		#region ToString

		/// <summary>
		/// Returns the raw DA text using the same lookup order as the constructor, or an empty
		/// string when there is none.
		/// </summary>
		public override String ToString()
		{
			var daString = this.appearance.DA ?? ((this.appearance is PdfFieldAppearance) ? this.document.Form.DAEntry : null);
			return (daString != null) ? daString.ToString() : String.Empty;
		}
		#endregion

		#region InitializeFormattedText

		internal void InitializeFormattedText(PdfFormattedText formattedText)
		{
			formattedText.Color = this.Color;
			var fontSize = this.FontSize;
			// A size of zero falls back to the appearance default and then to 12, e.g. DA "0 Tf"
			// with a zero default yields 12.
			if (fontSize == 0)
				fontSize = appearance.DefaultFontSize;
			if (fontSize == 0)
				fontSize = 12;
			formattedText.FontSize = fontSize;
			formattedText.FontFace = this.FontFace;
			formattedText.Opacity = this.Opacity;
		}
		#endregion
		#region CreateDefaultResources

		private static PdfContentResources CreateDefaultResources()
		{
			var result = PdfContentResources.Create();
			result.SetReadOnly();
			return result;
		}
		#endregion

		#region Resources

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfContentResources Resources
		{
			get
			{
				// Falls back to the shared read-only empty set when the form has no default
				// resources.
				return this.document.Form.DefaultResources ?? defaultResources;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfContentResources IPdfContentResourcesProvider.Resources
		{
			get
			{
				return
					this.document.Form.DefaultResources ?? defaultResources;
			}
		}
		#endregion

		#region Contents

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfBasicContainer IPdfContentProvider.Contents
		{
			get
			{
				return this.contents;
			}
			// Assignments are ignored; contents are only replaced by the constructor and Write.
			set
			{

			}
		}
		#endregion
		#region IsSelfContained

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Boolean IPdfContentProvider.IsSelfContained
		{
			get
			{
				return true;
			}
		}
		#endregion
		#region CanBreak

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Boolean IPdfContentProvider.CanBreak
		{
			get
			{
				return false;
			}
		}
		#endregion
		#region HasInheritedResources

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Boolean IPdfContentProvider.HasInheritedResources
		{
			get
			{
				return true;
			}
		}
		#endregion

		#region Document

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfDocument IPdfContentProvider.Document
		{
			get
			{
				return this.document;
			}
		}
		#endregion

		#region EditMode

		PdfContentEditMode IPdfContentProvider.EditMode
		{
			get
			{
				return PdfContentEditMode.Explicit; // Applying transformation to apperance is inconsistent.
			}
		}
		#endregion
		#region SetResources

		/// <summary>
		/// Ignored; resources are always taken from the form's default resources.
		/// </summary>
		void IPdfContentProvider.SetResources(PdfContentResources value)
		{
		}
		#endregion
		#endregion
	}
}
