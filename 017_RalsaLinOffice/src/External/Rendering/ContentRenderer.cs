/*
 * Lays out a list of document elements inside one area and then draws the result, optionally
 * shrunk to fit, vertically aligned and rotated for vertical text. Each Format call wraps the area
 * in a one-shot AreaProvider and runs a TopDownFormatter over it; the formatter hands its render
 * infos back through that provider. FormatMinMaxWidth runs the same pass only to measure width
 * bounds. Render draws in three passes that share the same clip and transform setup: floating
 * drawings behind the text, then the content, then drawings in front. The last pass restores the
 * container box positions that the first pass saved.
 */
using System;
using System.Collections;
using System.Linq;
using RalsaLin.Office.Drawing;
using External.Rendering.DocumentObjectModel;
using External.Rendering.Shapes;

namespace External.Rendering
{
	internal sealed class ContentRenderer
	{
		private const bool supportNegativeVerticalOffset = false;

		private readonly FieldInfos fieldInfos;

		private readonly DocumentRenderer documentRenderer;

		/// <summary>
		/// When this holds two or more columns, Format lays the elements out with
		/// FormatTextFrameWithTextColumns instead of a plain area pass.
		/// </summary>
		internal DocumentObjectModel.TextColumn[] textColumns;

		/// <summary>
		/// Height limit for column layout; when null, double.MaxValue is used.
		/// </summary>
		internal double? parentHeight;

		/// <summary>
		/// Receives in-front drawings that don't affect layout during Render's last pass, and its
		/// behind-text drawings are skipped in the first pass.
		/// </summary>
		public Shapes.IFloatingDrawingsContainer RootFloatingDrawingsContainer { get; }

		public ContentRenderer(FieldInfos fieldInfos, DocumentRenderer documentRenderer, Shapes.IFloatingDrawingsContainer rootFloatingDrawingsContainer)
		{
			this.fieldInfos = fieldInfos;
			this.documentRenderer = documentRenderer;
			this.RootFloatingDrawingsContainer = rootFloatingDrawingsContainer;
		}

		internal DocumentRenderer DocumentRenderer => documentRenderer;

		public RenderInfo[] Format(DocumentObjectModel.DocumentElements elements, double availableWidth, Shapes.IFloatingDrawingsContainer floatingDrawingsContainer = null)
		{
			// A height of double.MaxValue leaves only the width to limit wrapping, and a null
			// previous render info starts formatting from the first element.
			return Format(elements, new Size(availableWidth, double.MaxValue), null, null, floatingDrawingsContainer);
		}

		public RenderInfo[] Format(DocumentObjectModel.DocumentElements elements, Size availableSize, RenderInfo previousRenderInfo, bool? shouldBePlacedInArea, Shapes.IFloatingDrawingsContainer floatingDrawingsContainer)
		{
			Area formattedArea;
			return Format(elements, availableSize, previousRenderInfo, shouldBePlacedInArea, floatingDrawingsContainer, out formattedArea);
		}

		public RenderInfo[] Format(DocumentObjectModel.DocumentElements elements, Size availableSize, RenderInfo previousRenderInfo, bool? shouldBePlacedInArea, Shapes.IFloatingDrawingsContainer floatingDrawingsContainer, out Area area)
		{
			// The rectangle is anchored at the origin, so formatted positions are relative to the
			// area's top-left corner.
			return Format(elements, new Rectangle(0, 0, availableSize.Width, availableSize.Height), previousRenderInfo, shouldBePlacedInArea, floatingDrawingsContainer, out area);
		}

