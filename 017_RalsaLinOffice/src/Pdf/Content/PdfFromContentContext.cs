/*
 * Builds an element tree from the operators of a PDF content stream: state operators update the
 * format data, transform, path or text state, and painting and showing operators add path, text,
 * image, shading, form or mark elements to the current element collection. Saving the graphics
 * state pushes a group that records the transform and format data in force at that moment, and
 * restoring it pops the group. Subpaths build up until a painting operator flushes them, and they
 * merge into the previous path when its rendering matches. Text positions are advanced lazily,
 * from the displacement of the last text element. Disposing unwinds groups still open and raises
 * DisposeRequested.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Content.Colors;
using RalsaLin.Office.Pdf.Content.Marked;
using RalsaLin.Office.Pdf.Content.Patterns;
using RalsaLin.Office.Pdf.Content.Text;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Office.Pdf.Content
{
    /// <summary>
    /// Receives interpreter callbacks in stream order, so the path and text fields below are only
    /// meaningful between the matching begin and end operators.
    /// </summary>
    internal sealed class PdfFromContentContext : PdfContentInterpreter, IPdfContentContext, IDisposable
    {
        /// <summary>
        /// The content being built; stored at construction and not read again within this class.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfContent content;

        /// <summary>
        /// Text matrix: the position of the next glyph, moved by positioning operators and kerning.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfMatrix textTransform;

        /// <summary>
        /// Text line matrix: the start of the current line; line operators translate it and then
        /// copy it into textTransform.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfMatrix textLineTransform;

        /// <summary>
        /// True when textTransform already holds the position for the next string. False right
        /// after a string is added, meaning the position must first be advanced past that string's
        /// displacement.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool isTextTransformSet;

        /// <summary>
        /// Makes Dispose run its work once; later calls return immediately.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool isDisposed;

        /// <summary>
        /// Finished subpaths of the path under construction; null while no path object is open,
        /// which is how BeginSubpath detects the first subpath.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private List<PdfSubpath> currentSubpaths;

        /// <summary>
        /// Subpath being extended by line and curve segments; committed to currentSubpaths only if
        /// it has output.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfSubpath currentSubpath;

        /// <summary>
        /// Fill rule set by the even-odd clip operator and applied to the path flushed by the next
        /// painting operator.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFillRule currentPathClipRule;

        /// <summary>
        /// Clip flag set by the clip operators and ORed into the rendering modes of the next
        /// painting operator, so "W n" still produces a clipping path.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfRenderingModes currentPathRenderingModes;

        internal PdfFromContentContext(PdfDocument document, PdfContentFormatData formatData, PdfContentElementCollection elements, PdfContent content)
            : base(document, formatData, elements)
        {
            this.content = content;
        }

        #region Graphics State

        /// <summary>
        /// Each setter passes true as the last argument to PdfFormatHelper; SetGraphicsState
        /// applies a whole graphics state dictionary instead.
        /// </summary>
        public void SetLineWidth(double lineWidth) => PdfFormatHelper.SetStrokeWidth(this, lineWidth, true);

        public void SetLineCap(PdfLineCap lineCap) => PdfFormatHelper.SetStrokeLineCap(this, lineCap, true);

        public void SetLineJoin(PdfLineJoin lineJoin) => PdfFormatHelper.SetStrokeLineJoin(this, lineJoin, true);

        public void SetLineMiterLimit(double miterLimit) => PdfFormatHelper.SetStrokeMiterLimit(this, miterLimit, true);

        public void SetLineDashPattern(PdfLineDashPattern dashPattern) => PdfFormatHelper.SetStrokeDashPattern(this, dashPattern, true);

        public void SetColorRenderingIntent(PdfColorRenderingIntent intent) => PdfFormatHelper.SetDeviceIndependentRenderingIntent(this, intent, true);

        public void SetLineFlatness(double flatness) => PdfFormatHelper.SetDeviceDependentFlatness(this, flatness, true);

        public void SetGraphicsState(PdfGraphicsState state) => PdfFormatHelper.SetGraphicsStateEntries(this, state);

        #endregion

        #region Graphics State Operators

        /// <summary>
        /// Opens a group that captures the current format data and transform, then makes it the
        /// target for new elements.
        /// </summary>
        public void SaveGraphicsState()
        {
            PdfContentGroup group = elements.AddGroup(FormatData);
            group.transform = transform;
            Push(group);
        }

        /// <summary>
        /// Pops the innermost group and puts back the format data it captured, which undoes every
        /// state change made inside it.
        /// </summary>
        public void RestoreGraphicsState()
        {
            PdfContentGroup group = Pop();

            // The format data is managed manually in the case of groups
            formatData = group.formatData;

            // The popped group's elements have their version reset, and a group that received no
            // elements is dropped so that an empty q/Q pair leaves no trace.
            group.Elements.ResetVersion();
            if (group.Elements.Count == 0) elements.Remove(group);
        }

        /// <summary>
        /// Builds the cm matrix and prepends it, so the new matrix acts before the existing
        /// transform.
        /// </summary>
        public void ConcatTransform(double m11, double m12, double m21, double m22, double offsetX, double offsetY)
        {
            PdfMatrix matrix = new(m11, m12, m21, m22, offsetX, offsetY);
            transform.Prepend(ref matrix);
        }

        #endregion

        #region Path Construction Operators

        /// <summary>
        /// Starts a path object and its list on the first subpath; on later subpaths it commits the
        /// subpath that was in progress.
        /// </summary>
        private void BeginSubpath()
        {
            if (currentSubpaths is null)
            {
                contextState = PdfContentContextState.PathObject;
                currentSubpaths = [];
            }
            else EndSubpath();
        }

        /// <summary>
        /// Subpaths without output, such as a lone move, are dropped.
        /// </summary>
        private void EndSubpath()
        {
            if (currentSubpath.HasOutput) currentSubpaths.Add(currentSubpath);
        }

        public void BeginSubpath(PdfPoint startPoint)
        {
            BeginSubpath();
            currentSubpath = new() { StartPoint = startPoint };
        }

        /// <summary>
        /// Lines are ignored unless a path object is open, so a line with no preceding move adds
        /// nothing.
        /// </summary>
        public void AppendLine(PdfPoint endPoint)
        {
            if (contextState == PdfContentContextState.PathObject) currentSubpath.Segments.Add(new(endPoint));
        }

        public void AppendBezier(PdfPoint controlPoint1, PdfPoint controlPoint2, PdfPoint endPoint) => currentSubpath.Segments.Add(new(controlPoint1, controlPoint2, endPoint));

        /// <summary>
        /// The v form: the first control point is the current end point of the subpath.
        /// </summary>
        public void AppendBezier1(PdfPoint controlPoint2, PdfPoint endPoint) => currentSubpath.Segments.Add(new(currentSubpath.EndPoint, controlPoint2, endPoint));

        /// <summary>
        /// The y form: the second control point coincides with the end point.
        /// </summary>
        public void AppendBezier2(PdfPoint controlPoint1, PdfPoint endPoint) => currentSubpath.Segments.Add(new(controlPoint1, endPoint, endPoint));

        /// <summary>
        /// After closing, a fresh subpath starts at the same start point, because closing returns
        /// the current point there.
        /// </summary>
        public void CloseSubpath()
        {
            if (contextState == PdfContentContextState.PathObject)
            {
                currentSubpath.IsClosed = true;
                EndSubpath();
                currentSubpath = new() { StartPoint = currentSubpath.StartPoint };
            }
        }

        /// <summary>
        /// The rectangle is committed as a whole subpath at once. The empty subpath that follows
        /// keeps currentSubpath non-null for later segments and for EndPath.
        /// </summary>
        public void AppendRectangle(PdfPoint startPoint, double horizontalOffset, double verticalOffset)
        {
            BeginSubpath();
            currentSubpaths.Add(new(startPoint, horizontalOffset, verticalOffset));
            currentSubpath = new() { StartPoint = startPoint };
        }

        #endregion

        #region Path Painting Operators

        /// <summary>
        /// Each painting operator maps onto EndPath through a combination of rendering modes, fill
        /// rule and close flag; the "Close" variants close the final subpath first.
        /// </summary>
        public void StrokePath() => EndPath(PdfRenderingModes.Stroke);

        public void CloseStrokePath() => EndPath(PdfRenderingModes.Stroke, isClosed: true);

        public void FillPath() => EndPath(PdfRenderingModes.Fill);

        [Obsolete("Use FillPath instead.")]
        public void FillPathObsolete() => EndPath(PdfRenderingModes.Fill);

        public void FillPathEvenOdd() => EndPath(PdfRenderingModes.Fill, PdfFillRule.EvenOdd);

        public void FillStrokePath() => EndPath(PdfRenderingModes.Fill | PdfRenderingModes.Stroke);

        public void FillStrokePathEvenOdd() => EndPath(PdfRenderingModes.Fill | PdfRenderingModes.Stroke, PdfFillRule.EvenOdd);

        public void CloseFillStrokePath() => EndPath(PdfRenderingModes.Fill | PdfRenderingModes.Stroke, isClosed: true);

        public void CloseFillStrokePathEvenOdd() => EndPath(PdfRenderingModes.Fill | PdfRenderingModes.Stroke, PdfFillRule.EvenOdd, true);

        /// <summary>
        /// The n operator: with no pending clip, the modes stay None and the collected subpaths are
        /// discarded.
        /// </summary>
        public void EndPath() => EndPath(PdfRenderingModes.None);

        private void EndPath(PdfRenderingModes renderingModes, PdfFillRule fillRule = PdfFillRule.NonzeroWindingNumber, bool isClosed = false)
        {
            // No path object is open, so there is nothing to paint.
            if (contextState == PdfContentContextState.PageDescriptionLevel) return;

            // The flag on the last subpath is overwritten: true for closing operators and false
            // otherwise.
            currentSubpath.IsClosed = isClosed;
            EndSubpath();

            if (currentSubpaths.Count > 0)
            {
                PdfContentFormatData formatData = FormatData;
                // Adds the clip flag left by W or W* to the painting modes.
                renderingModes |= currentPathRenderingModes;

                // When the previous path has the same format, transform, modes and rules, its
                // subpaths are extended instead of adding a new element. For example, two
                // rectangles each stroked with identical state become one path.
                PdfPathContent lastPath = elements.LastPath;
                if (lastPath?.EqualsRendering(formatData, ref transform, renderingModes, fillRule, currentPathClipRule) == true)
                {
                    lastPath.Subpaths.AddRange(currentSubpaths);
                }
                else if (renderingModes != PdfRenderingModes.None)
                {
                    PdfPathContent path = elements.AddPath(currentSubpaths, formatData, renderingModes, fillRule, currentPathClipRule);
                    path.transform = transform;
                }
            }

            // Clears all path state, including the pending clip, so the next path starts clean at
            // page level.
            currentSubpaths = null;
            currentSubpath = null;
            currentPathClipRule = PdfFillRule.NonzeroWindingNumber;
            currentPathRenderingModes = PdfRenderingModes.None;
            contextState = PdfContentContextState.PageDescriptionLevel;
        }

        #endregion

        #region Clipping Path Operators

        /// <summary>
        /// Only records the clip; the path itself is emitted by the painting operator that follows.
        /// </summary>
        public void IntersectClippingPath()
        {
            contextState = PdfContentContextState.ClippingPathObject;
            currentPathRenderingModes = PdfRenderingModes.Clip;
        }

        public void IntersectClippingPathEvenOdd()
        {
            contextState = PdfContentContextState.ClippingPathObject;
            currentPathClipRule = PdfFillRule.EvenOdd;
            currentPathRenderingModes = PdfRenderingModes.Clip;
        }

        #endregion

        #region Text Object Operators

        /// <summary>
        /// Both text matrices start at identity, and the position counts as set, so the first
        /// string is placed at the origin of text space.
        /// </summary>
        public void BeginText()
        {
            contextState = PdfContentContextState.TextObject;
            textTransform = textLineTransform = PdfMatrix.Identity;
            isTextTransformSet = true;
        }

        public void EndText()
        {
            // Outside a text object the matrices have no meaning and are cleared.
            textTransform = textLineTransform = default;

            contextState = PdfContentContextState.PageDescriptionLevel;
        }

        #endregion

        #region Text State Operators

        public void SetTextCharacterSpacing(double charSpace)
        {
            PdfFormatHelper.SetTextCharacterSpacing(this, charSpace, true);
        }

        public void SetTextWordSpacing(double wordSpace)
        {
            PdfFormatHelper.SetTextWordSpacing(this, wordSpace, true);
        }

        /// <summary>
        /// Tz is given in percent and stored as a factor; for example, 50 becomes 0.5.
        /// </summary>
        public void SetTextHorizontalScaling(double scale)
        {
            PdfFormatHelper.SetTextHorizontalScaling(this, scale / 100, true);
        }

        public void SetTextLeading(double leading)
        {
            PdfFormatHelper.SetTextLeading(this, leading, true);
        }

        public void SetTextFont(PdfBasicFont font, double size)
        {
            PdfFormatHelper.SetTextFont(this, font, size, true);
        }

        public void SetTextRenderingMode(PdfRenderingMode render)
        {
            PdfFormatHelper.SetTextRenderingMode(this, render, true);
        }

        public void SetTextRise(double rise)
        {
            PdfFormatHelper.SetTextRise(this, rise, true);
        }

        #endregion

        #region Text Positioning Operators

        /// <summary>
        /// Td moves the line start by the offset, and the glyph position then jumps to the new line
        /// start.
        /// </summary>
        public void BeginTextLine(PdfPoint currentLineOffset)
        {
            textLineTransform.Translate(currentLineOffset);
            textTransform = textLineTransform;
            isTextTransformSet = true;
        }

        public void BeginTextLineSetLeading(PdfPoint currentLineOffset)
        {
            // TD also sets leading to the negated vertical offset; for example, an offset of (0,
            // -14) gives a leading of 14.
            PdfFormatHelper.SetTextLeading(this, -currentLineOffset.Y, true);

            textLineTransform.Translate(currentLineOffset);
            textTransform = textLineTransform;
            isTextTransformSet = true;
        }

        public void SetTextTransform(double m11, double m12, double m21, double m22, double offsetX, double offsetY)
        {
            textTransform = textLineTransform = new(m11, m12, m21, m22, offsetX, offsetY);
            isTextTransformSet = true;
        }

        /// <summary>
        /// Leading from the current text format, read by the next-line operators.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double TextLeading => formatData.Text.Leading;

        /// <summary>
        /// T* moves the line start down by the leading.
        /// </summary>
        public void BeginTextLine()
        {
            textLineTransform.TranslateVertical(-TextLeading);
            textTransform = textLineTransform;

            isTextTransformSet = true;
        }

        #endregion

        #region Text Showing Operators

        public void ShowText(PdfEncodedContentString @string) => AppendText(@string);

        /// <summary>
        /// The ' operator: moves to the next line as T* does, then shows the string.
        /// </summary>
        public void ShowTextLine(PdfEncodedContentString @string)
        {
            textLineTransform.TranslateVertical(-TextLeading);
            textTransform = textLineTransform;

            isTextTransformSet = true;

            AppendText(@string);
        }

        /// <summary>
        /// The " operator sets word and character spacing first, so the string is shown with the
        /// new values.
        /// </summary>
        public void ShowTextLine(double wordSpace, double charSpace, PdfEncodedContentString @string)
        {
            PdfFormatHelper.SetTextWordSpacing(this, wordSpace, true);
            PdfFormatHelper.SetTextCharacterSpacing(this, charSpace, true);

            textLineTransform.TranslateVertical(-TextLeading);
            textTransform = textLineTransform;

            isTextTransformSet = true;

            AppendText(@string);
        }

        /// <summary>
        /// TJ: a plain string is shown as-is. An array holding a single element is treated as a
        /// pure position adjustment, and any other array is added whole as text. Other object types
        /// add nothing.
        /// </summary>
        public void ShowKernedText(PdfEncodedContentString @string)
        {
            PdfBasicObject value = @string.ValueOrEmpty;
            switch (value.ObjectType)
            {
                case PdfBasicObjectType.String:
                    AppendText(@string);
                    break;

                case PdfBasicObjectType.Array:
                    PdfArray array = (PdfArray)value;
                    if (array.Count == 1)
                    {
                        PdfTextFormatData format = formatData.Text;
                        // The position is still right after the previous string, so it is first
                        // advanced past that string before the adjustment is applied.
                        if (!isTextTransformSet)
                        {
                            PdfTextContent lastText = elements.LastText;
                            lastText.encodedText.AppendDisplacement(ref textTransform, lastText.formatData.Text);
                        }

                        // The adjustment is in thousandths of text space and is subtracted; for
                        // example, -250 at size 12 gives a delta of 3.
                        double delta = -((PdfNumber)array[0]).Value * format.Size * 0.001;

                        if (format.Font.IsVerticalWritingMode) textTransform.TranslateVertical(delta);
                        else
                        {
                            // Horizontal moves are scaled by horizontal scaling; the delta of 3 at
                            // scaling 0.5 becomes 1.5.
                            delta *= format.HorizontalScaling;
                            textTransform.TranslateHorizontal(delta);
                        }

                        // Marks the adjusted position as final, so the next string does not
                        // advance past the previous one again.
                        isTextTransformSet = true;
                    }
                    else
                    {
                        AppendText(@string);
                    }
                    break;
            }
        }

        private void AppendText(PdfEncodedContentString value)
        {
            // Empty strings neither add an element nor change the position state.
            if (value.IsEmpty) return;

            // Lazy advance: the previous text element moves textTransform by its own displacement,
            // using its own text format.
            if (!isTextTransformSet)
            {
                PdfTextContent lastText = elements.LastText;
                lastText.encodedText.AppendDisplacement(ref textTransform, lastText.formatData.Text);
                isTextTransformSet = true;
            }

            // The new element records the graphics transform and text matrix in force. The flag is
            // then cleared so the next string is placed after this one.
            PdfTextContent text = elements.AddText(value, FormatData);
            text.transform = transform;
            text.textTransform = textTransform;
            isTextTransformSet = false;
        }

        #endregion

        #region Type 3 Font Operators

        /// <summary>
        /// d0 and d1 only return to page level; the glyph width and bounds are not recorded.
        /// </summary>
        public void SetGlyphWidth(PdfPoint displacement) => contextState = PdfContentContextState.PageDescriptionLevel;

        public void SetGlyphWidth(PdfPoint displacement, PdfPoint lowerLeft, PdfPoint upperRight) => contextState = PdfContentContextState.PageDescriptionLevel;

        #endregion

        #region Color Operators

        public void SetLineColorSpace(PdfColorSpace colorSpace) => PdfFormatHelper.SetStrokeColorSpace(this, colorSpace, true);

        public void SetFillColorSpace(PdfColorSpace colorSpace) => PdfFormatHelper.SetFillColorSpace(this, colorSpace, true);

        /// <summary>
        /// The list overloads set only the color value for the current color space, optionally with
        /// a pattern. The gray, RGB and CMYK overloads set the device color space and value
        /// together.
        /// </summary>
        public void SetLineColor(IList<double> value) => PdfFormatHelper.SetStrokeColorValue(this, PdfColorValue.Create(value, default, false), true);

        public void SetLineColor(IList<double> value, PdfPattern pattern) => PdfFormatHelper.SetStrokeColorValue(this, PdfColorValue.Create(value, pattern, false), true);

        public void SetFillColor(IList<double> value) => PdfFormatHelper.SetFillColorValue(this, PdfColorValue.Create(value, default, false), true);

        public void SetFillColor(IList<double> value, PdfPattern pattern) => PdfFormatHelper.SetFillColorValue(this, PdfColorValue.Create(value, pattern, false), true);

        public void SetLineColor(double gray) => PdfFormatHelper.SetStrokeColor(this, new(PdfDeviceGrayColorSpace.Instance, new PdfColorValue1(gray)), true);

        public void SetFillColor(double gray) => PdfFormatHelper.SetFillColor(this, new(PdfDeviceGrayColorSpace.Instance, new PdfColorValue1(gray)), true);

        public void SetLineColor(double r, double g, double b) => PdfFormatHelper.SetStrokeColor(this, new(PdfDeviceRGBColorSpace.Instance, new PdfColorValue3(r, g, b)), true);

        public void SetFillColor(double r, double g, double b) => PdfFormatHelper.SetFillColor(this, new(PdfDeviceRGBColorSpace.Instance, new PdfColorValue3(r, g, b)), true);

        public void SetLineColor(double c, double m, double y, double k) => PdfFormatHelper.SetStrokeColor(this, new(PdfDeviceCMYKColorSpace.Instance, new PdfColorValue4(c, m, y, k)), true);

        public void SetFillColor(double c, double m, double y, double k) => PdfFormatHelper.SetFillColor(this, new(PdfDeviceCMYKColorSpace.Instance, new PdfColorValue4(c, m, y, k)), true);

        #endregion

        #region Shading Operators

        /// <summary>
        /// sh paints the shading directly, with the current format data and transform.
        /// </summary>
        public void Paint(PdfShading shading)
        {
            PdfShadingContent shadingContent = elements.AddShading(shading, FormatData);
            shadingContent.transform = transform;
        }

        #endregion

        #region Inline Image Operators

        public void PaintInline(PdfImage image)
        {
            // Inline image data is locked before it is added; the true argument marks the image as
            // inline.
            image.SetReadOnly();

            PdfContentFormatData formatData = FormatData;
            PdfImageContent imageContent = elements.AddImage(image, formatData, true);
            imageContent.transform = transform;
        }

        #endregion

        #region XObject Operators

        public void Paint(PdfExternalObject externalObject)
        {
            PdfContentFormatData formatData = FormatData;

            // Image XObjects become image elements; any other subtype is added as a form.
            if (externalObject.Subtype == PdfObjectType.Image)
            {
                PdfImageContent imageContent = elements.AddImage((PdfImage)externalObject, formatData, false);
                imageContent.transform = transform;
            }
            else
            {
                PdfContentBase formContent = elements.AddForm(externalObject, formatData);
                formContent.transform = transform;
            }
        }

        #endregion

        #region Marked Content Operators

        public void MarkContentPoint(PdfContentMarkTag tag)
        {
            PdfContentMark mark = elements.AddMark(PdfContentMarkType.Point);
            mark.tag = tag;
        }

        public void MarkContentPoint(PdfContentMarkTag tag, PdfContentMarkProperties properties)
        {
            PdfContentMark mark = elements.AddMark(PdfContentMarkType.Point);
            mark.tag = tag;
            mark.properties = GetMarkedContentProperties(properties);
        }

        public void BeginMarkedContent(PdfContentMarkTag tag)
        {
            PdfContentMark mark = elements.AddMark(PdfContentMarkType.Start);
            mark.tag = tag;
        }

        public void BeginMarkedContent(PdfContentMarkTag tag, PdfContentMarkProperties properties)
        {
            PdfContentMark mark = elements.AddMark(PdfContentMarkType.Start);
            mark.tag = tag;
            mark.properties = GetMarkedContentProperties(properties);
        }

        public void EndMarkedContent() => elements.AddMark(PdfContentMarkType.End);

        /// <summary>
        /// Only direct property dictionaries are locked. Named or indirect properties are returned
        /// as given.
        /// </summary>
        private static PdfContentMarkProperties GetMarkedContentProperties(PdfContentMarkProperties properties)
        {
            if (properties.source.ObjectType == PdfBasicObjectType.Dictionary && !properties.source.IsValueOfIndirect) properties.SetReadOnly();
            return properties;
        }

        #endregion

        #region Compatibility Operators

        public void BeginCompatibilitySection()
        {
        }

        public void EndCompatibilitySection()
        {
        }

        #endregion

        #region IPdfContentContext Members

        /// <summary>
        /// Asks subscribers for line info. With no subscriber the event args are never created, so
        /// the result is null.
        /// </summary>
        public PdfStreamLineInfo LineInfo
        {
            get
            {
                PdfStreamLineInfoRequestedEventArgs e = null;
                LineInfoRequested?.Invoke(this, e = new());
                return e?.LineInfo;
            }
        }

        public event EventHandler<PdfStreamLineInfoRequestedEventArgs> LineInfoRequested;

        public event EventHandler DisposeRequested;

        #endregion

        public void InvalidOperation(PdfBasicContentOperation operation, PdfInvalidContentOperationInfo details)
        {
        }

        public void UnknownOperation(string @operator, PdfBasicContentOperandList operands)
        {
        }

        public void BreakStream()
        {
        }

        public void Comment(string comment)
        {
        }

        /// <summary>
        /// Restores every group still open on the stack, so an unbalanced q still gets its format
        /// data back. It then resets the element version and notifies listeners.
        /// </summary>
        public void Dispose()
        {
            if (isDisposed) return;

            isDisposed = true;

            if (elements != null)
            {
                while (elements.parent.collection is not null) RestoreGraphicsState();

                elements.ResetVersion();
            }

            DisposeRequested?.Invoke(this, EventArgs.Empty);
        }
    }
}
