/*
 * Walks a tree of content elements and replays it as operator calls on an IPdfContentContext,
 * tracking the current transform and format data inherited from PdfContentInterpreter.
 * WriteElements sends each graphics-object group to a writer. Each writer first emits the change
 * of transform and format, then its painting or text operators. Text groups keep the previous line
 * matrix in a PdfTextContentInterpreter, so line moves can use compact relative operators.
 * Marked-content depth is counted overall and inside the current text object. Nested groups are
 * bracketed by save and restore, and the saved format data is reinstated afterwards.
 */
namespace RalsaLin.Office.Pdf.Content
{
	using System;
	using System.Collections.Generic;
	using System.Diagnostics;
	using System.Linq;

	using Colors;
	using Marked;
	using Objects;
	using Text;

	internal sealed class PdfToContentContext : PdfContentInterpreter
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly IPdfContentContext context;

		/// <summary>
		/// Passed on with every format write to PdfFormatHelper.WriteContentFormat.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly bool preferOperators;

		/// <summary>
		/// Counts BeginMarkedContent calls not yet matched; End marks arriving at zero are dropped.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int markDepth;

		/// <summary>
		/// Uses PdfGraphicsStateComparer, so graphics states that compare equal share one entry;
		/// one cache serves all format writes, nested groups included.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly IDictionary<PdfGraphicsState, PdfGraphicsState> graphicsStateCache =
			new Dictionary<PdfGraphicsState, PdfGraphicsState>(PdfGraphicsStateComparer.Instance);

		/// <summary>
		/// Holds the last line matrix and the mark depth for the current text object; Begin is
		/// called at each new text object.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfTextContentInterpreter textInterpreter = new PdfTextContentInterpreter();

		internal PdfToContentContext(PdfDocument document, PdfContentElementCollection elements, IPdfContentContext context, bool preferOperators = true)
			: base(document, null, elements)
		{
			this.context = context;
			this.preferOperators = preferOperators;
		}

		/// <summary>
		/// Image, form, shading, group and mark groups hold one element, read through Single;
		/// element types missing from the switch are skipped.
		/// </summary>
		public void WriteElements(PdfContentElementCollection elements)
		{
			elements.ResetVersion();

			foreach (PdfContentElementGroup group in elements.GetGraphicsObjects())
			{
				switch (group.GraphicsObjectType)
				{
					case PdfContentElementType.Text:
						WriteText(group);
						break;

					case PdfContentElementType.Path:
						WritePath(group);
						break;

					case PdfContentElementType.Image:
						WriteImage((PdfImageContent)group.Single);
						break;

					case PdfContentElementType.Form:
						WriteForm((PdfFormContent)group.Single);
						break;

					case PdfContentElementType.Shading:
						WriteShading((PdfShadingContent)group.Single);
						break;

					case PdfContentElementType.Group:
						WriteGroup((PdfContentGroup)group.Single);
						break;

					case PdfContentElementType.Mark:
						WriteMark((PdfContentMark)group.Single);
						break;
				}
			}
		}

		/// <summary>
		/// The first text element's transform is written once, before BeginText, for the whole
		/// group.
		/// </summary>
		private void WriteText(PdfContentElementGroup text)
		{
			WriteTransform(ref text.FirstText.transform);

			context.BeginText();
			contextState = PdfContentContextState.TextObject;
			textInterpreter.Begin();

			foreach (PdfContentElement child in text)
			{
				switch (child.ElementType)
				{
					case PdfContentElementType.Text:
						PdfTextContent textContent = (PdfTextContent)child;
						WriteTextSegment(textContent, textContent.encodedText);
						break;

					case PdfContentElementType.Mark:
						WriteMark((PdfContentMark)child);
						break;
				}
			}

			// Marks opened inside this text object and still open are closed here, decrementing
			// both counters, so no marked-content sequence begun in the text object stays open
			// after EndText.
			while (textInterpreter.markDepth > 0)
			{
				markDepth--;
				textInterpreter.markDepth--;

				context.EndMarkedContent();
			}

			contextState = PdfContentContextState.PageDescriptionLevel;
			context.EndText();
		}

