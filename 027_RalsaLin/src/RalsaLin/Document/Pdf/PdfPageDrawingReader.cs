/*
 * Converts one PDF page's drawing content into floating pictures and shapes appended to a single
 * paragraph, and renders runs of content it cannot represent into PNG pictures. ReadIntoParagraph
 * walks the content tree through Read, and IsSupported judges each element by clipping, transform
 * kind and path shape. Consecutive unsupported elements are collected and flushed as one rendered
 * image before the next supported element is read, so the shared relativeHeight counter keeps
 * paint order. ReadUnderlines is a separate pass that fills PotentialUnderlines. ReadPath skips
 * entries flagged IsActualUnderline, so that pass and the flagging need to happen before
 * ReadIntoParagraph.
 */
using System;
using System.Linq;
using RalsaLin.Document.Drawing;
using RalsaLin.Pdf;
using RalsaLin.Pdf.Content;
using Shape = RalsaLin.Document.Drawing.Shape;

namespace RalsaLin.Document.Pdf
{
	// Inside the namespace, so these win over RalsaLin.Document's own types of the same names.
	using ImageSaveOptions = RalsaLin.Pdf.ImageSaveOptions;
	using ImageSaveFormat = RalsaLin.Pdf.ImageSaveFormat;

	#pragma warning disable 1591

	internal class PdfPageDrawingReader
	{
		#region Fields & Properties

		/// <summary>
		/// Source of the content tree and its starting transform, and also the page passed to every
		/// PdfHelper unit conversion.
		/// </summary>
		private readonly PdfPage page;
		/// <summary>
		/// Receives every picture and shape created here, and its Document is used to construct
		/// them.
		/// </summary>
		private readonly Paragraph pageParagraph;
		private DocumentModel Document => pageParagraph.Document;
		/// <summary>
		/// Stacking counter: each picture or shape takes the current value and then increments it,
		/// so later content sits above earlier content. The first item gets 100 and the next 101.
		/// </summary>
		private int relativeHeight = 100;
		/// <summary>
		/// Filled by ReadUnderlines and checked by ReadPath.
		/// </summary>
		public System.Collections.Generic.ICollection<PotentialUnderline> PotentialUnderlines { get; set; } = new System.Collections.Generic.List<PotentialUnderline>();

		#endregion Fields & Properties

		public PdfPageDrawingReader(PdfPage page, Paragraph pageParagraph)
		{
			this.page = page;
			this.pageParagraph = pageParagraph;
		}

		public void ReadIntoParagraph()
		{
			// Reading starts from the page's own transform, and nested groups and forms compose
			// their transforms onto it.
			Read(page.Content.Elements, page.Transform);
		}

		private void Read(PdfContentElementCollection elements, PdfMatrix transform)
		{
			// unsupportedElements holds the pending run of not-yet-rendered unsupported elements.
			// clippings holds every clipping element seen so far in this collection.
			var unsupportedElements = new System.Collections.Generic.List<PdfVisualContentElement>();
			var clippings = new System.Collections.Generic.List<PdfVisualContentElement>();

			foreach (var element in elements)
			{
				switch (element)
				{
					case PdfContentGroup groupContent:
						// The group is read recursively with Read as the callback, so its children
						// get their own pending run and clipping list.
						ReadIfSupported(groupContent, transform, clippings, unsupportedElements,
							(_groupContent, _transform) => { PdfHelper.ReadGroup(_groupContent, _transform, Read); });
						break;
					case PdfImageContent imageContent:
						ReadIfSupported(imageContent, transform, clippings, unsupportedElements, ReadImage);
						break;
					case PdfPathContent pdfPathContent:
						ReadIfSupported(pdfPathContent, transform, clippings, unsupportedElements, ReadPath);
						break;
					case PdfTextContent pdfTextContent:
						// Supported text produces nothing here and, unlike the other supported
						// kinds, does not flush the pending run. Only unsupported text joins the
						// run to be rendered.
						if (IsSupported(pdfTextContent, transform, clippings))
							break;
						unsupportedElements.Add(pdfTextContent);
						break;
					case PdfFormContent formContent:
						ReadIfSupported(formContent, transform, clippings, unsupportedElements,
							(_formContent, _transform) => { PdfHelper.ReadFormContent(_formContent, _transform, Read); });
						break;
					default:
						if (element is PdfVisualContentElement pdfElement)
							unsupportedElements.Add(pdfElement);
						break;
				}

				// An element's clip is recorded only after the element itself is checked, so it
				// constrains later siblings but not the element itself.
				if (element is PdfVisualContentElement visualElement && visualElement.Format.Clip.IsApplied)
					clippings.Add(visualElement);
			}

			// Renders whatever run is still pending at the end of the collection.
			ReadUnsupportedElements(unsupportedElements, transform);
		}