		public RenderInfo[] Format(DocumentObjectModel.DocumentElements elements, Area area, RenderInfo previousRenderInfo, bool? shouldBePlacedInArea, Shapes.IFloatingDrawingsContainer floatingDrawingsContainer, out Area formattedArea)
		{
			// The provider hands out this single area once, and a second request returns null.
			AreaProvider acp = new AreaProvider(area, fieldInfos, floatingDrawingsContainer);
			TopDownFormatter formatter = new TopDownFormatter(acp, documentRenderer, elements)
			{
				shouldParentBePlacedInArea = shouldBePlacedInArea
			};
			// With textColumns null, the lifted comparison null > 1 is false, so only two or more
			// columns take the column path; otherwise formatting resumes after previousRenderInfo.
			formattedArea = (textColumns?.Length > 1)
				? formatter.FormatTextFrameWithTextColumns(area, textColumns, parentHeight ?? double.MaxValue, parentIsHeader: false)
				: formatter.FormatOnAreas(previousRenderInfo);
			// Filled by the formatter through StoreRenderInfos; stays null if nothing was stored.
			return acp.RenderInfos;
		}

		/// <summary>
		/// Complete means the last render info finished its element and that element is the last in
		/// the list. For example, with three elements and a last info that belongs to the second,
		/// the result is false.
		/// </summary>
		public static bool IsFormatComplete(DocumentObjectModel.DocumentElements elements, RenderInfo lastRenderInfo)
		{
			if(lastRenderInfo != null && elements != null && elements.Count > 0)
				return lastRenderInfo.FormatInfo.EndingIsComplete
					&& (object)elements.Last == (object)lastRenderInfo.DocumentElement;

			// Reached only when elements is null or empty, or no render info exists; non-empty
			// elements with no render info therefore give false.
			return elements == null || elements.Count == 0 || lastRenderInfo != null;
		}

		public void FormatMinMaxWidth(DocumentObjectModel.DocumentElements elements, double areaWidth, Shapes.IFloatingDrawingsContainer floatingDrawingsContainer, out double minWidth, out double maxWidth, out bool hasMoreThanOneLine)
		{
			FormatMinMaxWidth(elements, areaWidth, double.MaxValue, floatingDrawingsContainer, null, out minWidth, out maxWidth, out hasMoreThanOneLine);
		}

		public void FormatMinMaxWidth(DocumentObjectModel.DocumentElements elements, double areaWidth, double areaHeight, Shapes.IFloatingDrawingsContainer floatingDrawingsContainer, RenderInfo prevRenderInfo, out double minWidth, out double maxWidth, out bool hasMoreThanOneLine)
		{
			// The temporary area is used only for measuring, and its render infos are discarded
			// afterwards.
			AreaProvider acp = new AreaProvider(new Rectangle(0, 0, areaWidth, areaHeight), fieldInfos, floatingDrawingsContainer);
			new TopDownFormatter(acp, documentRenderer, elements).FormatOnAreas(prevRenderInfo);
			// Both widths start at 0, so with no render infos they stay 0 unless floating drawings
			// widen them.
			minWidth = maxWidth = 0;
			if(acp.RenderInfos != null)
			{
				// Each bound is the largest over the render infos. For example, MinWidth 40 and 25
				// with MaxWidth 120 and 300 give 40 and 300.
				foreach(RenderInfo ri in acp.RenderInfos)
				{
					double minW = ri.FormatInfo.MinWidth;
					double maxW = ri.FormatInfo.MaxWidth;
					if(minW > minWidth)
						minWidth = minW;
					if(maxW > maxWidth)
						maxWidth = maxW;
				}
			}
			if(floatingDrawingsContainer != null)
			{
				// Both bounds are raised to at least the widest floating drawing's render bounds.
				double maxRenderBoundsWidth = floatingDrawingsContainer.MaxRenderBoundsWidth();
				minWidth = Math.Max(minWidth, maxRenderBoundsWidth);
				maxWidth = Math.Max(maxWidth, maxRenderBoundsWidth);
			}
			hasMoreThanOneLine = HasContentMoreThanOneLine(acp.RenderInfos);
		}

