/*
 * Converts the vector and image content of one PDF page into floating pictures and shapes appended
 * to a single paragraph. Read walks the content tree in order and keeps the clip-setting elements
 * seen so far at each level. Elements that pass the support checks become native lines, rectangles
 * or pictures. Runs of other elements are collected and rendered together into one PNG.
 * ReadUnderlines is a separate pass that fills PotentialUnderlines, and ReadPath skips any entry
 * flagged IsActualUnderline, so that pass and the flagging must happen before ReadIntoParagraph.
 * Each added drawing takes the next relativeHeight, so later content stacks above earlier content.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Pdf;
using RalsaLin.Office.Pdf.Content;

namespace RalsaLin.Office.Document.Pdf
{
	internal class PdfPageDrawingReader
	{
		private readonly PdfPage page;
		private readonly Paragraph pageParagraph;

		private DocumentModel Document => pageParagraph.Document;

		/// <summary>
		/// Z-order counter for floating drawings; each picture or shape takes the current value and
		/// increments it, so page order becomes stacking order.
		/// </summary>
		private int relativeHeight = 100;

		/// <summary>
		/// Filled only by ReadUnderlines and read by ReadPath to skip paths confirmed as
		/// underlines.
		/// </summary>
		public ICollection<PotentialUnderline> PotentialUnderlines { get; set; } = new List<PotentialUnderline>();

		public PdfPageDrawingReader(
			PdfPage page,
			Paragraph pageParagraph)
		{
			this.page = page;
			this.pageParagraph = pageParagraph;
		}

		public void ReadIntoParagraph()
		{
			Read(
				page.Content.Elements,
				page.Transform);
		}

		private void Read(
			PdfContentElementCollection elements,
			PdfMatrix transform)
		{
			// Clip-setting elements seen so far at this nesting level; each support check tests
			// against them.
			var clippings = new List<PdfVisualContentElement>();
			// Pending run of consecutive elements that cannot be converted natively; flushed as
			// one raster before the next supported non-text element and at the end.
			var unsupportedElements = new List<PdfVisualContentElement>();

			foreach (var element in elements)
			{
				switch (element)
				{
					case PdfContentGroup groupContent:
						ReadIfSupported(
							groupContent,
							transform,
							clippings,
							unsupportedElements,
							(group, m) => PdfHelper.ReadGroup(group, m, Read));

						break;
					case PdfImageContent imageContent:
						ReadIfSupported(imageContent, transform, clippings, unsupportedElements, ReadImage);

						break;
					case PdfPathContent pathContent:
						ReadIfSupported(pathContent, transform, clippings, unsupportedElements, ReadPath);

						break;
					case PdfTextContent textContent:
						// Supported text produces nothing here and does not flush the pending run,
						// so unsupported elements on both sides of it end up in the same raster.
						if (IsSupported(textContent, transform, clippings))
						{
							break;
						}
						else
						{
							unsupportedElements.Add(textContent);
							break;
						}

					case PdfFormContent formContent:
						ReadIfSupported(
							formContent,
							transform,
							clippings,
							unsupportedElements,
							(form, m) => PdfHelper.ReadFormContent(form, m, Read));

						break;
					default:
						if (element is PdfVisualContentElement visualContentElement)
						{
							unsupportedElements.Add(visualContentElement);
						}

						break;
				}

				// The clip is recorded after the element is handled, so it constrains only later
				// siblings, not the element that sets it.
				if (element is PdfVisualContentElement element2 && element2.Format.Clip.IsApplied)
				{
					clippings.Add(element2);
				}
			}

			// Rasterizes whatever unsupported run remains after the last supported element.
			ReadUnsupportedElements(unsupportedElements, transform);
		}

		private void ReadIfSupported<TElement>(
			TElement element,
			PdfMatrix transform,
			IList<PdfVisualContentElement> clippings,
			IList<PdfVisualContentElement> unsupportedElements,
			Action<TElement, PdfMatrix> action)
			where TElement : PdfVisualContentElement
		{
			// The pending run is drawn before this element so it gets a lower relativeHeight,
			// matching the PDF painting order.
			if (IsSupported(element, transform, clippings))
			{
				ReadUnsupportedElements(unsupportedElements, transform);
				unsupportedElements.Clear();
				action(element, transform);
			}
			else
			{
				unsupportedElements.Add(element);
			}
		}

		public void ReadUnderlines()
		{
			ReadUnderlines(
				page.Content.Elements,
				page.Transform);
		}

		/// <summary>
		/// Mirrors Read without any drawing: only supported paths are recorded, inside supported
		/// groups and forms, with the same clipping bookkeeping.
		/// </summary>
		private void ReadUnderlines(
			PdfContentElementCollection elements,
			PdfMatrix transform)
		{
			var clippings = new List<PdfVisualContentElement>();

			foreach (var element in elements)
			{
				switch (element)
				{
					case PdfContentGroup groupContent:
						if (IsSupported(groupContent, transform, clippings))
						{
							PdfHelper.ReadGroup(groupContent, transform, ReadUnderlines);
						}
						break;
					case PdfPathContent pathContent:
						if (IsSupported(pathContent, transform, clippings))
						{
							ReadPotentialUnderline(pathContent, transform);
						}
						break;
					case PdfFormContent formContent:
						if (IsSupported(formContent, transform, clippings))
						{
							PdfHelper.ReadFormContent(formContent, transform, ReadUnderlines);
						}
						break;
				}

				if (element is PdfVisualContentElement element2 && element2.Format.Clip.IsApplied)
				{
					clippings.Add(element2);
				}
			}
		}

		/// <summary>
		/// True as soon as one element passes IsSupported; clips accumulate as in Read, so later
		/// elements are checked against earlier clips.
		/// </summary>
		private static bool IsAnySupported(
			PdfContentElementCollection elements,
			PdfMatrix transform)
		{
			var clippings = new List<PdfVisualContentElement>();

			foreach (var element in elements)
			{
				if (IsSupported(element, transform, clippings))
				{
					return true;
				}

				if (element is PdfVisualContentElement element2 && element2.Format.Clip.IsApplied)
				{
					clippings.Add(element2);
				}
			}

			return false;
		}

		private static bool IsSupported(
			PdfContentElement element,
			PdfMatrix transform,
			IEnumerable<PdfVisualContentElement> clippings)
		{
			switch (element)
			{
				case PdfContentGroup groupContent:
					return IsContentWrapperSupported(groupContent, transform, clippings, groupContent.Elements);
				case PdfImageContent imageContent:
					return IsImageSupported(imageContent, transform, clippings);
				case PdfPathContent pathContent:
					return IsPathSupported(pathContent, transform, clippings);
				case PdfTextContent textContent:
					return PdfPageTextReader.IsTextContentSupported(textContent, transform, clippings);
				case PdfFormContent formContent:
					return IsContentWrapperSupported(formContent, transform, clippings, formContent.Content.Elements);
			}

			return false;
		}

		/// <summary>
		/// A group or form counts as supported only if it lies fully inside the current clips and,
		/// when it has children, at least one child is supported under the transform combined with
		/// the wrapper's own. A wrapper that fails either check is rasterized whole.
		/// </summary>
		public static bool IsContentWrapperSupported(
			PdfVisualContentElement element,
			PdfMatrix transform,
			IEnumerable<PdfVisualContentElement> clippings,
			PdfContentElementCollection children = null)
		{
			if (!PdfHelper.IsFullyInsideClipping(element, clippings, transform, false))
			{
				return false;
			}

			if (children != null)
			{
				var elementTransform = element.Transform;
				transform.Prepend(ref elementTransform);

				if (!IsAnySupported(children, transform))
				{
					return false;
				}
			}

			return true;
		}

		private static bool IsImageSupported(
			PdfImageContent imageContent,
			PdfMatrix transform,
			IEnumerable<PdfVisualContentElement> clippings)
		{
			if (!PdfHelper.IsFullyInsideClipping(imageContent, clippings, transform, false))
			{
				return false;
			}

			// Rotation and skew are rejected for both the outer and the image matrix; only scale
			// and translation remain, which bounds plus flip flags can express.
			return PdfHelper.IsScaleOrTranslateMatrix(transform) && PdfHelper.IsScaleOrTranslateMatrix(imageContent.Transform);
		}

		private void ReadImage(PdfImageContent imageContent, PdfMatrix transform)
		{
			// Bounds are mapped through the outer transform only; the image's own matrix is used
			// below just to detect mirroring.
			var initialQuad = imageContent.Bounds;
			transform.Transform(ref initialQuad);

			var pictureStream = new MemoryStream();
			imageContent.Save(
				pictureStream,
				new ImageSaveOptions()
				{
					Format = ImageSaveFormat.Png
				});

			pictureStream.Position = 0;

			var imageTransform = imageContent.Transform;
			transform.Prepend(ref imageTransform);

			var transform2 = new Drawing.Transform();
			// A negative diagonal means mirroring, for example M11 = -1 sets FlipHorizontal while
			// the picture keeps its positive-size box.
			if (transform.M11 < 0)
			{
				transform2.FlipHorizontal = true;
			}

			if (transform.M22 < 0)
			{
				transform2.FlipVertical = true;
			}

			AddPicture(initialQuad, pictureStream, transform2);
		}

		private void AddPicture(PdfQuad bounds, Stream pictureStream, Drawing.Transform transform = null)
		{
			// Sizes are differences of PDF coordinates; top is measured down from the page top
			// because PDF y grows upward.
			var width = PdfHelper.ToPoint(bounds.Right - bounds.Left, page);
			var height = PdfHelper.ToPoint(bounds.Top - bounds.Bottom, page);
			var left = PdfHelper.ToPoint(bounds.Left, page);
			var top = PdfHelper.ToPoint(PdfHelper.DistanceFromTop(bounds.Top, page), page);

			var picture = new Picture(
				Document,
				pictureStream,
				PictureFormat.Png,
				new FloatingLayout(
					new HorizontalPosition(left, LengthUnit.Point, HorizontalPositionAnchor.Page),
					new VerticalPosition(top, LengthUnit.Point, VerticalPositionAnchor.Page),
					new Size(width, height))
				{
					RelativeHeight = relativeHeight++,
					WrappingStyle = TextWrappingStyle.BehindText,
					Transform = transform,
				});

			pageParagraph.Inlines.Add(picture);
		}

		private static bool IsPathSupported(
			PdfPathContent pdfPathContent,
			PdfMatrix transform,
			IEnumerable<PdfVisualContentElement> clippings)
		{
			// Paths that define a clip are not drawn as shapes.
			if (pdfPathContent.Format.Clip.IsApplied)
			{
				return false;
			}

			if (!PdfHelper.IsFullyInsideClipping(pdfPathContent, clippings, transform, false))
			{
				return false;
			}

			// Paths accept only pure translation, unlike images, which also allow scaling.
			if (!PdfHelper.IsTranslateMatrix(transform) || !PdfHelper.IsTranslateMatrix(pdfPathContent.Transform))
			{
				return false;
			}

			if (pdfPathContent.Format.Stroke.IsApplied && pdfPathContent.Format.Stroke.DashPattern != PdfLineDashPatterns.Solid)
			{
				return false;
			}

			if (pdfPathContent.Format.Fill.IsApplied)
			{
				if (pdfPathContent.Format.Fill.Color.Pattern != null)
				{
					return false;
				}
			}

			// Only one subpath is allowed: a single segment is a straight line; three segments are
			// checked further as a rectangle.
			if (pdfPathContent.Subpaths.Count != 1)
			{
				return false;
			}

			var subpath = pdfPathContent.Subpaths[0];

			if (subpath.Segments.Count == 1)
			{
				return IsLineSupported(pdfPathContent);
			}

			if (subpath.Segments.Count == 3)
			{
				return PdfHelper.IsRectangleSupported(pdfPathContent, subpath, transform);
			}

			return false;
		}

		private void ReadPath(PdfPathContent pdfPathContent, PdfMatrix transform)
		{
			// Paths confirmed as text underlines are left out.
			if (PotentialUnderlines.Any(potentialUnderline => potentialUnderline.Path == pdfPathContent && potentialUnderline.IsActualUnderline))
			{
				return;
			}

			var format = pdfPathContent.Format;
			// A path with neither fill nor stroke paints nothing, so no shape is added.
			if (!(format.Fill.IsApplied || format.Stroke.IsApplied))
			{
				return;
			}

			// IsPathSupported has already guaranteed exactly one subpath with one or three
			// segments.
			var subpath = pdfPathContent.Subpaths[0];
			if (subpath.Segments.Count == 1)
			{
				ReadLine(pdfPathContent, transform);
			}

			if (subpath.Segments.Count == 3)
			{
				ReadRectangle(pdfPathContent, transform);
			}
		}

		private static bool IsLineSupported(
			PdfPathContent pdfPathContent)
		{
			var subpath = pdfPathContent.Subpaths[0];
			var segment1 = subpath.Segments[0];
			return !segment1.IsCurve;
		}

		private void ReadLine(
			PdfPathContent pdfPathContent,
			PdfMatrix transform)
		{
			var format = pdfPathContent.Format;
			var points = PdfHelper.GetPathPoints(pdfPathContent, pdfPathContent.Subpaths[0], transform);
			var pdfRectangle = GetPathBounds(pdfPathContent, transform);
			var shape = new Drawing.Shape(
				Document,
				ShapeType.Line,
				new FloatingLayout(
					new HorizontalPosition(pdfRectangle.Left, LengthUnit.Point, HorizontalPositionAnchor.Page),
					new VerticalPosition(PdfHelper.DistanceFromTop(pdfRectangle.Top, page), LengthUnit.Point, VerticalPositionAnchor.Page),
					new Size(pdfRectangle.Width, pdfRectangle.Height))
				{
					// The line spans its bounding box diagonally, and FlipHorizontal picks the
					// diagonal. Points (0,0) to (10,10) give X0 < X1 and Y0 < Y1, so it is
					// flipped; (0,10) to (10,0) gives false.
					RelativeHeight = relativeHeight++,
					WrappingStyle = TextWrappingStyle.BehindText,
					Transform = { FlipHorizontal = points[0].X < points[1].X
						? points[0].Y < points[1].Y
						: points[1].Y < points[0].Y }
				});

			// Components in 0..1 are scaled and truncated to bytes, for example 0.5 becomes 127.
			// If the color has no RGB form, width and color stay at the shape's defaults.
			if (format.Stroke.Color.TryGetRgb(out var stringColorValueR, out var stringColorValueG, out var stringColorValueB))
			{
				shape.Outline.Width = PdfHelper.ToPoint(format.Stroke.Width, page);
				shape.Outline.Fill.SetSolid(new Color(
					(byte)(stringColorValueR * byte.MaxValue),
					(byte)(stringColorValueG * byte.MaxValue),
					(byte)(stringColorValueB * byte.MaxValue)));
			}

			pageParagraph.Inlines.Add(shape);
		}

		private void ReadRectangle(
			PdfPathContent pdfPathContent,
			PdfMatrix transform)
		{
			var format = pdfPathContent.Format;
			var pdfRectangle = GetPathBounds(pdfPathContent, transform);
			var shape = new Drawing.Shape(
				Document,
				ShapeType.Rectangle,
				new FloatingLayout(
					new HorizontalPosition(pdfRectangle.Left, LengthUnit.Point, HorizontalPositionAnchor.Page),
					new VerticalPosition(PdfHelper.DistanceFromTop(pdfRectangle.Top, page), LengthUnit.Point, VerticalPositionAnchor.Page),
					new Size(pdfRectangle.Width, pdfRectangle.Height))
				{
					RelativeHeight = relativeHeight++,
					WrappingStyle = TextWrappingStyle.BehindText
				});

			if (format.Fill.IsApplied)
			{
				if (format.Fill.Color.TryGetRgb(out var stringColorValueR, out var stringColorValueG, out var stringColorValueB))
				{
					shape.Fill.SetSolid(new Color(
						(byte)(stringColorValueR * byte.MaxValue),
						(byte)(stringColorValueG * byte.MaxValue),
						(byte)(stringColorValueB * byte.MaxValue)));
				}
			}
			else
			{
				// Without a PDF fill the rectangle is made transparent rather than keeping a
				// default fill.
				shape.Fill.SetEmpty();
			}

			if (format.Stroke.IsApplied)
			{
				if (format.Stroke.Color.TryGetRgb(out double r, out double g, out double b))
				{
					shape.Outline.Width = PdfHelper.ToPoint(format.Stroke.Width, page);
					shape.Outline.Fill.SetSolid(new Color(
						(byte)(r * byte.MaxValue),
						(byte)(g * byte.MaxValue),
						(byte)(b * byte.MaxValue)));
				}
			}
			else
			{
				// Without a PDF stroke the outline is removed entirely.
				shape.Outline = null;
			}

			pageParagraph.Inlines.Add(shape);
		}

		private PdfRectangle GetPathBounds(
			PdfPathContent pdfPathContent,
			PdfMatrix transform)
		{
			var points = PdfHelper.GetPathPoints(pdfPathContent, pdfPathContent.Subpaths[0], transform);
			var left = PdfHelper.ToPoint(points.Select(point => point.X).Min(), page);
			var right = PdfHelper.ToPoint(points.Select(point => point.X).Max(), page);
			// PDF y grows upward, so the highest Y is the top edge; all four values are converted
			// to points here, unlike AddPicture, which converts after.
			var top = PdfHelper.ToPoint(points.Select(point => point.Y).Max(), page);
			var bottom = PdfHelper.ToPoint(points.Select(point => point.Y).Min(), page);
			return PdfRectangle.Create(left, bottom, right, top);
		}

		private void ReadPotentialUnderline(
			PdfPathContent pathContent,
			PdfMatrix transform)
		{
			// Every supported path is recorded with its bounds, whatever its shape; deciding which
			// are real underlines happens elsewhere.
			var pdfRectangle = GetPathBounds(pathContent, transform);
			PotentialUnderlines.Add(
				new PotentialUnderline(
					pathContent,
					pdfRectangle));
		}

		private void ReadUnsupportedElements(IList<PdfVisualContentElement> elements, PdfMatrix transform)
		{
			if (elements.Count == 0)
			{
				return;
			}

			// The transform is split into its linear part and its translation: bounds are measured
			// without translation, and the offset is added back after rendering.
			var transform2 = new PdfMatrix(transform.M11, transform.M12, transform.M21, transform.M22, 0, 0);
			var translateTransform = PdfMatrix.CreateTranslation(transform.OffsetX, transform.OffsetY);
			var quad = PdfHelper.CalculateBounds(elements.Select(element => (PdfContentElement)element), transform2);

			var width = quad.Right - quad.Left;
			var height = quad.Top - quad.Bottom;

			// Content less than one unit wide or high is dropped instead of rendered.
			if ((width < 1) || (height < 1))
			{
				return;
			}

			using (var document = new PdfDocument())
			{
				var documentPage = document.Pages.Add();
				documentPage.SetMediaBox(width, height);

				var group = documentPage.Content.Elements.AddGroup();
				// Shifting by the negative bounds moves the box's lower-left corner to the page
				// origin, so the content fills the temporary page exactly.
				group.Transform = new PdfMatrix(
					transform.M11,
					transform.M12,
					transform.M21,
					transform.M22,
					-quad.Left,
					-quad.Bottom);

				foreach (var element in elements)
				{
					group.Elements.AddClone(element, null);
				}

				var stream = new MemoryStream();
				document.Save(
					stream,
					new ImageSaveOptions(ImageSaveFormat.Png)
					);

				stream.Position = 0;

				// Restores the page position: with bounds at left 10 and bottom 20 and an offset
				// of (30,40), the picture's quad starts at left 40 and bottom 60.
				translateTransform.Transform(ref quad);

				AddPicture(quad, stream);
			}
		}
	}
}
