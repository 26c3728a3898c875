/*
 * Turns a stream of parsed content operators into a tree of content elements: groups, paths, text
 * runs, images, shadings, forms and marks. Each callback either updates the current format data
 * and transform, which every new element captures as it is added, or appends an element to the
 * current collection. Path operators collect subpaths in private fields until a painting operator
 * flushes them into a path element. Text operators track a text matrix and a line matrix, and the
 * gap after each run is applied only when the next run is added. Disposal closes any
 * graphics-state groups still open and then raises DisposeRequested.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Content.Marked;
using RalsaLin.Pdf.Content.Patterns;
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Content.Text.Shiftings;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Pdf.Content
{
    internal sealed class PdfFromContentContext : PdfContentInterpreter, IPdfContentContext, IDisposable
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfContent content;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfMatrix textTransform;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfMatrix textLineTransform;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool isTextTransformSet;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool isDisposed;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private List<PdfSubpath> currentSubpaths;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfSubpath currentSubpath;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFillRule currentPathClipRule;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfRenderingModes currentPathRenderingModes;

        internal PdfFromContentContext(PdfDocument document,
            PdfContentFormatData formatData,
            PdfContentElementCollection elements,
            PdfContent content) : base(document, formatData, elements)
        {
            this.content = content;
        }

        public void SetLineWidth(double lineWidth)
        {
            PdfFormatHelper.SetStrokeWidth(this, lineWidth, true);
        }

        public void SetLineCap(PdfLineCap lineCap)
        {
            PdfFormatHelper.SetStrokeLineCap(this, lineCap, true);
        }

        public void SetLineJoin(PdfLineJoin lineJoin)
        {
            PdfFormatHelper.SetStrokeLineJoin(this, lineJoin, true);
        }

        public void SetLineMiterLimit(double miterLimit)
        {
            PdfFormatHelper.SetStrokeMiterLimit(this, miterLimit, true);
        }

        public void SetLineDashPattern(PdfLineDashPattern dashPattern)
        {
            PdfFormatHelper.SetStrokeDashPattern(this, dashPattern, true);
        }

        public void SetColorRenderingIntent(PdfColorRenderingIntent intent)
        {
            PdfFormatHelper.SetDeviceIndependentRenderingIntent(this, intent, true);
        }

        public void SetLineFlatness(double flatness)
        {
            PdfFormatHelper.SetDeviceDependentFlatness(this, flatness, true);
        }

        public void SetGraphicsState(PdfGraphicsState state)
        {
            PdfFormatHelper.SetGraphicsStateEntries(this, state);
        }

        public void SaveGraphicsState()
        {
            // The new group captures the current format data and transform so RestoreGraphicsState
            // can bring the format data back when it pops the group.
            var group = elements.AddGroup(FormatData);
            group.transform = transform;
            Push(group);
        }

        public void RestoreGraphicsState()
        {
            var group = Pop();
            // Restores the format data saved when the group was pushed, undoing any state changes
            // made inside it.
            formatData = group.formatData;
            group.Elements.ResetVersion();
            // A save/restore pair that enclosed no drawing leaves an empty group behind, so it is
            // removed rather than kept in the tree.
            if (group.Elements.Count == 0)
            {
                elements.Remove(group);
            }
        }

        public void ConcatTransform(double m11, double m12, double m21, double m22, double offsetX, double offsetY)
        {
            var m = new PdfMatrix(m11, m12, m21, m22, offsetX, offsetY);
            // The operand matrix is prepended to the current transform, so it applies before the
            // existing transform, as concatenation requires.
            transform.Prepend(ref m);
        }

        /// <summary>
        /// Shared start of every subpath: the first call of a path switches to the path-object
        /// state and creates the list, and later calls flush the previous subpath.
        /// </summary>
        private void BeginSubpath()
        {
            if (currentSubpaths == null)
            {
                contextState = PdfContentContextState.PathObject;
                currentSubpaths = new List<PdfSubpath>();
            }
            else
            {
                EndSubpath();
            }
        }

        private void EndSubpath()
        {
            // A subpath with no output, such as a bare move, is dropped so that it never reaches
            // the path element.
            if (currentSubpath.HasOutput)
            {
                currentSubpaths.Add(currentSubpath);
            }
        }

        public void BeginSubpath(PdfPoint startPoint)
        {
            BeginSubpath();
            currentSubpath = new PdfSubpath
            {
                StartPoint = startPoint
            };
        }

        public void AppendLine(PdfPoint endPoint)
        {
            if (contextState == PdfContentContextState.PathObject)
            {
                currentSubpath.Segments.Add(new PdfLineSegment(endPoint));
            }
        }

        public void AppendBezier(PdfPoint controlPoint1, PdfPoint controlPoint2, PdfPoint endPoint)
        {
            currentSubpath.Segments.Add(new PdfLineSegment(controlPoint1, controlPoint2, endPoint));
        }

        /// <summary>
        /// Form whose first control point is the current point, so the subpath's end point stands
        /// in for it.
        /// </summary>
        public void AppendBezier1(PdfPoint controlPoint2, PdfPoint endPoint)
        {
            currentSubpath.Segments.Add(new PdfLineSegment(currentSubpath.EndPoint, controlPoint2, endPoint));
        }

        /// <summary>
        /// Form whose second control point coincides with the end point, so the end point is passed
        /// twice.
        /// </summary>
        public void AppendBezier2(PdfPoint controlPoint1, PdfPoint endPoint)
        {
            currentSubpath.Segments.Add(new PdfLineSegment(controlPoint1, endPoint, endPoint));
        }

        public void CloseSubpath()
        {
            if (contextState == PdfContentContextState.PathObject)
            {
                // After closing, a new empty subpath starts at the same start point, because
                // closing returns the current point to the subpath's start.
                currentSubpath.IsClosed = true;
                EndSubpath();
                currentSubpath = new PdfSubpath
                {
                    StartPoint = currentSubpath.StartPoint
                };
            }
        }

        public void AppendRectangle(PdfPoint startPoint, double horizontalOffset, double verticalOffset)
        {
            // Flushes any open subpath, then adds the rectangle as a complete subpath of its own;
            // the fresh subpath at the corner keeps later segments starting from there.
            BeginSubpath();
            currentSubpaths.Add(new PdfSubpath(startPoint, horizontalOffset, verticalOffset));
            currentSubpath = new PdfSubpath
            {
                StartPoint = startPoint
            };
        }

        public void StrokePath()
        {
            EndPath(PdfRenderingModes.Stroke);
        }

        public void CloseStrokePath()
        {
            EndPath(PdfRenderingModes.Stroke, isClosed: true);
        }

        public void FillPath()
        {
            EndPath(PdfRenderingModes.Fill);
        }

        [Obsolete("Use FillPath instead.")]
        public void FillPathObsolete()
        {
            EndPath(PdfRenderingModes.Fill);
        }

        public void FillPathEvenOdd()
        {
            EndPath(PdfRenderingModes.Fill, PdfFillRule.EvenOdd);
        }

        public void FillStrokePath()
        {
            EndPath(PdfRenderingModes.Fill | PdfRenderingModes.Stroke);
        }

        public void FillStrokePathEvenOdd()
        {
            EndPath(PdfRenderingModes.Fill | PdfRenderingModes.Stroke, PdfFillRule.EvenOdd);
        }

        public void CloseFillStrokePath()
        {
            EndPath(PdfRenderingModes.Fill | PdfRenderingModes.Stroke, isClosed: true);
        }

        public void CloseFillStrokePathEvenOdd()
        {
            EndPath(PdfRenderingModes.Fill | PdfRenderingModes.Stroke, PdfFillRule.EvenOdd, isClosed: true);
        }

        public void EndPath()
        {
            EndPath(PdfRenderingModes.None);
        }

        /// <summary>
        /// Common end of every painting operator: it closes the open subpath if asked, merges or
        /// adds the path element, and always clears the path state and returns to page level.
        /// </summary>
        private void EndPath(PdfRenderingModes renderingModes,
            PdfFillRule fillRule = PdfFillRule.NonzeroWindingNumber,
            bool isClosed = false)
        {
            // With no path open there are no subpaths to flush and currentSubpath may be null, so
            // the call does nothing.
            if (contextState == PdfContentContextState.PageDescriptionLevel)
            {
                return;
            }

            currentSubpath.IsClosed = isClosed;
            EndSubpath();
            if (currentSubpaths.Count > 0)
            {
                var formatData = FormatData;
                // A pending clip is folded in, so "clip then end path" gives Clip alone, and "clip
                // then fill" gives Fill plus Clip.
                renderingModes |= currentPathRenderingModes;
                var path = elements.LastPath;
                // When the previous element is a path with the same format, transform, modes and
                // rules, the subpaths are merged into it instead of creating another element.
                if (path?.EqualsRendering(formatData, ref transform, renderingModes, fillRule, currentPathClipRule)
                    == true)
                {
                    path.Subpaths.AddRange(currentSubpaths);
                }
                else if (renderingModes != PdfRenderingModes.None)
                {
                    var path1 = elements.AddPath(currentSubpaths, formatData, renderingModes, fillRule,
                        currentPathClipRule);
                    path1.transform = transform;
                }
            }

            currentSubpaths = null;
            currentSubpath = null;
            currentPathClipRule = PdfFillRule.NonzeroWindingNumber;
            currentPathRenderingModes = PdfRenderingModes.None;
            contextState = PdfContentContextState.PageDescriptionLevel;
        }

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

        public void BeginText()
        {
            contextState = PdfContentContextState.TextObject;
            // Both text matrices start as identity at the beginning of every text object, and the
            // flag is set because that origin is an explicit position.
            textLineTransform = textTransform = PdfMatrix.Identity;
            isTextTransformSet = true;
        }

        public void EndText()
        {
            // Outside a text object the matrices are cleared to the default value, not to
            // identity.
            textTransform = textLineTransform = default(PdfMatrix);
            contextState = PdfContentContextState.PageDescriptionLevel;
        }

        public void SetTextCharacterSpacing(double charSpace)
        {
            PdfFormatHelper.SetTextCharacterSpacing(this, charSpace, true);
        }

        public void SetTextWordSpacing(double wordSpace)
        {
            PdfFormatHelper.SetTextWordSpacing(this, wordSpace, true);
        }

        public void SetTextHorizontalScaling(double scale)
        {
            // The operand is a percentage, so 100 is stored as 1.0 and 50 as 0.5.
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

        public void BeginTextLine(PdfPoint currentLineOffset)
        {
            // The offset is applied to the line matrix, not to the current text matrix, so any
            // advance from runs on this line is discarded.
            textLineTransform.Translate(currentLineOffset);
            textTransform = textLineTransform;
            isTextTransformSet = true;
        }

        public void BeginTextLineSetLeading(PdfPoint currentLineOffset)
        {
            // Leading is taken as the negated vertical offset: an offset of (0, -14) sets the
            // leading to 14 before moving the line.
            PdfFormatHelper.SetTextLeading(this, -currentLineOffset.Y, true);
            textLineTransform.Translate(currentLineOffset);
            textTransform = textLineTransform;
            isTextTransformSet = true;
        }

        public void SetTextTransform(double m11, double m12, double m21, double m22, double offsetX,
            double offsetY)
        {
            textTransform = textLineTransform = new PdfMatrix(m11, m12, m21, m22, offsetX, offsetY);
            isTextTransformSet = true;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double TextLeading => formatData.Text.Leading;

        public void BeginTextLine()
        {
            // Moves down by one leading: with a leading of 14 the line matrix shifts by -14
            // vertically.
            textLineTransform.TranslateVertical(-TextLeading);
            textTransform = textLineTransform;
            isTextTransformSet = true;
        }

        public void ShowText(PdfEncodedContentString @string)
        {
            AppendText(@string);
        }

        public void ShowTextLine(PdfEncodedContentString @string)
        {
            textLineTransform.TranslateVertical(-TextLeading);
            textTransform = textLineTransform;
            isTextTransformSet = true;
            AppendText(@string);
        }

        /// <summary>
        /// Word and character spacing are set first, so the run shown on the new line already uses
        /// them.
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
        /// A plain string is shown as is; an array holding exactly one element is treated as a lone
        /// kerning number that only moves the text position, and any other array is passed on as
        /// text.
        /// </summary>
        public void ShowKernedText(PdfEncodedContentString @string)
        {
            var o = @string.ValueOrEmpty;
            switch (o.ObjectType)
            {
                case PdfBasicObjectType.String:
                    AppendText(@string);
                    break;

                case PdfBasicObjectType.Array:
                    var array = (PdfArray)o;
                    if (array.Count == 1)
                    {
                        var formatData = this.formatData.Text;
                        // A pending run is first moved past, as AppendText does.
                        if (!isTextTransformSet)
                        {
                            var lastText = elements.LastText;
                            lastText.encodedText.AppendDisplacement(ref textTransform, lastText.formatData.Text);
                        }
                        // The adjustment is in thousandths of text space and opposes the writing
                        // direction: -250 at size 12 gives -(250 × 12 × 0.001) = -3, wait, sign
                        // flipped gives -3 units for 250, and 3 units for -250.
                        var i = (-((PdfNumber)array[0]).Value * formatData.Size * 0.001);
                        if (formatData.Font.IsVerticalWritingMode)
                        {
                            textTransform.TranslateVertical(i);
                        }
                        else
                        {
                            // Horizontal shifts are scaled by horizontal scaling, so at 50%
                            // scaling the shift of 3 becomes 1.5; vertical shifts are not scaled.
                            i *= formatData.HorizontalScaling;
                            textTransform.TranslateHorizontal(i);
                        }

                        // Marks the matrix as explicitly positioned so the next text element keeps
                        // this shifted position, which already lies after the previous run.
                        isTextTransformSet = true;
                    }
                    else
                    {
                        AppendText(@string);
                    }

                    break;
            }
        }

        /// <summary>
        /// Adds one text run at the current text position and leaves the flag cleared, so the next
        /// run starts where this one ends.
        /// </summary>
        private void AppendText(PdfEncodedContentString value)
        {
            // An empty string adds nothing and leaves the text position and flag as they were.
            if (value.IsEmpty)
            {
                return;
            }

            if (!isTextTransformSet)
            {
                var lastText = elements.LastText;
                // The previous run's displacement is computed with its own text format, not the
                // current one, because that format produced its glyph advances.
                lastText.encodedText.AppendDisplacement(ref textTransform, lastText.formatData.Text);
                isTextTransformSet = true;
            }

            var text = elements.AddText(value, FormatData);
            text.transform = transform;
            // Both matrices are stored on the element, so the run keeps its own page transform and
            // text position.
            text.textTransform = textTransform;
            isTextTransformSet = false;
        }

        public void SetGlyphWidth(PdfPoint displacement)
        {
            // Glyph width operators only return to page level; the widths and bounds are not
            // recorded.
            contextState = PdfContentContextState.PageDescriptionLevel;
        }

        public void SetGlyphWidth(PdfPoint displacement, PdfPoint lowerLeft, PdfPoint upperRight)
        {
            contextState = PdfContentContextState.PageDescriptionLevel;
        }

        public void SetLineColorSpace(PdfColorSpace colorSpace)
        {
            PdfFormatHelper.SetStrokeColorSpace(this, colorSpace, true);
        }

        public void SetFillColorSpace(PdfColorSpace colorSpace)
        {
            PdfFormatHelper.SetFillColorSpace(this, colorSpace, true);
        }

        public void SetLineColor(IList<double> value)
        {
            // Generic colour operands are wrapped without a pattern; the overload below attaches
            // the pattern with the same operands.
            PdfFormatHelper.SetStrokeColorValue(this, PdfColorValue.Create(value, null, false), true);
        }

        public void SetLineColor(IList<double> value, PdfPattern pattern)
        {
            PdfFormatHelper.SetStrokeColorValue(this, PdfColorValue.Create(value, pattern, false), true);
        }

        public void SetFillColor(IList<double> value)
        {
            PdfFormatHelper.SetFillColorValue(this, PdfColorValue.Create(value, null, false), true);
        }

        public void SetFillColor(IList<double> value, PdfPattern pattern)
        {
            PdfFormatHelper.SetFillColorValue(this, PdfColorValue.Create(value, pattern, false), true);
        }

        public void SetLineColor(double gray)
        {
            // The gray, RGB and CMYK shortcuts each set both a device colour space and its value
            // in one step.
            PdfFormatHelper.SetStrokeColor(this,
                new PdfColor(PdfDeviceGrayColorSpace.Instance, new PdfColorValue1(gray)), true);
        }

        public void SetFillColor(double gray)
        {
            PdfFormatHelper.SetFillColor(this, new PdfColor(PdfDeviceGrayColorSpace.Instance, new PdfColorValue1(gray)),
                true);
        }

        public void SetLineColor(double r, double g, double b)
        {
            PdfFormatHelper.SetStrokeColor(this,
                new PdfColor(PdfDeviceRGBColorSpace.Instance, new PdfColorValue3(r, g, b)), true);
        }

        public void SetFillColor(double r, double g, double b)
        {
            PdfFormatHelper.SetFillColor(this, new PdfColor(PdfDeviceRGBColorSpace.Instance, new PdfColorValue3(r, g, b)),
                true);
        }

        public void SetLineColor(double c, double m, double y, double k)
        {
            PdfFormatHelper.SetStrokeColor(this,
                new PdfColor(PdfDeviceCMYKColorSpace.Instance, new PdfColorValue4(c, m, y, k)), true);
        }

        public void SetFillColor(double c, double m, double y, double k)
        {
            PdfFormatHelper.SetFillColor(this,
                new PdfColor(PdfDeviceCMYKColorSpace.Instance, new PdfColorValue4(c, m, y, k)), true);
        }

        public void Paint(PdfShading shading)
        {
            var element = elements.AddShading(shading, FormatData);
            element.transform = transform;
        }

        public void PaintInline(PdfImage image)
        {
            // The inline image is made read-only before it becomes an element, and the true flag
            // marks the element as inline.
            image.SetReadOnly();
            var element = elements.AddImage(image, FormatData, true);
            element.transform = transform;
        }

        public void Paint(PdfExternalObject externalObject)
        {
            // External objects whose subtype is image become image elements; every other subtype
            // is added as a form.
            if (externalObject.Subtype == PdfObjectType.Image)
            {
                var element = elements.AddImage((PdfImage)externalObject, FormatData, false);
                element.transform = transform;
            }
            else
            {
                var element = elements.AddForm(externalObject, FormatData);
                element.transform = transform;
            }
        }

        public void MarkContentPoint(PdfContentMarkTag tag)
        {
            var mark = elements.AddMark(PdfContentMarkType.Point);
            mark.tag = tag;
        }

        public void MarkContentPoint(PdfContentMarkTag tag, PdfContentMarkProperties properties)
        {
            var mark = elements.AddMark(PdfContentMarkType.Point);
            mark.tag = tag;
            mark.properties = GetMarkedContentProperties(properties);
        }

        public void BeginMarkedContent(PdfContentMarkTag tag)
        {
            var mark = elements.AddMark(PdfContentMarkType.Start);
            mark.tag = tag;
        }

        public void BeginMarkedContent(PdfContentMarkTag tag, PdfContentMarkProperties properties)
        {
            var mark = elements.AddMark(PdfContentMarkType.Start);
            mark.tag = tag;
            mark.properties = GetMarkedContentProperties(properties);
        }

        public void EndMarkedContent()
        {
            elements.AddMark(PdfContentMarkType.End);
        }

        /// <summary>
        /// Only direct dictionaries are made read-only; properties that refer to an indirect object
        /// or are not dictionaries are returned unchanged.
        /// </summary>
        private static PdfContentMarkProperties GetMarkedContentProperties(PdfContentMarkProperties properties)
        {
            if (properties.source.ObjectType == PdfBasicObjectType.Dictionary && !properties.source.IsValueOfIndirect)
            {
                properties.SetReadOnly();
            }

            return properties;
        }

        /// <summary>
        /// Compatibility sections, invalid or unknown operators, stream breaks and comments produce
        /// no elements, so these callbacks are empty.
        /// </summary>
        public void BeginCompatibilitySection()
        {
        }

        public void EndCompatibilitySection()
        {
        }

        public PdfStreamLineInfo LineInfo
        {
            get
            {
                PdfStreamLineInfoRequestedEventArgs e = null;
                // With no subscriber, the arguments are not evaluated, e stays null, and LineInfo
                // returns null; otherwise it returns whatever the handler set.
                LineInfoRequested?.Invoke(this, e = new PdfStreamLineInfoRequestedEventArgs());
                return e?.LineInfo;
            }
        }

        public event EventHandler<PdfStreamLineInfoRequestedEventArgs> LineInfoRequested;

        public event EventHandler DisposeRequested;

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

        public void Dispose()
        {
            // A second Dispose call returns here, so groups are not restored again and the event
            // is not raised twice.
            if (isDisposed)
            {
                return;
            }

            isDisposed = true;
            if (elements != null)
            {
                // Pops every group still open from unbalanced saves, so the element tree is closed
                // back to its root before the event is raised.
                while (elements.parent.collection != null)
                {
                    RestoreGraphicsState();
                }

                elements.ResetVersion();
            }

            DisposeRequested?.Invoke(this, EventArgs.Empty);
        }
    }
}