		/// <summary>
		/// Two or more render infos count as several lines, and so does a single paragraph with
		/// LineCount above 1; any other single info counts as one line.
		/// </summary>
		private static bool HasContentMoreThanOneLine(RenderInfo[] content)
		{
			if(content != null && content.Length > 0)
			{
				if(content.Length > 1)
					return true;

				ParagraphRenderInfo paragraphInfo = content[0] as ParagraphRenderInfo;
				if(paragraphInfo != null && paragraphInfo.FormatInfo.LineCount > 1)
					return true;
			}

			return false;
		}

		internal void Render(DrawingContext drawingContext, RenderInfo[] content, Size contentSize, Rect availableArea, Thickness? clipPadding, VerticalAlignment verticalAlignment, TextDirection textDirection, bool fitText, bool fitFrame, Shapes.IFloatingDrawingsContainer floatingDrawingsContainer)
		{
			double scaleFactor = 1;
			// Fitting only shrinks; rotated directions compare content width against available
			// height and content height against available width.
			if(fitText)
				contentSize = CalculateFittingContentSize(contentSize, availableArea.Size, (TextDirection.LeftToRight != textDirection), out scaleFactor);

			// For rotated text the free space is measured along the available width, because the
			// text's vertical axis runs horizontally.
			double verticalOffset = CalculateVerticalOffset(contentSize.Height, availableArea.Size, verticalAlignment, TextDirection.LeftToRight != textDirection);
			double angle;
			Point location = CalculateLocationRotation(availableArea, verticalOffset, textDirection, out angle);

			// Set by the first floating pass and read by the last one to move the container boxes
			// back after shifting them.
			Point previousBoxPosition = default(Point);
			Point previousContentBoxPosition = default(Point);

			// Render floating drawings first.

			if(floatingDrawingsContainer != null && floatingDrawingsContainer.HasAnyFloatingDrawing)
				Render(drawingContext, contentSize, availableArea, null, fitFrame, scaleFactor, angle, location, delegate(double xShift, double yShift) {
					// Shifts the container box, content box and inner drawings by the render shift
					// and keeps their old positions. Drawings laid out outside the cell are not
					// moved, but their PreviousPosition is still recorded.
					Rect floatingDrawingsContainerBox = floatingDrawingsContainer.Box;
					previousBoxPosition = floatingDrawingsContainerBox.Location;
					Point location2 = previousBoxPosition;
					location2.Offset(xShift, yShift);
					floatingDrawingsContainer.Box = new Rect(location2, floatingDrawingsContainerBox.Size);
					Rect contentBox = floatingDrawingsContainer.ContentBox;
					previousContentBoxPosition = contentBox.Location;
					location2 = previousContentBoxPosition;
					location2.Offset(xShift, yShift);
					floatingDrawingsContainer.ContentBox = new Rect(location2, contentBox.Size);
					foreach(var fd in floatingDrawingsContainer.FloatingDrawings)
					{
						location2 = fd.BoundsTopLeft;
						fd.PreviousPosition = location2;
						// Move the drawing only if it is in the container
						if(!fd.Drawing.Location.LayoutOutsideCell)
						{
							location2.Offset(xShift, yShift);
							fd.BoundsTopLeft = location2;
						}
					}
					// Behind-text drawings that don't affect layout and also sit in the root
					// container are skipped here and left to the root. Unless the context's IsNull
					// is set, they get their unshifted position back.
					floatingDrawingsContainer.RenderFloatingDrawings(drawingContext, documentRenderer, fieldInfos, false, fd =>
					{
						if(fd.IsBehindTextAndDoesntAffectLayout)
						{
							if(RootFloatingDrawingsContainer != null && RootFloatingDrawingsContainer.HasAnyFloatingDrawing
								&& RootFloatingDrawingsContainer.FloatingDrawings.Contains(fd))
							{
								if(!drawingContext.IsNull)
								{
									fd.BoundsTopLeft = fd.PreviousPosition.Value;
									fd.PreviousPosition = null;
								}
								return false;
							}
						}
						return true;
					});
				});

			// Render the content.

			if(content != null)
				Render(drawingContext, contentSize, availableArea, clipPadding, fitFrame, scaleFactor, angle, location, delegate(double xShift, double yShift) {
					// Only this pass and the last one use clipPadding; the behind-text pass passes
					// null, so those drawings are not clipped.
					Renderer.RenderByInfos(drawingContext, content, xShift, yShift, documentRenderer, fieldInfos, floatingDrawingsContainer, RootFloatingDrawingsContainer);
				});

			// Render floating drawings at the other side.

			if(floatingDrawingsContainer != null && floatingDrawingsContainer.HasAnyFloatingDrawing)
				Render(drawingContext, contentSize, availableArea, clipPadding, fitFrame, scaleFactor, angle, location, delegate(double xShift, double yShift) {
					// Move the floating drawings that should be in front of the text but they doesn't affect
					// the layout to the root container.
					if(RootFloatingDrawingsContainer != null)
					{
						// In-front drawings that don't affect layout are handed to the root
						// container and flagged for removal after rendering; the predicate below
						// skips them here.
						foreach(var fd in floatingDrawingsContainer.FloatingDrawings)
						{
							if(fd.IsInFrontOfTextAndDoesntAffectLayout)
							{
								fd.RemoveFromContainerAfterRendering = true;
								RootFloatingDrawingsContainer.FloatingDrawings.Add(fd);
							}
						}
					}
					// Without a root container, those in-front drawings are rendered here instead.
					floatingDrawingsContainer.RenderFloatingDrawings(drawingContext, documentRenderer, fieldInfos, true,
						fd => !fd.IsInFrontOfTextAndDoesntAffectLayout || RootFloatingDrawingsContainer == null);
					// Restores the positions saved in the first pass, which runs under the same
					// HasAnyFloatingDrawing condition.
					floatingDrawingsContainer.Box = new Rect(previousBoxPosition, floatingDrawingsContainer.Box.Size);
					floatingDrawingsContainer.ContentBox = new Rect(previousContentBoxPosition, floatingDrawingsContainer.ContentBox.Size);
				});
		}