		private void ReadIfSupported<TElement>(TElement element, PdfMatrix transform, System.Collections.Generic.IList<PdfVisualContentElement> clippings, System.Collections.Generic.IList<PdfVisualContentElement> unsupportedElements, System.Action<TElement, PdfMatrix> action)
			where TElement : PdfVisualContentElement
		{
			if (IsSupported(element, transform, clippings))
			{
				// The pending run is rendered before the supported element so it receives a lower
				// RelativeHeight, which keeps the original paint order.
				ReadUnsupportedElements(unsupportedElements, transform);
				// Without clearing, the same run would be rendered again at the next flush.
				unsupportedElements.Clear();
				action.Invoke(element, transform);
			}
			else
			{
				unsupportedElements.Add(element);
			}
		}

		public void ReadUnderlines()
		{
			ReadUnderlines(page.Content.Elements, page.Transform);
		}

		/// <summary>
		/// Mirrors Read, but only records supported paths; images, text and unsupported elements
		/// produce nothing in this pass.
		/// </summary>
		private void ReadUnderlines(PdfContentElementCollection elements, PdfMatrix transform)
		{
			var clippings = new System.Collections.Generic.List<PdfVisualContentElement>();

			foreach (var element in elements)
			{
				switch (element)
				{
					case PdfContentGroup groupContent:
						if (IsSupported(groupContent, transform, clippings))
							PdfHelper.ReadGroup(groupContent, transform, ReadUnderlines);
						break;
					case PdfPathContent pdfPathContent:
						if (!IsSupported(pdfPathContent, transform, clippings)) break;
						ReadPotentialUnderline(pdfPathContent, transform);
						break;
					case PdfFormContent formContent:
						if (IsSupported(formContent, transform, clippings))
							PdfHelper.ReadFormContent(formContent, transform, ReadUnderlines);
						break;
				}

				if (element is PdfVisualContentElement visualElement && visualElement.Format.Clip.IsApplied)
					clippings.Add(visualElement);
			}
		}

		/// <summary>
		/// Returns on the first supported child. An empty collection yields false, so an empty
		/// group or form counts as unsupported.
		/// </summary>
		private static bool IsAnySupported(PdfContentElementCollection elements, PdfMatrix transform)
		{
			var clippings = new System.Collections.Generic.List<PdfVisualContentElement>();

			foreach (var element in elements)
			{
				if (IsSupported(element, transform, clippings))
					return true;

				if (element is PdfVisualContentElement visualElement && visualElement.Format.Clip.IsApplied)
					clippings.Add(visualElement);
			}

			return false;
		}

		private static bool IsSupported(PdfContentElement element, PdfMatrix transform, System.Collections.Generic.IEnumerable<PdfVisualContentElement> clippings)
		{
			switch (element)
			{
				case PdfContentGroup pdfGroup:
					return IsContentWrapperSupported(pdfGroup, transform, clippings, pdfGroup.Elements);
				case PdfImageContent pdfImageContent:
					return IsImageSupported(pdfImageContent, transform, clippings);
				case PdfPathContent pdfPathContent:
					return IsPathSupported(pdfPathContent, transform, clippings);
				case PdfTextContent pdfTextContent:
					return PdfPageTextReader.IsTextContentSupported(pdfTextContent, transform, clippings);
				case PdfFormContent pdfForm:
					return IsContentWrapperSupported(pdfForm, transform, clippings, pdfForm.Content.Elements);
				default:
					return false;
			}
		}