		/// <summary>
		/// Chooses relative line operators when the new text matrix is a translation of the
		/// previous line matrix by whole-valued amounts. With leading 12, a displacement of (0,
		/// -12) matches the next-line case, while (5, -12) matches the move-and-set-leading case.
		/// </summary>
		private void WriteTextSegment(PdfTextContent text, PdfEncodedContentString value)
		{
			PdfPoint displacement;

			if (textInterpreter.lineTransform.TryGetDisplacement(ref text.textTransform, out displacement) &&
				displacement.X == PdfDoubleComparer.Default.Round(displacement.X) &&
				displacement.Y == PdfDoubleComparer.Default.Round(displacement.Y))
			{
				PdfTextFormatData formatText = text.formatData.Text;
				double expectedLeading = formatText.Leading;

				switch (value.ValueOrEmpty.ObjectType)
				{
					case PdfBasicObjectType.String:
						// A vertical move of exactly minus the leading is the distance a next-line
						// operator moves.
						if (PdfDoubleComparer.Default.Equals(displacement.Y, -expectedLeading))
						{
							if (PdfDoubleComparer.Default.Equals(displacement.X, 0))
							{
								// When both spacing helpers return true, the spacings travel
								// inside the single ShowTextLine call. Otherwise the value a
								// helper changed is put back, so WriteContentFormat emits it, and
								// the plain ShowTextLine form is used.
								double originalCharacterSpacing = formatData.Text.CharacterSpacing;
								double originalWordSpacing = formatData.Text.WordSpacing;

								double expectedCharacterSpacing = formatText.CharacterSpacing;
								double expectedWordSpacing = formatText.WordSpacing;

								bool setCharacterSpacing = PdfFormatHelper.SetTextCharacterSpacing(this, expectedCharacterSpacing, formatText.IsSet(PdfTextFormatData.Entries.CharacterSpacing));
								bool setWordSpacing = PdfFormatHelper.SetTextWordSpacing(this, expectedWordSpacing, formatText.IsSet(PdfTextFormatData.Entries.WordSpacing));

								if (setCharacterSpacing && setWordSpacing)
								{
									WriteContentFormat(text);
									context.ShowTextLine(expectedWordSpacing, expectedCharacterSpacing, value);
								}
								else
								{
									if (setCharacterSpacing)
									{
										formatData.Text.CharacterSpacing = originalCharacterSpacing;
									}
									else if (setWordSpacing)
									{
										formatData.Text.WordSpacing = originalWordSpacing;
									}

									WriteContentFormat(text);
									context.ShowTextLine(value);
								}
							}
							else if (PdfFormatHelper.SetTextLeading(this, expectedLeading, formatText.IsSet(PdfTextFormatData.Entries.Leading)))
							{
								WriteContentFormat(text);
								context.BeginTextLineSetLeading(displacement);
								context.ShowText(value);
							}
							else
							{
								WriteContentFormat(text);
								context.BeginTextLine(displacement);
								context.ShowText(value);
							}
						}
						else
						{
							WriteContentFormat(text);
							context.BeginTextLine(displacement);
							context.ShowText(value);
						}

						break;

					// Kerned arrays have no next-line show operator, so the next-line case writes
					// BeginTextLine with no arguments followed by ShowKernedText.
					case PdfBasicObjectType.Array:
						if (PdfDoubleComparer.Default.Equals(displacement.Y, -expectedLeading))
						{
							if (PdfDoubleComparer.Default.Equals(displacement.X, 0))
							{
								WriteContentFormat(text);
								context.BeginTextLine();
								context.ShowKernedText(value);
							}
							else if (PdfFormatHelper.SetTextLeading(this, expectedLeading, formatText.IsSet(PdfTextFormatData.Entries.Leading)))
							{
								WriteContentFormat(text);
								context.BeginTextLineSetLeading(displacement);
								context.ShowKernedText(value);
							}
							else
							{
								WriteContentFormat(text);
								context.BeginTextLine(displacement);
								context.ShowKernedText(value);
							}
						}
						else
						{
							WriteContentFormat(text);
							context.BeginTextLine(displacement);
							context.ShowKernedText(value);
						}

						break;

					// Other value types write neither format nor text, yet the line matrix below
					// is still updated.
					default:
						break;
				}
			}
			else
			{
				// A displacement that is unavailable or not whole-valued falls back to setting the
				// full text matrix and letting the value show itself.
				WriteContentFormat(text);
				SetTextTransform(ref text.textTransform);

				value.Show(context);
			}

			// Recorded after every segment, so the next displacement is measured from this
			// segment's matrix.
			textInterpreter.lineTransform = text.textTransform;
		}