		/// <summary>
		/// A single pass that wraps clipping, rotation and scaling in Push/Pop so they don't carry
		/// into later passes. Without a transform, location is passed to renderAction as a plain
		/// shift; with one, it goes into the matrix and the shift is zero.
		/// </summary>
		private void Render(DrawingContext drawingContext, Size contentSize, Rect availableArea, Thickness? clipPadding, bool fitFrame, double scaleFactor, double angle, Point location, Action<double, double> renderAction)
		{
			bool needReset = clipPadding.HasValue || angle != 0 || scaleFactor < 1;
			if(needReset)
				drawingContext.Push();

			if(clipPadding.HasValue)
				drawingContext.IntersectClip(Rect.Inflate(availableArea, clipPadding.Value));

			if(angle != 0 || scaleFactor < 1)
			{
				if(location.X != 0 || location.Y != 0)
					drawingContext.PrependTransform(Matrix.CreateTranslation(location.X, location.Y));

				if(angle != 0)
					drawingContext.PrependTransform(Matrix.CreateRotation(angle, 0, 0));

				if(scaleFactor < 1)
				{
					if(fitFrame)
					{
						// Centres the scaled content horizontally. For example, an available width
						// of 200 and a scaled width of 150 give an offset of 25.
						double absoluteOffsetX = (availableArea.Width - contentSize.Width) / 2;
						drawingContext.PrependTransform(Matrix.CreateTranslation(absoluteOffsetX, 0));
					}

					drawingContext.PrependTransform(Matrix.CreateScaling(scaleFactor, scaleFactor));
				}

				// The shift is zero because location is already in the transform.
				renderAction(0, 0);
			}
			else
				renderAction(location.X, location.Y);

			if(needReset)
				drawingContext.Pop();
		}