		/// <summary>
		/// Without children only the clipping test applies. With children, at least one child must
		/// be supported under the wrapper's transform composed onto the outer one.
		/// </summary>
		public static bool IsContentWrapperSupported(PdfVisualContentElement element, PdfMatrix transform, System.Collections.Generic.IEnumerable<PdfVisualContentElement> clippings, PdfContentElementCollection children = null)
		{
			if (!PdfHelper.IsFullyInsideClipping(element, clippings, transform))
				return false;

			if (children != null)
			{
				var matrix = element.Transform;
				transform.Prepend(ref matrix);
				if (!IsAnySupported(children, transform))
					return false;
			}

			return true;
		}

		private static bool IsImageSupported(PdfImageContent imageContent, PdfMatrix transform, System.Collections.Generic.IEnumerable<PdfVisualContentElement> clippings)
		{
			if (!PdfHelper.IsFullyInsideClipping(imageContent, clippings, transform))
				return false;

			// Both the outer matrix and the image's own matrix must pass
			// PdfHelper.IsScaleOrTranslateMatrix.
			return PdfHelper.IsScaleOrTranslateMatrix(transform)
			       && PdfHelper.IsScaleOrTranslateMatrix(imageContent.Transform);
		}

		private void ReadImage(PdfImageContent imageContent, PdfMatrix transform)
		{
			var bounds = imageContent.Bounds;
			// Bounds use only the outer transform. The image's own Transform is composed in below
			// solely to decide flips.
			transform.Transform(ref bounds);

			var saveOptions = new ImageSaveOptions
			{
				Format = ImageSaveFormat.Png
			};
			var stream = new System.IO.MemoryStream();
			imageContent.Save(stream, saveOptions);
			stream.Position = 0;

			var matrix = imageContent.Transform;
			transform.Prepend(ref matrix);
			var imageTransform = new global::RalsaLin.Document.Drawing.Transform();
			// A negative diagonal entry on the composed matrix mirrors that axis; for example, M22
			// = -1 sets FlipVertical.
			if (transform.M11 < 0)
				imageTransform.FlipHorizontal = true;
			if (transform.M22 < 0)
				imageTransform.FlipVertical = true;

			AddPicture(bounds, stream, imageTransform);
		}

		private void AddPicture(PdfQuad bounds, System.IO.Stream pictureStream, global::RalsaLin.Document.Drawing.Transform transform = null)
		{
			// Size comes from the quad's extents, converted to points.
			var width = PdfHelper.ToPoint(bounds.Right - bounds.Left, page);
			var height = PdfHelper.ToPoint(bounds.Top - bounds.Bottom, page);

			var left = PdfHelper.ToPoint(bounds.Left, page);
			// PDF y grows upward from the bottom, so the vertical offset is measured as the
			// distance from the page top.
			var top = PdfHelper.ToPoint(PdfHelper.DistanceFromTop(bounds.Top, page), page);

			// PNG matches the streams built by ReadImage and ReadUnsupportedElements. BehindText
			// keeps pictures under any text in the paragraph.
			var picture = new Picture(Document, pictureStream, PictureFormat.Png, new FloatingLayout(
				new HorizontalPosition(left, LengthUnit.Point, HorizontalPositionAnchor.Page),
				new VerticalPosition(top, LengthUnit.Point, VerticalPositionAnchor.Page),
				new Size(width, height))
			{
				RelativeHeight = relativeHeight++,
				WrappingStyle = TextWrappingStyle.BehindText,
				Transform = transform
			});
			pageParagraph.Inlines.Add(picture);
		}

