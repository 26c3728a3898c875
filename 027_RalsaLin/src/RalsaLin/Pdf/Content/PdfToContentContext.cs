/*
 * Serializes a content element collection into operator calls on an IPdfContentContext. It relies
 * on the interpreter base's current transform, format data and context state so it emits only what
 * differs from the previous element. Elements are grouped into graphics objects. Text groups are
 * wrapped in a text object, paths are emitted subpath by subpath followed by clip and paint
 * operators, and groups are wrapped in a save/restore. Marked-content nesting is counted across
 * the whole write so unmatched end marks are dropped and marks opened inside a text object are
 * closed before it ends. One graphics-state cache is shared by all format writes of this instance.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Pdf.Content.Marked;
using RalsaLin.Pdf.Content.Text;

namespace RalsaLin.Pdf.Content
{
    internal sealed class PdfToContentContext : PdfContentInterpreter
	{
		#region Fields

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private readonly IPdfContentContext context;

		/// <summary>
		/// Passed unchanged to PdfFormatHelper.WriteContentFormat on every format write.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private readonly bool preferOperators;

		/// <summary>
		/// Number of marked-content sections opened and not yet closed by this writer. End marks
		/// arriving while it is zero produce no output.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private int markDepth;

		/// <summary>
		/// Uses PdfGraphicsStateComparer, so graphics states that compare equal share one entry for
		/// as long as this writer lives.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private readonly System.Collections.Generic.IDictionary<PdfGraphicsState, PdfGraphicsState> graphicsStateCache =
			new System.Collections.Generic.Dictionary<PdfGraphicsState, PdfGraphicsState>(PdfGraphicsStateComparer.Instance);

		/// <summary>
		/// Holds the previous text line matrix and the marked-content depth opened within the
		/// current text object.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private readonly PdfTextContentInterpreter textInterpreter = new PdfTextContentInterpreter();

		#endregion

		#region Constructors

		internal PdfToContentContext(PdfDocument document, PdfContentElementCollection elements, IPdfContentContext context, bool preferOperators = true)
			: base(document, null, elements)
		{
			this.context = context;
			this.preferOperators = preferOperators;
		}

		#endregion

		#region Methods

		#region Write

		public void WriteElements(PdfContentElementCollection elements)
		{
			elements.ResetVersion();
			foreach (PdfContentElementGroup graphicsObject in elements.GetGraphicsObjects())
			{
				switch (graphicsObject.GraphicsObjectType)
				{
					case PdfContentElementType.Text:
						WriteText(graphicsObject);
						break;
					case PdfContentElementType.Path:
						WritePath(graphicsObject);
						break;
					case PdfContentElementType.Image:
						WriteImage((PdfImageContent)graphicsObject.Single);
						break;
					case PdfContentElementType.Form:
						WriteForm((PdfFormContent)graphicsObject.Single);
						break;
					case PdfContentElementType.Shading:
						WriteShading((PdfShadingContent)graphicsObject.Single);
						break;
					case PdfContentElementType.Group:
						WriteGroup((PdfContentGroup)graphicsObject.Single);
						break;
					case PdfContentElementType.Mark:
						WriteMark((PdfContentMark)graphicsObject.Single);
						break;
				}
			}
		}

		private void WriteText(PdfContentElementGroup text)
		{
			// The first text element's transform is written before BeginText, since the PDF format
			// does not allow transform concatenation inside a text object.
			WriteTransform(ref text.FirstText.transform);
			context.BeginText();
			// Switching the state lets WriteMark also count marks opened inside this text object.
			contextState = PdfContentContextState.TextObject;
			textInterpreter.Begin();
			foreach (PdfContentElement element in text)
			{
				switch (element.ElementType)
				{
					case PdfContentElementType.Text:
						var textElement = (PdfTextContent)element;
						WriteTextSegment(textElement, textElement.encodedText);
						break;
					case PdfContentElementType.Mark:
						WriteMark((PdfContentMark)element);
						break;
				}
			}
			// Marks still open from inside the text object are closed before EndText so no marked
			// section straddles the text object boundary. Both counters drop together to stay in
			// step.
			while (textInterpreter.markDepth > 0)
			{
				markDepth--;
				textInterpreter.markDepth--;
				context.EndMarkedContent();
			}
			contextState = PdfContentContextState.PageDescriptionLevel;
			context.EndText();
		}
		private void WriteTextSegment(PdfTextContent text, PdfEncodedContentString value)
		{
			PdfPoint displacement;
			// The compact line operators are used only when TryGetDisplacement succeeds and both
			// offsets equal their rounded values. Any other change in the text matrix takes the
			// full SetTextTransform path.
			if (textInterpreter.lineTransform.TryGetDisplacement(ref text.textTransform, out displacement) &&
				displacement.X == PdfDoubleComparer.Default.Round(displacement.X) &&
				displacement.Y == PdfDoubleComparer.Default.Round(displacement.Y))
			{
				var linePosition = displacement;
				PdfTextFormatData textFormat = text.formatData.Text;
				double wordSpacing,
					characterSpacing,
					leading;
				leading = textFormat.Leading;
				switch (value.ValueOrEmpty.ObjectType)
				{
					case RalsaLin.Pdf.Objects.PdfBasicObjectType.String:
                        // Aggiunta la condizione controllando che la linea di testo venga inserita nella medesima posizione
                        // della precedente

						if (PdfDoubleComparer.Default.Equals(linePosition.Y, -leading))
						{ // Inline
							if (PdfDoubleComparer.Default.Equals(linePosition.X, 0)) // Same line
							{
							    // The SetText spacing helpers report whether a spacing changed.
							    // When only one changed, that one is reset to its old value so
							    // WriteContentFormat still writes it, and the plain ShowTextLine
							    // is used. When both changed, the combined ShowTextLine carries
							    // both values.
							    double oldCharacterSpacing = formatData.Text.CharacterSpacing;
							    double oldWordSpacing = formatData.Text.WordSpacing;
                                characterSpacing = textFormat.CharacterSpacing;
                                wordSpacing = textFormat.WordSpacing;
                                var setCharacterSpacing = PdfFormatHelper.SetTextCharacterSpacing(this, characterSpacing, textFormat.IsSet(PdfTextFormatData.Entries.CharacterSpacing));
                                var setWordSpacing = PdfFormatHelper.SetTextWordSpacing(this, wordSpacing, textFormat.IsSet(PdfTextFormatData.Entries.WordSpacing));
								if (setCharacterSpacing && setWordSpacing)
								{
									WriteContentFormat(text);
									context.ShowTextLine(wordSpacing, characterSpacing, value);
								} else if (setCharacterSpacing)
                                {
                                    formatData.Text.CharacterSpacing = oldCharacterSpacing;
                                    WriteContentFormat(text);
                                    context.ShowTextLine(value);
                                }
							    else if (setWordSpacing)
							    {
							        formatData.Text.WordSpacing = oldWordSpacing;
							        WriteContentFormat(text);
							        context.ShowTextLine(value);
							    }
							    else
							    {
							        WriteContentFormat(text);
							        context.ShowTextLine(value);
							    }
							}
							else if (PdfFormatHelper.SetTextLeading(this, leading, textFormat.IsSet(PdfTextFormatData.Entries.Leading)))
							{ // Inline setting leading
								WriteContentFormat(text);
								context.BeginTextLineSetLeading(linePosition);
								context.ShowText(value);
							}
							else
							{
								WriteContentFormat(text);
								context.BeginTextLine(linePosition);
								context.ShowText(value);
							}
						}
						else // Move to new line
						{
							// Any other vertical offset is written as an explicit move by the
							// displacement.
							WriteContentFormat(text);
							context.BeginTextLine(linePosition);
							context.ShowText(value);
						}
						break;
					case RalsaLin.Pdf.Objects.PdfBasicObjectType.Array:
						if (PdfDoubleComparer.Default.Equals(linePosition.Y, -leading))
						{ // Inline
							if (PdfDoubleComparer.Default.Equals(linePosition.X, 0)) // Same line
							{
								// Kerned arrays have no show-on-next-line form, so the move and
								// the show are written as separate calls.
								WriteContentFormat(text);
								context.BeginTextLine();
								context.ShowKernedText(value);
							}
							else if (PdfFormatHelper.SetTextLeading(this, leading, textFormat.IsSet(PdfTextFormatData.Entries.Leading))) // Inline setting leading
							{
								WriteContentFormat(text);
								context.BeginTextLineSetLeading(linePosition);
								context.ShowKernedText(value);
							}
							else
							{
								WriteContentFormat(text);
								context.BeginTextLine(linePosition);
								context.ShowKernedText(value);
							}
						}
						else // Move to new line
						{
							WriteContentFormat(text);
							context.BeginTextLine(linePosition);
							context.ShowKernedText(value);
						}
						break;
				}
			}
			else //-> Text transformation
			{
				WriteContentFormat(text);
				SetTextTransform(ref text.textTransform);
				// The encoded value chooses its own show operator after the full text matrix is
				// set.
				value.Show(context);
			}
			// The stored matrix is the reference for the next segment's displacement test.
			textInterpreter.lineTransform = text.textTransform;
		}

		private void SetTextTransform(ref PdfMatrix matrix)
		{
			context.SetTextTransform(
				matrix.m11, matrix.m12,
				matrix.m21, matrix.m22,
				matrix.offsetX, matrix.offsetY);
		}

		private void WritePath(PdfContentElementGroup path)
		{
			System.Collections.Generic.IEnumerator<PdfSubpath> _enumerator = path.GetSubpaths().GetEnumerator();
			// An empty subpath sequence writes nothing, not even the element's transform or
			// format.
			if (_enumerator.MoveNext())
			{
				PdfPathContent pathElement = (PdfPathContent)path.Start;
				WriteVisual(pathElement);
				PdfRenderingModes renderingModes = pathElement.renderingModes;
				bool drawBorder = PdfRenderingModeHelper.IsSet(renderingModes, PdfRenderingModes.Stroke);
				bool move = true;
				bool hasCurves = false;
				PdfSubpath subpath = null; // Get last one
				// After the loop, subpath and hasCurves describe the last subpath. The flag passed
				// to Write is false only for the last subpath of a stroked path.
				while (move)
				{
					subpath = _enumerator.Current;
					move = _enumerator.MoveNext();
					hasCurves = subpath.Write(context, move || !drawBorder);
				}
				// The clipping operator is written before the painting operator, the order the PDF
				// format requires.
				if (PdfRenderingModeHelper.IsSet(renderingModes, PdfRenderingModes.Clip))
				{
					switch (pathElement.clipRule)
					{
						case PdfFillRule.NonzeroWindingNumber:
							context.IntersectClippingPath();
							break;
						case PdfFillRule.EvenOdd:
							context.IntersectClippingPathEvenOdd();
							break;
					}
				}
				// Handles the case where fill and stroke both apply. The branches below cover
				// stroke only, fill only, and neither.
				if (PdfRenderingModeHelper.IsSet(renderingModes, PdfRenderingModes.Fill | PdfRenderingModes.Stroke))
				{
					switch (pathElement.fillRule)
					{
						case PdfFillRule.NonzeroWindingNumber:
							// The close-and-paint form is chosen only when the last subpath is
							// closed and has no curves.
							if (subpath.IsClosed && !hasCurves)
							{
								context.CloseFillStrokePath();
							}
							else
							{
								context.FillStrokePath();
							}
							break;
						case PdfFillRule.EvenOdd:
							if (subpath.IsClosed && !hasCurves)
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
				else if (drawBorder)
				{
					if (subpath.IsClosed && !hasCurves)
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
					switch (pathElement.fillRule)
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
					// With no paint mode, the path is ended without painting, which still applies
					// a clip set just above.
					context.EndPath();
				}
			}
		}

		private void WriteImage(PdfImageContent image)
		{
			WriteVisual(image);
			// Inline images go through PaintInline. Otherwise the image is cast to an external
			// object and painted by reference.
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

		private void WriteGroup(PdfContentGroup group)
		{
			// The group's transform is written before the save, so it is part of the state the
			// save captures.
			WriteTransform(ref group.transform);
			context.SaveGraphicsState();
			// The format snapshot is restored after Pop so the tracked format matches the graphics
			// state that RestoreGraphicsState brings back.
			var formatData = FormatData;
			Push(group);
			WriteElements(group.Elements);
			Pop();
			this.formatData = formatData;
			context.RestoreGraphicsState();
		}

		private void WriteMark(PdfContentMark mark)
		{
			switch (mark.MarkType)
			{
				case PdfContentMarkType.Point:
					// Properties are written only when present and non-empty. Otherwise the
					// tag-only form is used.
					if (mark.properties == null || mark.properties.IsEmpty)
					{
						context.MarkContentPoint(mark.tag);
					}
					else
					{
						context.MarkContentPoint(mark.tag, mark.properties);
					}
					break;
				case PdfContentMarkType.Start:
					if (mark.properties == null || mark.properties.IsEmpty)
					{
						context.BeginMarkedContent(mark.tag);
					}
					else
					{
						context.BeginMarkedContent(mark.tag, mark.properties);
					}
					// Every start raises markDepth, and also the text interpreter's depth while
					// inside a text object, so WriteText can close those marks.
					markDepth++;
					if (contextState == PdfContentContextState.TextObject)
					{
						textInterpreter.markDepth++;
					}
					break;
				case PdfContentMarkType.End:
					if (markDepth > 0) // To avoid invalid PDFs, but it could occur if the loaded content has ending marks but not starting ones
					{
						markDepth--;
						if (contextState == PdfContentContextState.TextObject)
						{
							textInterpreter.markDepth--;
						}
						context.EndMarkedContent();
					}
					break;
			}
		}

		private void WriteVisual(PdfVisualContentElement visual)
		{
			WriteTransform(ref visual.transform);
			WriteContentFormat(visual);
		}
		private void WriteTransform(ref PdfMatrix elementTransform)
		{
			// Nothing is written when the element's matrix equals the tracked one.
			if (!transform.Equals(ref elementTransform))
			{
				// If the current matrix inverts, the inverse is combined with the new matrix and
				// the product is concatenated. For example, going from translation (10, 0) to
				// translation (30, 0) writes a translation of (20, 0). If it does not invert, no
				// operator is written, but the tracked matrix is still replaced.
				if (transform.Invert()) // To prevent determinant NaN value
				{
					transform.Prepend(ref elementTransform);
					context.ConcatTransform(
						transform.m11, transform.m12,
						transform.m21, transform.m22,
						transform.offsetX, transform.offsetY);
				}
				transform = elementTransform;
            }
		}

        private void WriteContentFormat(PdfVisualContentElement element)
		{
			PdfFormatHelper.WriteContentFormat(
				this,
				element.FormatTypes,
				ref element.formatData,
				context,
				preferOperators,
				graphicsStateCache);
		}

		#endregion

		#endregion
	}

}