		private static Size CalculateFittingContentSize(Size contentSize, Size availableSize, bool rotated, out double scaleFactor)
		{
			// For example, content 300×100 in 150×200 gives ratios 0.5 and 2, so the scale is 0.5
			// and the size becomes 150×50. Equal ratios below 1 fall through to the last branch.
			double scaleFactorW = availableSize.Width / (rotated ? contentSize.Height : contentSize.Width);
			double scaleFactorH = availableSize.Height / (rotated ? contentSize.Width : contentSize.Height);
			if(scaleFactorW >= 1 && scaleFactorH >= 1)
				scaleFactor = 1;
			else if(scaleFactorW < scaleFactorH)
				scaleFactor = scaleFactorW;
			else if(scaleFactorH < scaleFactorW)
				scaleFactor = scaleFactorH;
			else
				scaleFactor = scaleFactorW;
			return new Size(contentSize.Width * scaleFactor, contentSize.Height * scaleFactor);
		}

		/// <summary>
		/// Top gives 0, Bottom all the spare space and Center half of it. For example, 100
		/// available and 60 content centred gives 20. Content taller than the space gives 0, so
		/// offsets are never negative.
		/// </summary>
		private static double CalculateVerticalOffset(double contentHeight, Size availableSize, VerticalAlignment verticalAlignment, bool rotated)
		{
			if(VerticalAlignment.Top == verticalAlignment)
				return 0;

			double availableHeight = (rotated ? availableSize.Width : availableSize.Height) - contentHeight;
			if(availableHeight <= 0)
				return 0;

			if(VerticalAlignment.Bottom == verticalAlignment)
				return availableHeight;

			if(VerticalAlignment.Center == verticalAlignment)
				return availableHeight / 2;

			// Unknown alignments throw only when spare space exists, because the earlier returns
			// come first.
			throw new NotSupportedException("Not supported vertical alignment.");
		}

		/// <summary>
		/// Returns the rotation origin. TopToBottom turns 90° about the right edge, moved left by
		/// the offset; BottomToTop turns 270° about the bottom-left corner, moved right by the
		/// offset.
		/// </summary>
		private static Point CalculateLocationRotation(Rect availableArea, double verticalOffset, TextDirection textDirection, out double angle)
		{
			switch(textDirection)
			{
				case TextDirection.LeftToRight:
					angle = 0;
					return new Point(availableArea.X, availableArea.Y + verticalOffset);

				case TextDirection.TopToBottom:
					angle = 90;
					return new Point(availableArea.X + availableArea.Width - verticalOffset, availableArea.Y);

				case TextDirection.BottomToTop:
					angle = 270;
					return new Point(availableArea.X + verticalOffset, availableArea.Y + availableArea.Height);

				default:
					throw new NotSupportedException("Not supported text direction.");
			}
		}

		/// <summary>
		/// A provider with exactly one area. ProbeNextArea peeks without consuming it, and
		/// GetNextArea returns the area once and null afterwards.
		/// </summary>
		private sealed class AreaProvider : IAreaProvider
		{
			public RenderInfo[] RenderInfos { get; private set; }
			private Area area;

			public AreaProvider(Area area, FieldInfos fieldInfos, Shapes.IFloatingDrawingsContainer floatingDrawingsContainer)
			{
				this.area = area;
				AreaFieldInfos = fieldInfos;
				FloatingDrawingsContainer = floatingDrawingsContainer;
			}

			public FieldInfos AreaFieldInfos { get; }

			public Shapes.IFloatingDrawingsContainer FloatingDrawingsContainer { get; }

			public Area GetNextArea()
			{
				Area area = this.area;
				this.area = null;
				return area;
			}

			public Area ProbeNextArea()
			{
				return area;
			}

			public void StoreRenderInfos(ArrayList renderInfos)
			{
				// ToArray with a type throws InvalidCastException if any item is not a RenderInfo.
				RenderInfos = (RenderInfo[])renderInfos.ToArray(typeof(RenderInfo));
			}

			public BlockBreakType IsAreaBreakBefore(LayoutInfo layoutInfo)
			{
				// A break before an area comes straight from the layout's PageColumnBreak.
				return layoutInfo.PageColumnBreak;
			}
		}
	}
}