		private static bool IsPathSupported(PdfPathContent pdfPathContent, PdfMatrix transform, System.Collections.Generic.IEnumerable<PdfVisualContentElement> clippings)
		{
			// A path used as a clip is not turned into a shape.
			if (pdfPathContent.Format.Clip.IsApplied)
				return false;

			if (!PdfHelper.IsFullyInsideClipping(pdfPathContent, clippings, transform))
				return false;

			// Only pure translations are accepted on both matrices.
			if (!PdfHelper.IsTranslateMatrix(transform) || !PdfHelper.IsTranslateMatrix(pdfPathContent.Transform))
				return false;

			if (pdfPathContent.Format.Stroke.IsApplied && pdfPathContent.Format.Stroke.DashPattern != PdfLineDashPatterns.Solid)
				return false;

			if (pdfPathContent.Format.Fill.IsApplied && pdfPathContent.Format.Fill.Color.Pattern != null)
				return false;

			// Exactly one subpath is accepted. One segment is a line candidate, while three
			// segments must pass PdfHelper.IsRectangleSupported; any other count is rejected.
			if (pdfPathContent.Subpaths.Count != 1)
				return false;

			var path = pdfPathContent.Subpaths[0];
			if (path.Segments.Count == 1)
			{
				return IsLineSupported(pdfPathContent);
			}

			return path.Segments.Count == 3 && PdfHelper.IsRectangleSupported(pdfPathContent, path, transform);
		}

		private void ReadPath(PdfPathContent pdfPathContent, PdfMatrix transform)
		{
			// A path already flagged as an actual underline is skipped.
			if (PotentialUnderlines.Any(potentialUnderline => potentialUnderline.Path == pdfPathContent && potentialUnderline.IsActualUnderline))
				return;

			var format = pdfPathContent.Format;
			// A path with neither fill nor stroke produces nothing.
			if (!format.Fill.IsApplied && !format.Stroke.IsApplied)
				return;

			var path = pdfPathContent.Subpaths[0];
			if (path.Segments.Count == 1)
				ReadLine(pdfPathContent, transform);

			if (path.Segments.Count == 3)
				ReadRectangle(pdfPathContent, transform);
		}

		private static bool IsLineSupported(PdfPathContent pdfPathContent)
		{
			return !pdfPathContent.Subpaths[0].Segments[0].IsCurve;
		}

		private void ReadLine(PdfPathContent pdfPathContent, PdfMatrix transform)
		{
			var format = pdfPathContent.Format;
			// The endpoints decide the flip below, while the bounds give position and size.
			var points = PdfHelper.GetPathPoints(pdfPathContent, pdfPathContent.Subpaths[0], transform);
			var bounds = GetPathBounds(pdfPathContent, transform);

			var shape = new Shape(Document, ShapeType.Line, new FloatingLayout(
				new HorizontalPosition(bounds.Left, LengthUnit.Point, HorizontalPositionAnchor.Page),
				new VerticalPosition(PdfHelper.DistanceFromTop(bounds.Top, page), LengthUnit.Point, VerticalPositionAnchor.Page),
				new Size(bounds.Width, bounds.Height))
			{
				// The flip is set when the endpoint with the smaller X also has the smaller Y. For
				// example, (0,0)-(10,5) flips and (0,5)-(10,0) does not; reversing the point order
				// gives the same result.
				RelativeHeight = relativeHeight++,
				WrappingStyle = TextWrappingStyle.BehindText,
				Transform =
				{
					FlipHorizontal = points[0].X < points[1].X
						? points[0].Y < points[1].Y
						: points[1].Y < points[0].Y
				}
			});

			// The outline is styled only when the stroke color converts to RGB. Components are
			// scaled by 255 and truncated, so 0.5 becomes 127.
			if (format.Stroke.Color.TryGetRgb(out var r, out var g, out var b))
			{
				shape.Outline.Width = PdfHelper.ToPoint(format.Stroke.Width, page);
				shape.Outline.Fill.SetSolid(new Color((byte)(r * 255), (byte)(g * 255), (byte)(b * 255)));
			}

			pageParagraph.Inlines.Add(shape);
		}