		private void SetTextTransform(ref PdfMatrix matrix)
		{
			context.SetTextTransform(matrix.m11, matrix.m12, matrix.m21, matrix.m22, matrix.offsetX, matrix.offsetY);
		}

		/// <summary>
		/// Subpaths are read one ahead, so each Write call knows whether more follow. Its flag is
		/// false only for the last subpath of a stroked path. An empty path writes nothing, not
		/// even its transform.
		/// </summary>
		private void WritePath(PdfContentElementGroup path)
		{
			IEnumerator<PdfSubpath> subpathEnumerator = path.GetSubpaths().GetEnumerator();

			if (subpathEnumerator.MoveNext())
			{
				PdfPathContent pathContent = (PdfPathContent)path.Start;

				WriteVisual(pathContent);

				PdfRenderingModes renderingModes = pathContent.renderingModes;
				bool isStroke = PdfRenderingModeHelper.IsSet(renderingModes, PdfRenderingModes.Stroke);

				bool hasSubpath = true;
				bool hasNullSegments = false;

				PdfSubpath subpath = null;

				while (hasSubpath)
				{
					subpath = subpathEnumerator.Current;
					hasSubpath = subpathEnumerator.MoveNext();

					// Only the last subpath's null-segment result and closed state survive the
					// loop; together they decide whether a closing paint operator may be used.
					hasNullSegments = subpath.Write(context, hasSubpath || isStroke == false);
				}

				// The clipping operator is emitted before the painting operator, the order PDF
				// requires for a clip to take effect.
				if (PdfRenderingModeHelper.IsSet(renderingModes, PdfRenderingModes.Clip))
				{
					switch (pathContent.clipRule)
					{
						case PdfFillRule.NonzeroWindingNumber:
							context.IntersectClippingPath();
							break;

						case PdfFillRule.EvenOdd:
							context.IntersectClippingPathEvenOdd();
							break;
					}
				}

				if (PdfRenderingModeHelper.IsSet(renderingModes, PdfRenderingModes.Fill | PdfRenderingModes.Stroke))
				{
					switch (pathContent.fillRule)
					{
						case PdfFillRule.NonzeroWindingNumber:
							// Close variants are chosen only when the last subpath is closed and
							// had no null segments.
							if (subpath.IsClosed && hasNullSegments == false)
							{
								context.CloseFillStrokePath();
							}
							else
							{
								context.FillStrokePath();
							}
							break;

						case PdfFillRule.EvenOdd:
							if (subpath.IsClosed && hasNullSegments == false)
							{
								context.CloseFillStrokePathEvenOdd();
							}
							else
							{
								context.FillStrokePathEvenOdd();
							}
							break;
					}
				}
				else if (isStroke)
				{
					if (subpath.IsClosed && hasNullSegments == false)
					{
						context.CloseStrokePath();
					}
					else
					{
						context.StrokePath();
					}
				}
				else if (PdfRenderingModeHelper.IsSet(renderingModes, PdfRenderingModes.Fill))
				{
					switch (pathContent.fillRule)
					{
						case PdfFillRule.NonzeroWindingNumber:
							context.FillPath();
							break;

						case PdfFillRule.EvenOdd:
							context.FillPathEvenOdd();
							break;
					}
				}
				else
				{
					// With no fill or stroke, EndPath finishes the path without painting, which is
					// what a clip-only path needs.
					context.EndPath();
				}
			}
		}

