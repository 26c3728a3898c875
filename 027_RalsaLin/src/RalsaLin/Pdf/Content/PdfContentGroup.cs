using RalsaLin.Drawing;
using RalsaLin.Drawing.Maths;
using RalsaLin.Drawing.Text;
using RalsaLin.Drawing.Text.FontManagement;
using RalsaLin.Drawing.Text.Formatting;
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Content.Matrices;
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Objects;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace RalsaLin.Pdf.Content
{
	/// <summary>
	/// Represents a PDF content group.
	/// </summary>
	internal class PdfContentGroup : PdfVisualContentElement
	{
		internal PdfContentGroup(PdfContentElementCollection collection, PdfContentFormatData formatData)
			: base(collection, formatData)
		{
			Elements = new PdfContentElementCollection(this);
		}



		/// <summary>
		/// Gets the type of this content element.
		/// </summary>
		/// <seealso cref="PdfContentElementType"/>
		public override PdfContentElementType ElementType
		{
			get { return PdfContentElementType.Group; }
		}

		/// <summary>
		/// Gets the bounds of this content group.
		/// </summary>
		/// <remarks>
		/// Calculates the bounds of this group from the bounds of all contained visuals.
		/// </remarks>
		public override PdfQuad Bounds
		{
			get
			{
				// The sentinels start outside any real coordinate, so the first visual always
				// replaces them. The left value still being MaxValue afterwards means no visual
				// was found.
				double left = double.MaxValue;
				double bottom = double.MaxValue;
				double right = double.MinValue;
				double top = double.MinValue;
				foreach (PdfContentElement element in Elements)
					if (element.IsVisual)
					{
						PdfQuad b = ((PdfVisualContentElement)element).Bounds;
						// Child bounds are in this group's local space. Applying the group's own
						// transform gives them in the parent's space, the same space as the bounds
						// of a non-group element.
						transform.Transform(ref b);
						double l = b.Left, bo = b.Bottom, r = b.Right, t = b.Top;
						// The result is the axis-aligned box around all transformed corners. For
						// example, children at (0,0)-(10,5) and (8,-2)-(12,3) give left 0, bottom
						// -2, right 12, top 5.
						if (l < left)
							left = l;
						if (bo < bottom)
							bottom = bo;
						if (r > right)
							right = r;
						if (t > top)
							top = t;
					}
				// A group with no visual children, or whose visuals are all nested in non-visual
				// elements, reports a default quad rather than the sentinel extremes.
				if (left == double.MaxValue)
					return new PdfQuad();
				return new PdfQuad(new PdfPoint(left, bottom), new PdfPoint(right, bottom), new PdfPoint(right, top), new PdfPoint(left, top));
			}
		}



		/// <summary>
		/// Gets the elements contained in this content group.
		/// </summary>
		public PdfContentElementCollection Elements { get; }



		// ----
		// Content Format

		internal override PdfContentFormatTypes FormatTypes
		{
			get { return PdfContentFormatTypes.None; }
		}

		internal override PdfContentFormatData ContentFormatData
		{
			set
			{
				// The base value is stored and cached first, so the formatData field passed on
				// below already holds the new data.
				base.ContentFormatData = value;
				PdfFormatHelper.CacheFormatData(this);
				SetForEachVisual((PdfVisualContentElement visual, PdfContentFormatData val) => visual.ContentFormatData = val, formatData);
			}
		}



		// Fill

		internal override PdfFillFormatData FillData
		{
			set
			{
				base.FillData = value;
				// The children receive the group's cached fill data rather than the raw value, so
				// they get what the base setter actually produced.
				SetForEachVisual((PdfVisualContentElement visual, PdfFillFormatData val) => visual.FillData = val, PdfFormatHelper.GetCachedFillFormatData(this));
			}
		}

		internal override bool FillIsApplied
		{
			get { return base.FillIsApplied; }
			// The assignment expression yields the assigned value, so the base is updated first
			// and every visual child then receives the same value. The same pattern is used by all
			// the simple setters below.
			set { SetForEachVisual((PdfVisualContentElement visual, bool val) => visual.FillIsApplied = val, base.FillIsApplied = value); }
		}

		internal override PdfColor FillColor
		{
			get { return base.FillColor; }
			set { SetForEachVisual((PdfVisualContentElement visual, PdfColor val) => visual.FillColor = val, base.FillColor = value); }
		}

		internal override double FillOpacity
		{
			get { return base.FillOpacity; }
			set { SetForEachVisual((PdfVisualContentElement visual, double val) => visual.FillOpacity = val, base.FillOpacity = value); }
		}

		internal override PdfFillRule FillRule
		{
			get { return base.FillRule; }
			set { SetForEachVisual((PdfVisualContentElement visual, PdfFillRule val) => visual.FillRule = val, base.FillRule = value); }
		}



		// Stroke

		internal override PdfStrokeFormatData StrokeData
		{
			set
			{
				base.StrokeData = value;
				// Like fill, the children get the cached stroke data read after the base has been
				// updated.
				SetForEachVisual((PdfVisualContentElement visual, PdfStrokeFormatData val) => visual.StrokeData = val, PdfFormatHelper.GetCachedStrokeFormatData(this));
			}
		}

		internal override bool StrokeIsApplied
		{
			get { return base.StrokeIsApplied; }
			set { SetForEachVisual((PdfVisualContentElement visual, bool val) => visual.StrokeIsApplied = val, base.StrokeIsApplied = value); }
		}

		internal override PdfColor StrokeColor
		{
			get { return base.StrokeColor; }
			set { SetForEachVisual((PdfVisualContentElement visual, PdfColor val) => visual.StrokeColor = val, base.StrokeColor = value); }
		}

		internal override double StrokeOpacity
		{
			get { return base.StrokeOpacity; }
			set { SetForEachVisual((PdfVisualContentElement visual, double val) => visual.StrokeOpacity = val, base.StrokeOpacity = value); }
		}

		internal override double StrokeWidth
		{
			get { return base.StrokeWidth; }
			set { SetForEachVisual((PdfVisualContentElement visual, double val) => visual.StrokeWidth = val, base.StrokeWidth = value); }
		}

		internal override PdfLineCap StrokeLineCap
		{
			get { return base.StrokeLineCap; }
			set { SetForEachVisual((PdfVisualContentElement visual, PdfLineCap val) => visual.StrokeLineCap = val, base.StrokeLineCap = value); }
		}

		internal override PdfLineJoin StrokeLineJoin
		{
			get { return base.StrokeLineJoin; }
			set { SetForEachVisual((PdfVisualContentElement visual, PdfLineJoin val) => visual.StrokeLineJoin = val, base.StrokeLineJoin = value); }
		}

		internal override double StrokeMiterLimit
		{
			get { return base.StrokeMiterLimit; }
			set { SetForEachVisual((PdfVisualContentElement visual, double val) => visual.StrokeMiterLimit = val, base.StrokeMiterLimit = value); }
		}

		internal override PdfLineDashPattern StrokeDashPattern
		{
			get { return base.StrokeDashPattern; }
			set { SetForEachVisual((PdfVisualContentElement visual, PdfLineDashPattern val) => visual.StrokeDashPattern = val, base.StrokeDashPattern = value); }
		}

		internal override bool StrokeIsAdjusted
		{
			get { return base.StrokeIsAdjusted; }
			set { SetForEachVisual((PdfVisualContentElement visual, bool val) => visual.StrokeIsAdjusted = val, base.StrokeIsAdjusted = value); }
		}



		// Text

		internal override PdfTextFormatData TextData
		{
			set
			{
				base.TextData = value;
				// The children get the cached text data, read only after the base setter has run.
				SetForEachVisual((PdfVisualContentElement visual, PdfTextFormatData val) => visual.TextData = val, PdfFormatHelper.GetCachedTextFormatData(this));
			}
		}

		internal override bool TextIsFilled
		{
			get { return base.TextIsFilled; }
			set { SetForEachVisual((PdfVisualContentElement visual, bool val) => visual.TextIsFilled = val, base.TextIsFilled = value); }
		}

		internal override bool TextIsStroked
		{
			get { return base.TextIsStroked; }
			set { SetForEachVisual((PdfVisualContentElement visual, bool val) => visual.TextIsStroked = val, base.TextIsStroked = value); }
		}

		internal override bool TextIsClipped
		{
			get { return base.TextIsClipped; }
			set { SetForEachVisual((PdfVisualContentElement visual, bool val) => visual.TextIsClipped = val, base.TextIsClipped = value); }
		}

		internal override void TextSetFont(PdfBasicFont font, double size)
		{
			base.TextSetFont(font, size);
			// The font and size travel together as one pair, because SetForEachVisual carries a
			// single value.
			SetForEachVisual((PdfVisualContentElement visual, KeyValuePair<PdfBasicFont, double> kv) => visual.TextSetFont(kv.Key, kv.Value), new KeyValuePair<PdfBasicFont, double>(font, size));
		}

		internal override double TextCharacterSpacing
		{
			get { return base.TextCharacterSpacing; }
			set { SetForEachVisual((PdfVisualContentElement visual, double val) => visual.TextCharacterSpacing = val, base.TextCharacterSpacing = value); }
		}

		internal override double TextWordSpacing
		{
			get { return base.TextWordSpacing; }
			set { SetForEachVisual((PdfVisualContentElement visual, double val) => visual.TextWordSpacing = val, base.TextWordSpacing = value); }
		}

		internal override double TextHorizontalScaling
		{
			get { return base.TextHorizontalScaling; }
			set { SetForEachVisual((PdfVisualContentElement visual, double val) => visual.TextHorizontalScaling = val, base.TextHorizontalScaling = value); }
		}

		internal override double TextLeading
		{
			get { return base.TextLeading; }
			set { SetForEachVisual((PdfVisualContentElement visual, double val) => visual.TextLeading = val, base.TextLeading = value); }
		}

		internal override double TextRise
		{
			get { return base.TextRise; }
			set { SetForEachVisual((PdfVisualContentElement visual, double val) => visual.TextRise = val, base.TextRise = value); }
		}

		internal override bool TextKnockout
		{
			get { return base.TextKnockout; }
			set { SetForEachVisual((PdfVisualContentElement visual, bool val) => visual.TextKnockout = val, base.TextKnockout = value); }
		}



		// Clip

		internal override bool ClipIsApplied
		{
			get { return base.ClipIsApplied; }
			set { SetForEachVisual((PdfVisualContentElement visual, bool val) => visual.ClipIsApplied = val, base.ClipIsApplied = value); }
		}

		internal override PdfFillRule ClipRule
		{
			get { return base.ClipRule; }
			set { SetForEachVisual((PdfVisualContentElement visual, PdfFillRule val) => visual.ClipRule = val, base.ClipRule = value); }
		}



		// ExtGState Device-Independent

		internal override PdfDeviceIndependentFormatData DeviceIndependentData
		{
			set
			{
				base.DeviceIndependentData = value;
				// The children get the cached device-independent data, read after the base update.
				SetForEachVisual((PdfVisualContentElement visual, PdfDeviceIndependentFormatData val) => visual.DeviceIndependentData = val, PdfFormatHelper.GetCachedDeviceIndependentFormatData(this));
			}
		}
		internal override PdfColorRenderingIntent DeviceIndependentRenderingIntent
		{
			get { return base.DeviceIndependentRenderingIntent; }
			set { SetForEachVisual((PdfVisualContentElement visual, PdfColorRenderingIntent val) => visual.DeviceIndependentRenderingIntent = val, base.DeviceIndependentRenderingIntent = value); }
		}
		internal override PdfBasicObject DeviceIndependentBlendMode
		{
			get { return base.DeviceIndependentBlendMode; }
			set { SetForEachVisual((PdfVisualContentElement visual, PdfBasicObject val) => visual.DeviceIndependentBlendMode = val, base.DeviceIndependentBlendMode = value); }
		}
		internal override PdfBasicObject DeviceIndependentSoftMask
		{
			get { return base.DeviceIndependentSoftMask; }
			set { SetForEachVisual((PdfVisualContentElement visual, PdfBasicObject val) => visual.DeviceIndependentSoftMask = val, base.DeviceIndependentSoftMask = value); }
		}
		internal override bool DeviceIndependentAlphaSource
		{
			get { return base.DeviceIndependentAlphaSource; }
			set { SetForEachVisual((PdfVisualContentElement visual, bool val) => visual.DeviceIndependentAlphaSource = val, base.DeviceIndependentAlphaSource = value); }
		}
		internal override PdfName DeviceIndependentBlackPointCompensation
		{
			get { return base.DeviceIndependentBlackPointCompensation; }
			set { SetForEachVisual((PdfVisualContentElement visual, PdfName val) => visual.DeviceIndependentBlackPointCompensation = val, base.DeviceIndependentBlackPointCompensation = value); }
		}



		// ExtGState Device-Dependent

		internal override PdfDeviceDependentFormatData DeviceDependentData
		{
			set
			{
				base.DeviceDependentData = value;
				// The children get the cached device-dependent data, read after the base update.
				SetForEachVisual((PdfVisualContentElement visual, PdfDeviceDependentFormatData val) => visual.DeviceDependentData = val, PdfFormatHelper.GetCachedDeviceDependentFormatData(this));
			}
		}

		internal override bool DeviceDependentOverprintFill
		{
			get { return base.DeviceDependentOverprintFill; }
			set { SetForEachVisual((PdfVisualContentElement visual, bool val) => visual.DeviceDependentOverprintFill = val, base.DeviceDependentOverprintFill = value); }
		}
		internal override bool DeviceDependentOverprintStroke
		{
			get { return base.DeviceDependentOverprintStroke; }
			set { SetForEachVisual((PdfVisualContentElement visual, bool val) => visual.DeviceDependentOverprintStroke = val, base.DeviceDependentOverprintStroke = value); }
		}
		internal override int DeviceDependentOverprintMode
		{
			get { return base.DeviceDependentOverprintMode; }
			set { SetForEachVisual((PdfVisualContentElement visual, int val) => visual.DeviceDependentOverprintMode = val, base.DeviceDependentOverprintMode = value); }
		}
		internal override PdfBasicObject DeviceDependentBlackGeneration
		{
			get { return base.DeviceDependentBlackGeneration; }
			set { SetForEachVisual((PdfVisualContentElement visual, PdfBasicObject val) => visual.DeviceDependentBlackGeneration = val, base.DeviceDependentBlackGeneration = value); }
		}
		internal override PdfBasicObject DeviceDependentUndercolorRemoval
		{
			get { return base.DeviceDependentUndercolorRemoval; }
			set { SetForEachVisual((PdfVisualContentElement visual, PdfBasicObject val) => visual.DeviceDependentUndercolorRemoval = val, base.DeviceDependentUndercolorRemoval = value); }
		}
		internal override PdfBasicObject DeviceDependentTransfer
		{
			get { return base.DeviceDependentTransfer; }
			set { SetForEachVisual((PdfVisualContentElement visual, PdfBasicObject val) => visual.DeviceDependentTransfer = val, base.DeviceDependentTransfer = value); }
		}

		internal override PdfBasicObject DeviceDependentHalftone
		{
			get { return base.DeviceDependentHalftone; }
			set { SetForEachVisual((PdfVisualContentElement visual, PdfBasicObject val) => visual.DeviceDependentHalftone = val, base.DeviceDependentHalftone = value); }
		}
		internal override PdfPoint? DeviceDependentHalftoneOrigin
		{
			get { return base.DeviceDependentHalftoneOrigin; }
			set { SetForEachVisual((PdfVisualContentElement visual, PdfPoint? val) => visual.DeviceDependentHalftoneOrigin = val, base.DeviceDependentHalftoneOrigin = value); }
		}
		internal override double DeviceDependentFlatness
		{
			get { return base.DeviceDependentFlatness; }
			set { SetForEachVisual((PdfVisualContentElement visual, double val) => visual.DeviceDependentFlatness = val, base.DeviceDependentFlatness = value); }
		}
		internal override double DeviceDependentSmoothness
		{
			get { return base.DeviceDependentSmoothness; }
			set { SetForEachVisual((PdfVisualContentElement visual, double val) => visual.DeviceDependentSmoothness = val, base.DeviceDependentSmoothness = value); }
		}



		/// <summary>
		/// Lazily walks every element under this group. Each match is paired with its bounds in the
		/// coordinates given by transform. An empty or null filterElementTypes matches every type.
		/// A matching form is yielded itself, and when includeForms is set its content is then
		/// searched too.
		/// </summary>
		internal IEnumerable<KeyValuePair<TVisualElement, PdfQuad>> GetVisualElementsAndBounds<TVisualElement>(PdfMatrix transform = default(PdfMatrix), bool includeForms = true, params PdfContentElementType[] filterElementTypes) where TVisualElement : PdfVisualContentElement
		{
			PdfContentElementCollection.AllEnumerator enumerator = Elements.All(transform).GetEnumerator();
			while (enumerator.MoveNext())
			{
				if ((enumerator.Current is TVisualElement result) && (filterElementTypes == null || filterElementTypes.Length == 0 || Array.IndexOf(filterElementTypes, result.ElementType) >= 0))
				{
					// The enumerator's Transform is the combined transform down to this element,
					// so the local bounds end up in the caller's coordinate space.
					PdfQuad localBounds = result.Bounds; PdfMatrix elementTransform = enumerator.Transform; elementTransform.Transform(ref localBounds);
					yield return new KeyValuePair<TVisualElement, PdfQuad>(result, localBounds);
				}
				if (!includeForms)
					continue;
				if (!(enumerator.Current is PdfFormContent form))
					continue;
				PdfContent c = form.Content;
				if (c == null)
					continue;
				// Recursion continues with the form's own matrix combined with the current one, so
				// nested form content is reported in the same outer space.
				foreach (KeyValuePair<TVisualElement, PdfQuad> kv in c.GetVisualElementsAndBounds<TVisualElement>(form.GetTransform(enumerator.Transform), includeForms, filterElementTypes))
					yield return kv;
			}
		}

		internal void DrawBounds(PdfMatrix transform = default(PdfMatrix), bool includeForms = true, params PdfContentElementType[] filterElementTypes)
		{
			// Without a filter, six visual types are outlined, and each gets its own list and
			// colour.
			if (filterElementTypes == null || filterElementTypes.Length == 0)
				filterElementTypes = new PdfContentElementType[] { PdfContentElementType.Text, PdfContentElementType.Path, PdfContentElementType.Image, PdfContentElementType.Form, PdfContentElementType.Shading, PdfContentElementType.Group };
			List<PdfQuad>[] quadsByType = new List<PdfQuad>[filterElementTypes.Length];
			for (int i = 0; i < quadsByType.Length; i++)
				quadsByType[i] = new List<PdfQuad>();
			// Every yielded element's type is in filterElementTypes, because the same array is
			// used as the filter, so IndexOf finds its slot.
			foreach (KeyValuePair<PdfVisualContentElement, PdfQuad> kv in GetVisualElementsAndBounds<PdfVisualContentElement>(transform, includeForms, filterElementTypes))
				quadsByType[Array.IndexOf(filterElementTypes, kv.Key.ElementType)].Add(kv.Value);
			PdfColor[] colors = new PdfColor[] { PdfColors.Red, PdfColors.Green, PdfColors.Blue, PdfColor.FromRgb(1d, 1d, 0d), PdfColor.FromRgb(1d, 0d, 1d), PdfColor.FromRgb(0d, 1d, 1d) };
			for (int i = 0; i < quadsByType.Length; i++)
			{
				List<PdfQuad> quads = quadsByType[i];
				if (quads.Count > 0)
				{
					// One dashed stroked path is drawn per type that has at least one quad. Types
					// with nothing to show add no element.
					PdfStrokeFormat stroke = DrawQuads(quads).Format.Stroke;
					stroke.DashPattern = PdfLineDashPatterns.Dash;
					stroke.Color = colors[(int)filterElementTypes[i]];
				}
			}
		}

		[Obfuscation]
		internal IEnumerable<PdfQuad> GetTextBounds(PdfMatrix transform = default(PdfMatrix))
		{
			// An empty filter array matches every type, so the PdfTextContent type argument alone
			// selects the text elements.
			foreach (KeyValuePair<PdfTextContent, PdfQuad> kv in GetVisualElementsAndBounds<PdfTextContent>(transform, true, new PdfContentElementType[0]))
				yield return kv.Value;
		}

		[Obfuscation]
		internal PdfPathContent DrawQuads(IEnumerable<PdfQuad> quads)
		{
			List<PdfSubpath> subpaths = new List<PdfSubpath>();
			// Each quad becomes a closed four-corner subpath, point0 through point3, so all quads
			// are stroked by a single path.
			foreach (PdfQuad quad in quads)
				subpaths.Add
				(
					new PdfSubpath
					{
						IsClosed = true,
						StartPoint = quad.point0,
						Segments =
						{
							new PdfLineSegment(quad.point1),
							new PdfLineSegment(quad.point2),
							new PdfLineSegment(quad.point3)
						}
					}
				);
			// The path sits in a new group, so the stroke formatting later set on it does not
			// touch sibling elements. The path is returned so the caller can format it.
			return Elements.AddGroup().Elements.AddPath(subpaths, PdfRenderingModes.Stroke);
		}



		/// <summary>
		/// Draws a given formatted text with a given origin.
		/// </summary>
		/// <param name="formattedText">The formatted text to draw.</param>
		/// <param name="origin">Position that specified the text origin in User Space Ordinates.</param>
		/// <remarks>
		/// The default text matrix will be used for drawing the text content,
		/// as well as the default text spacing etc. formatting values.
		/// </remarks>
		public void DrawText(PdfFormattedText formattedText, PdfPoint origin)
		{
			// The translation-only matrix takes the switch branch that draws straight into this
			// group, with no wrapper group.
			DrawText(formattedText, new PdfMatrix(1d, 0d, 0d, 1d, origin.X, origin.Y), Elements.Last);
		}

		/// <summary>
		/// Draws a given formatted text with a given transformation matrix.
		/// </summary>
		/// <param name="formattedText">The formatted text to draw.</param>
		/// <param name="transform">The text origin transformation in User Space Ordinates.</param>
		/// <remarks>
		/// The given transform will be used for positioning the text content,
		/// but will <b>NOT</b> be combined with the default text matrix.
		/// The default text spacing etc. formatting values <b>WILL</b> be used for drawing the text content.
		/// </remarks>
		public void DrawText(PdfFormattedText formattedText, PdfMatrix transform)
		{
			DrawText(formattedText, transform, Elements.Last);
		}
		internal void DrawText(PdfFormattedText formattedText, PdfMatrix transform, int zIndex)
		{
			if (formattedText == null)
				throw new ArgumentNullException("formattedText");
			// Valid positions run from 0 to Count inclusive. Count means after the last element.
			if (zIndex < 0 || zIndex > Elements.Count)
				throw new ArgumentOutOfRangeException("zIndex", Messages.ArgumentOutOfRange(0, "PdfContentGroup.Elements.Count (" + Elements.Count.ToString() + ")"));
			// The position is turned into the element to insert after. Count maps to Last, and
			// anything else maps to the element just before that index. Before the first element
			// there is none, so the text goes into a new group placed in front of it.
			if (zIndex == 0 && Elements.Count > 0)
				Elements.AddGroup(Elements.First).DrawText(formattedText, transform, (PdfContentElement)null);
			else
				DrawText(formattedText, transform, zIndex == Elements.Count ? Elements.Last : Elements[zIndex - 1]);
		}
		internal void DrawText(PdfFormattedText formattedText, PdfMatrix transform, PdfContentElement previousElement)
		{
			PdfPoint origin;
			PdfContentElementCollection collection;
			// Identity and translation matrices are applied by shifting the origin alone. Any
			// other matrix needs its own group carrying the transform.
			switch (transform.type)
			{
				case PdfMatrixTypes.Identity:
					// The origin is raised by the text height, so the given point is treated as
					// the bottom of the text block while the builder places it from its top.
					origin = new PdfPoint(0d, formattedText.Height);
					collection = Elements;
					break;
				case PdfMatrixTypes.Translation:
					origin = new PdfPoint(transform.offsetX, transform.offsetY + formattedText.Height);
					collection = Elements;
					break;
				default:
					origin = new PdfPoint(0d, formattedText.Height);
					PdfContentGroup elements;
					if (previousElement != null)
					{
						elements = Elements.AddGroupAfter(previousElement);
						// The text now goes into the new, empty group. It has no predecessor
						// there, so it is appended from the start.
						previousElement = null;
					}
					else
						elements = Elements.AddGroup();
					// The wrapper group holds the full matrix, and the text inside it is laid out
					// at the untransformed origin.
					elements.transform = transform;
					collection = elements.Elements;
					break;
			}
			content.TextBuilder.Append(formattedText, origin, collection, previousElement);
		}



		/// <summary>
		/// Draws a given formatted text line with a given origin.
		/// </summary>
		/// <param name="formattedTextLine">The formatted text line to draw.</param>
		/// <param name="origin">Position that specifies the text line origin in User Space Ordinates.</param>
		/// <remarks>
		/// The default text matrix will be used for drawing the text line content,
		/// as well as the default text spacing etc. formatting values.
		/// </remarks>
		public void DrawText(PdfFormattedTextLine formattedTextLine, PdfPoint origin)
		{
			if (formattedTextLine == null)
				throw new ArgumentNullException("formattedTextLine");
			TextLine line = formattedTextLine.line;
			PdfContentElement previousElement = Elements.Last;
			// previousElement is passed by reference, so the builder can advance it as it adds
			// elements after the current last one.
			content.TextBuilder.Append(line, new Point(origin.X, origin.Y + line.Height), Elements, ref previousElement);
		}



		/// <summary>
		/// Draws a given image with a given origin.
		/// </summary>
		/// <param name="image">The image to draw.</param>
		/// <param name="origin">Position that specifies the image's lower left corner in User Space Ordinates.</param>
		/// <remarks>
		/// The default matrix will be used for drawing the image content,
		/// and the image size (<see cref="PdfSize.Width"/> and <see cref="PdfSize.Height"/>)
		/// will be used for scaling the image in User Space Ordinates.
		/// The default image context settings, such as interpolation, will be used.
		/// </remarks>
		public void DrawImage(PdfImage image, PdfPoint origin)
		{
			// A null image gives a default size here. The ArgumentNullException is then raised by
			// the overload that takes previousElement.
			DrawImage(image, origin, (image?.Size).GetValueOrDefault());
		}

		/// <summary>
		/// Draws a given image with a given origin.
		/// </summary>
		/// <param name="image">The image to draw.</param>
		/// <param name="origin">Position that specifies the image's lower left corner in User Space Ordinates.</param>
		/// <param name="size">Specifies the width and height of the image in User Space Ordinates.</param>
		/// <remarks>
		/// The default matrix will be used for drawing the image content,
		/// and the specified size will be used for scaling the image in User Space Ordinates.
		/// The default image context settings, such as interpolation, will be used.
		/// </remarks>
		public void DrawImage(PdfImage image, PdfPoint origin, PdfSize size)
		{
			// The image is drawn into a unit square, so this matrix scales it to the size and
			// moves it to origin. For example, a 200x100 size at (10,20) gives the matrix [200 0 0
			// 100 10 20].
			DrawImage(image, new PdfMatrix(size.Width, 0d, 0d, size.Height, origin.X, origin.Y), Elements.Last);
		}

		/// <summary>
		/// Draws a given image with a given transformation matrix.
		/// </summary>
		/// <param name="image">The image to draw.</param>
		/// <param name="transform">The image origin transformation matrix in User Space Ordinates.</param>
		/// <remarks>
		/// The given transform will be used for positioning the image content and scaling its size (in User Space Ordinates).
		/// The default image context settings, such as interpolation, will be used.
		/// </remarks>
		public void DrawImage(PdfImage image, PdfMatrix transform)
		{
			DrawImage(image, transform, Elements.Last);
		}
		internal void DrawImage(PdfImage image, PdfMatrix transform, PdfContentElement previousElement)
		{
			if (image == null)
				throw new ArgumentNullException("image");
			(previousElement == null ? Elements.AddGroup() : Elements.AddGroupAfter(previousElement)).Elements.AddImage((PdfImage)image.CloneIfNeeded(content.document), PdfContentFormatData.Initial, false).transform = transform;
		}



		/// <summary>
		/// Draws a <see cref="PdfAnnotation"/> page annotation.
		/// </summary>
		/// <param name="annotation">The page annotation to draw.</param>
		/// <remarks>
		/// Calls <see cref="DrawAnnotation(PdfAnnotation, PdfMatrix, PdfOutputDeviceType, PdfContentElement)"/> with a default identity matrix and
		/// <see cref="PdfOutputDeviceType.Screen"/>.
		/// </remarks>
		/// <exception cref="ArgumentNullException">Thrown when <paramref name="annotation"/> is <c>null</c>.</exception>
		public void DrawAnnotation(PdfAnnotation annotation)
		{
			DrawAnnotation(annotation, PdfMatrix.Identity);
		}

		/// <summary>
		/// Draws a <see cref="PdfAnnotation"/> page annotation.
		/// </summary>
		/// <param name="annotation">The page annotation to draw.</param>
		/// <param name="transform">The transformation matrix to apply to the annotation appearance in User Space Ordinates.</param>
		/// <remarks>
		/// If the annotation follows the page rotation, the transformation is rotated according to the page's <see cref="PdfPage.Rotate"/> state.<br />Calls <see cref="DrawAnnotation(PdfAnnotation, PdfMatrix, PdfOutputDeviceType, PdfContentElement)"/> with <see cref="PdfOutputDeviceType.Screen"/>.
		/// </remarks>
		/// <exception cref="ArgumentNullException">Thrown when <paramref name="annotation"/> is <c>null</c>.</exception>
		public void DrawAnnotation(PdfAnnotation annotation, PdfMatrix transform)
		{
			DrawAnnotation(annotation, transform, PdfOutputDeviceType.Screen, Elements.Last);
		}
		internal void DrawAnnotation(PdfAnnotation annotation, PdfMatrix transform, PdfOutputDeviceType outputDevice, PdfContentElement previousElement)
		{
			if (annotation == null)
				throw new ArgumentNullException("annotation");
			// The appearance is brought up to date before IsVisible reads the appearance form and
			// its boxes.
			annotation.Appearance.Update(false);
			bool rotate;
			PdfForm appearance;
			PdfRectangle bBox;
			PdfRectangle rotatedRect;
			if (annotation.IsVisible(outputDevice, out rotate, out appearance, out bBox, out rotatedRect))
			{
				if (rotate && annotation.Page != null)
				{
					// Only a non-zero normalized page rotation changes the matrix. The rotation is
					// about the top-left corner of the bounding box.
					int rotation = PdfMatrix.GetNormalizedRotate(annotation.Page.Rotate);
					if (rotation != 0)
						transform.Rotate(rotation, bBox.Left, bBox.Top);
				}
				PdfMatrix appearanceTransform = appearance.Transform;
				PdfMatrix internalTransform = PdfAppearance.ComputeTransform(bBox, rotatedRect, ref appearanceTransform);
				// Prepending applies the appearance-to-box mapping before the caller's transform
				// and the page rotation.
				transform.Prepend(ref internalTransform);
				(previousElement == null ? Elements.AddGroup() : Elements.AddGroupAfter(previousElement)).Elements.AddForm(appearance.CloneIfNeeded(content.document), PdfContentFormatData.Initial).transform = transform;
			}
		}



		/// <summary>
		/// Draws a <see cref="PdfPage"/> page.
		/// </summary>
		/// <param name="page">The page to draw.</param>
		/// <param name="transform">The transformation matrix of the drawn page in User Space Ordinates.</param>
		/// <param name="outputDevice">The output device type.</param>
		/// <remarks>
		/// Calls <see cref="DrawPage(PdfPage, PdfMatrix, PdfOutputDeviceType, PdfContentElement)"/>.
		/// </remarks>
		/// <exception cref="ArgumentNullException">Thrown when <paramref name="page"/> is <c>null</c>.</exception>
		internal void DrawPage(PdfPage page, PdfMatrix transform, PdfOutputDeviceType outputDevice = PdfOutputDeviceType.Screen)
		{
			DrawPage(page, transform, outputDevice, null);
		}
		private void DrawPage(PdfPage page, PdfMatrix transform, PdfOutputDeviceType outputDevice, PdfContentElement previousElement)
		{
			if (page == null)
				throw new ArgumentNullException("page");
			(previousElement == null ? Elements.AddGroup() : Elements.AddGroupAfter(previousElement)).Elements.AddForm(page.ConvertToForm(content.document), (PdfContentElement)null).transform = transform;
		}



		/// <summary>
		/// Returns a readable string representation of this content group.
		/// </summary>
		/// <remarks>
		/// Returns the text representation using <see cref="PdfLogicalOrderTextExtractor"/>
		/// created with the elements from this content group as input.
		/// </remarks>
		public override string ToString()
		{
			// The text is extracted from this group's elements in logical reading order.
			return new PdfLogicalOrderTextExtractor(Elements).GetText();
		}



		/// <summary>
		/// Only direct visual children are visited. A nested group forwards the value further
		/// through its own override, so the whole subtree is updated.
		/// </summary>
		private void SetForEachVisual<T>(Action<PdfVisualContentElement, T> action, T value)
		{
			foreach (PdfContentElement element in Elements)
				if (element.IsVisual)
					action.Invoke((PdfVisualContentElement)element, value);
		}



		// ----
		// ICloneable Implementation

		private protected sealed override PdfContentElement CloneCore(PdfContentElementCollection collection, PdfCloneContext context)
		{
			// The group is cloned into the target collection with all its children.
			return Clone(collection, context);
		}

		internal PdfContentGroup Clone(PdfContentElementCollection collection, PdfCloneContext context)
		{
			// The new group starts with initial formatting. CloneMembers copies the source's
			// settings afterwards.
			PdfContentGroup result = new PdfContentGroup(collection, PdfContentFormatData.Initial);
			foreach (PdfContentElement element in Elements)
				result.Elements.AddNewClone(element, context);
			result.CloneMembers(this, context);
			return result;
		}
	}
}