		private void ReadRectangle(PdfPathContent pdfPathContent, PdfMatrix transform)
		{
			var format = pdfPathContent.Format;
			var bounds = GetPathBounds(pdfPathContent, transform);
			var shape = new Shape(Document, ShapeType.Rectangle, new FloatingLayout(
				new HorizontalPosition(bounds.Left, LengthUnit.Point, HorizontalPositionAnchor.Page),
				new VerticalPosition(PdfHelper.DistanceFromTop(bounds.Top, page), LengthUnit.Point, VerticalPositionAnchor.Page),
				new Size(bounds.Width, bounds.Height))
			{
				RelativeHeight = relativeHeight++,
				WrappingStyle = TextWrappingStyle.BehindText
			});

			if (format.Fill.IsApplied)
			{
				// An applied fill whose color does not convert to RGB leaves the shape's default
				// fill in place.
				if (format.Fill.Color.TryGetRgb(out var r, out var g, out var b))
				{
					shape.Fill.SetSolid(new Color((byte)(r * 255), (byte)(g * 255), (byte)(b * 255)));
				}
			}
			else
			{
				shape.Fill.SetEmpty();
			}

			if (format.Stroke.IsApplied)
			{
				if (format.Stroke.Color.TryGetRgb(out var r, out var g, out var b))
				{
					shape.Outline.Width = PdfHelper.ToPoint(format.Stroke.Width, page);
					shape.Outline.Fill.SetSolid(new Color((byte)(r * 255), (byte)(g * 255), (byte)(b * 255)));
				}
			}
			else
			{
				// Without a stroke the outline is removed entirely.
				shape.Outline = null;
			}

			pageParagraph.Inlines.Add(shape);
		}

		/// <summary>
		/// The bounds are the minimum and maximum of the path's transformed points, converted to
		/// points. Top takes the smallest Y and bottom the largest.
		/// </summary>
		private PdfRectangle GetPathBounds(PdfPathContent pdfPathContent, PdfMatrix transform)
		{
			var path = pdfPathContent.Subpaths[0];
			var points = PdfHelper.GetPathPoints(pdfPathContent, path, transform);

			var left = PdfHelper.ToPoint(points.Select(point => point.X).Min(), page);
			var right = PdfHelper.ToPoint(points.Select(point => point.X).Max(), page);
			var bottom = PdfHelper.ToPoint(points.Select(point => point.Y).Max(), page);
			var top = PdfHelper.ToPoint(points.Select(point => point.Y).Min(), page);

			return PdfRectangle.Create(left, top, right, bottom);
		}

		private void ReadPotentialUnderline(PdfPathContent pathContent, PdfMatrix transform)
		{
			var bounds = GetPathBounds(pathContent, transform);
			// Each supported path in the underline pass is recorded with its bounds.
			PotentialUnderlines.Add(new PotentialUnderline(pathContent, bounds));
		}

		private void ReadUnsupportedElements(System.Collections.Generic.IList<PdfVisualContentElement> elements, PdfMatrix transform)
		{
			// An empty run renders nothing.
			if (elements.Count == 0) return;

			// The transform is split in two. The linear part measures and renders the run, and the
			// translation is applied afterwards only to position the resulting picture.
			var rotateMatrix = new PdfMatrix(transform.M11, transform.M12, transform.M21, transform.M22, 0, 0);
			var translateMatrix = PdfMatrix.CreateTranslation(transform.OffsetX, transform.OffsetY);
			var bounds = PdfHelper.CalculateBounds(elements.Select(element => (PdfContentElement)element), rotateMatrix);

			var width = bounds.Right - bounds.Left;
			var height = bounds.Top - bounds.Bottom;
			// A run narrower or shorter than 1 unit is dropped without rendering.
			if (width < 1 || height < 1) return;

			using (var document = new PdfDocument())
			{
				var page = document.Pages.Add();
				// The temporary page is sized exactly to the run's bounds.
				page.SetMediaBox(width, height);
				var content = page.Content.Elements.AddGroup();
				// This applies the linear part and shifts the run by the negative lower-left
				// corner so it starts at the media box origin. For example, bounds with left 50
				// and bottom 20 are shifted by (-50, -20).
				content.Transform = new PdfMatrix(transform.M11, transform.M12, transform.M21, transform.M22, -bounds.Left, -bounds.Bottom);

				foreach (var element in elements)
				{
					content.Elements.AddClone(element);
				}

				var saveOptions = new ImageSaveOptions(ImageSaveFormat.Png);
				var stream = new System.IO.MemoryStream();
				// Saving with PNG options renders the one-page document as an image into the
				// stream.
				document.Save(stream, saveOptions);
				stream.Position = 0;

				// Re-applying the translation returns the bounds to page coordinates for
				// AddPicture.
				translateMatrix.Transform(ref bounds);

				AddPicture(bounds, stream);
			}
		}
	}
}