		private void WriteImage(PdfImageContent image)
		{
			WriteVisual(image);

			// Inline images use PaintInline; any other image is cast to PdfExternalObject and
			// painted by reference.
			if (image.isInline)
			{
				context.PaintInline(image.image);
			}
			else
			{
				context.Paint((PdfExternalObject)image.image);
			}
		}

		private void WriteForm(PdfFormContent form)
		{
			WriteVisual(form);

			context.Paint(form.externalObject);
		}

		private void WriteShading(PdfShadingContent shading)
		{
			WriteVisual(shading);

			context.Paint(shading.shading);
		}

		/// <summary>
		/// The group's transform is written outside the save, then its elements are written
		/// recursively between Push and Pop.
		/// </summary>
		private void WriteGroup(PdfContentGroup group)
		{
			WriteTransform(ref group.transform);
			context.SaveGraphicsState();

			PdfContentFormatData formatData = FormatData;
			Push(group);
			WriteElements(group.Elements);
			Pop();
			// Reassigning the saved format data makes the tracked format match again the state
			// that RestoreGraphicsState brings back.
			this.formatData = formatData;

			context.RestoreGraphicsState();
		}

		private void WriteMark(PdfContentMark mark)
		{
			switch (mark.MarkType)
			{
				case PdfContentMarkType.Start:
					// Null or empty properties select the tag-only form of the operator.
					if (mark.properties == null || mark.properties.IsEmpty)
					{
						context.BeginMarkedContent(mark.tag);
					}
					else
					{
						context.BeginMarkedContent(mark.tag, mark.properties);
					}

					markDepth++;

					if (contextState == PdfContentContextState.TextObject)
					{
						// The in-text depth is counted so WriteText can close any marks still open
						// before EndText.
						textInterpreter.markDepth++;
					}

					break;

				case PdfContentMarkType.End:
					if (markDepth > 0)
					{
						markDepth--;

						if (contextState == PdfContentContextState.TextObject)
						{
							textInterpreter.markDepth--;
						}

						context.EndMarkedContent();
					}
					break;

				case PdfContentMarkType.Point:
					if (mark.properties == null || mark.properties.IsEmpty)
					{
						context.MarkContentPoint(mark.tag);
					}
					else
					{
						context.MarkContentPoint(mark.tag, mark.properties);
					}
					break;
			}
		}

		private void WriteVisual(PdfVisualContentElement visual)
		{
			WriteTransform(ref visual.transform);
			WriteContentFormat(visual);
		}

		/// <summary>
		/// Only a change is written. The current transform is inverted and the element's transform
		/// prepended, so concatenating the result yields the element's transform. From
		/// translate(10,0) to translate(30,5), the emitted matrix is translate(20,5). If inversion
		/// fails, nothing is emitted, but the element's transform is still recorded.
		/// </summary>
		private void WriteTransform(ref PdfMatrix elementTransform)
		{
			if (transform.Equals(ref elementTransform) == false)
			{
				if (transform.Invert())
				{
					transform.Prepend(ref elementTransform);

					context.ConcatTransform(transform.m11, transform.m12, transform.m21, transform.m22, transform.offsetX,
						transform.offsetY);
				}

				transform = elementTransform;
			}
		}

		private void WriteContentFormat(PdfVisualContentElement element)
		{
			// Hands this interpreter's tracked state, the element's format types and data, and the
			// shared state cache to PdfFormatHelper.
			PdfFormatHelper.WriteContentFormat(this, element.FormatTypes, ref element.formatData, context, preferOperators, graphicsStateCache);
		}
	}
}
