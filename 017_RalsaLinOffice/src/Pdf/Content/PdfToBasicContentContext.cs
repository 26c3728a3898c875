/*
 * Turns high-level content calls into the raw PDF operators of a basic content context. Objects
 * that operators can only reference by name, such as fonts, graphics states, color spaces,
 * patterns, shadings, external objects and non-inline mark properties, are first added to the
 * content resources, and the name that comes back is written. Line information, events, invalid
 * and unknown operations and comments pass straight through. Disposing the wrapper disposes the
 * wrapped context and then clears the resource keys.
 */
namespace RalsaLin.Office.Pdf.Content
{
    using RalsaLin.Office.Pdf.Content.Colors;
    using RalsaLin.Office.Pdf.Content.Marked;
    using RalsaLin.Office.Pdf.Content.Patterns;
    using RalsaLin.Office.Pdf.Content.Text;
    using RalsaLin.Office.Pdf.Objects;
    using RalsaLin.Office.Pdf.Objects.IO.Serialization;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;

    internal sealed class PdfToBasicContentContext :
        IPdfContentContext,
        IDisposable
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfBasicContentContext context;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfContentResources resources;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool isDisposed;

        internal PdfToBasicContentContext(
            IPdfBasicContentContext context,
            PdfContentResources resources)
        {
            this.context = context;
            this.resources = resources;
        }

        public void SetLineWidth(double lineWidth) =>
            this.context.w(lineWidth);

        /// <summary>
        /// The enum's numeric value is written as the J operand, and the same applies to j and Tr
        /// below.
        /// </summary>
        public void SetLineCap(PdfLineCap lineCap) =>
            this.context.J((int)lineCap);

        public void SetLineJoin(PdfLineJoin lineJoin) =>
            this.context.j((int)lineJoin);

        public void SetLineMiterLimit(double miterLimit) =>
            this.context.M(miterLimit);

        /// <summary>
        /// Made deep read-only so the single shared instance in emptyDashArray cannot be changed by
        /// any user.
        /// </summary>
        private static PdfArray CreateEmptyArray()
        {
            var result = PdfArray.Create();
            result.SetDeepReadOnly();
            return result;
        }

        public void SetLineDashPattern(PdfLineDashPattern dashPattern) =>
            this.context.d(dashPattern.ToArray() ?? emptyDashArray, dashPattern.Phase);

        public void SetColorRenderingIntent(PdfColorRenderingIntent intent) =>
            this.context.ri(intent.Value);

        public void SetLineFlatness(double flatness) =>
            this.context.i(flatness);

        public void SetGraphicsState(PdfGraphicsState state) =>
            this.context.gs(this.resources.GraphicsStates.GetOrAdd(state));

        public void SaveGraphicsState() =>
            this.context.q();

        public void RestoreGraphicsState() => 
            this.context.Q();

        public void ConcatTransform(double m11, double m12, double m21, double m22, double offsetX, double offsetY) =>
            this.context.cm(m11, m12, m21, m22, offsetX, offsetY);

        public void BeginSubpath(PdfPoint startPoint) => 
            this.context.m(startPoint.X, startPoint.Y);

        public void AppendLine(PdfPoint endPoint) => 
            this.context.l(endPoint.X, endPoint.Y);

        public void AppendBezier(PdfPoint controlPoint1, PdfPoint controlPoint2, PdfPoint endPoint) =>
            this.context.c(controlPoint1.X, controlPoint1.Y, controlPoint2.X, controlPoint2.Y, endPoint.X, endPoint.Y);

        public void AppendBezier1(PdfPoint controlPoint2, PdfPoint endPoint) => 
            this.context.v(controlPoint2.X, controlPoint2.Y, endPoint.X, endPoint.Y);

        public void AppendBezier2(PdfPoint controlPoint1, PdfPoint endPoint) => 
            this.context.y(controlPoint1.X, controlPoint1.Y, endPoint.X, endPoint.Y);

        public void CloseSubpath() => 
            this.context.h();

        public void AppendRectangle(PdfPoint startPoint, double horizontalOffset, double verticalOffset) =>
            this.context.re(startPoint.X, startPoint.Y, horizontalOffset, verticalOffset);

        public void StrokePath() => 
            this.context.S();

        public void CloseStrokePath() => 
            this.context.s();

        public void FillPath() => 
            this.context.f();

        public void FillPathObsolete() => 
            this.context.F(); // obsolete

        public void FillPathEvenOdd() => 
            this.context.f_star();

        public void FillStrokePath() => 
            this.context.B();

        public void FillStrokePathEvenOdd() => 
            this.context.B_star();

        public void CloseFillStrokePath() => 
            this.context.b();

        public void CloseFillStrokePathEvenOdd() => 
            this.context.b_star();

        public void EndPath() => 
            this.context.n();

        public void IntersectClippingPath() => 
            this.context.W();

        public void IntersectClippingPathEvenOdd() => 
            this.context.W_star();

        public void BeginText() => 
            this.context.BT();

        public void EndText() => 
            this.context.ET();

        public void SetTextCharacterSpacing(double charSpace) => 
            this.context.Tc(charSpace);

        public void SetTextWordSpacing(double wordSpace) => 
            this.context.Tw(wordSpace);

        public void SetTextHorizontalScaling(double scale) => 
            this.context.Tz(scale);

        public void SetTextLeading(double leading) => 
            this.context.TL(leading);

        public void SetTextFont(PdfBasicFont font, double size) => 
            this.context.Tf(this.resources.Fonts.GetOrAdd(font), size);

        public void SetTextRenderingMode(PdfRenderingMode render) => 
            this.context.Tr((int)render);

        public void SetTextRise(double rise) => 
            this.context.Ts(rise);

        public void BeginTextLine(PdfPoint currentLineOffset) => 
            this.context.Td(currentLineOffset.X, currentLineOffset.Y);

        public void BeginTextLineSetLeading(PdfPoint currentLineOffset) => 
            this.context.TD(currentLineOffset.X, currentLineOffset.Y);

        public void SetTextTransform(double m11, double m12, double m21, double m22, double offsetX, double offsetY) => 
            this.context.Tm(m11, m12, m21, m22, offsetX, offsetY);

        public void BeginTextLine() => 
            this.context.T_star();

        public void ShowText(PdfEncodedContentString @string) => 
            this.context.Tj((PdfString)@string.ValueOrEmpty);

        public void ShowTextLine(PdfEncodedContentString @string) => 
            this.context._apos((PdfString)@string.ValueOrEmpty);

        public void ShowTextLine(double wordSpace, double charSpace, PdfEncodedContentString @string) => 
            this.context._quot(wordSpace, charSpace, (PdfString)@string.ValueOrEmpty);

        public void ShowKernedText(PdfEncodedContentString @string) => 
            this.context.TJ((PdfArray)@string.ValueOrEmpty);

        public void SetGlyphWidth(PdfPoint displacement) => 
            this.context.d0(displacement.X, displacement.Y);

        public void SetGlyphWidth(PdfPoint displacement, PdfPoint lowerLeft, PdfPoint upperRight) => 
            this.context.d1(displacement.X, displacement.Y, lowerLeft.X, lowerLeft.Y, upperRight.X, upperRight.Y);

        public void SetLineColorSpace(PdfColorSpace colorSpace)
        {
            var o = colorSpace.NameOrArray;
            // A color space that is a plain name is written directly; any other is added to the
            // color space resources and referenced by the returned name.
            this.context.CS(
                o.ObjectType == PdfBasicObjectType.Name ? (PdfName)o : this.resources.ColorSpaces.GetOrAdd(colorSpace));
        }

        public void SetFillColorSpace(PdfColorSpace colorSpace)
        {
            var o = colorSpace.NameOrArray;
            this.context.cs(
                o.ObjectType == PdfBasicObjectType.Name ? (PdfName)o : this.resources.ColorSpaces.GetOrAdd(colorSpace));
        }

        public void SetLineColor(IList<double> value) => 
            this.context.SC(value);

        public void SetLineColor(IList<double> value, PdfPattern pattern) => 
            this.context.SCN(value, pattern != null ? this.resources.Patterns.GetOrAdd(pattern) : null);

        public void SetFillColor(IList<double> value) => 
            this.context.sc(value);

        public void SetFillColor(IList<double> value, PdfPattern pattern) => 
            this.context.scn(value, pattern != null ? this.resources.Patterns.GetOrAdd(pattern) : null);

        public void SetLineColor(double gray) => 
            this.context.G(gray);

        public void SetFillColor(double gray) => 
            this.context.g(gray);

        public void SetLineColor(double r, double g, double b) => 
            this.context.RG(r, g, b);

        public void SetFillColor(double r, double g, double b) => 
            this.context.rg(r, g, b);

        public void SetLineColor(double c, double m, double y, double k) => 
            this.context.K(c, m, y, k);

        public void SetFillColor(double c, double m, double y, double k) => 
            this.context.k(c, m, y, k);

        public void Paint(PdfShading shading) => 
            this.context.sh(this.resources.Shadings.GetOrAdd(shading));

        public void PaintInline(PdfImage image)
        {
            var colorSpace = image.ColorSpace;
            // Only an indirectly referenced color space needs the swap; otherwise the image
            // dictionary is written as it stands.
            if (colorSpace != null &&
                colorSpace.NameOrArray.IndirectOrSelf.IsIndirect)
            {
                using (image.dictionary.SetTemporaryTransparent())
                {
                    // Inline image dictionaries can't hold indirect references, so the entry is
                    // swapped for a resource name before the image is written and the original
                    // color space is put back afterwards; this order must be kept.
                    image.dictionary[PdfImage.ColorSpaceEntryInfo.Key] =
                        this.resources.ColorSpaces.GetOrAdd(colorSpace);
                }
                this.context.InlineImage(image.dictionary.ParentStream);
                using (image.dictionary.SetTemporaryTransparent())
                {
                    image.ColorSpace = colorSpace;
                }
            }
            else
            {
                this.context.InlineImage(image.dictionary.ParentStream);
            }
        }

        public void Paint(PdfExternalObject externalObject) => 
            this.context.Do(this.resources.ExternalObjects.GetOrAdd(externalObject));

        public void MarkContentPoint(PdfContentMarkTag tag) => 
            this.context.MP(tag.Value);

        public void MarkContentPoint(PdfContentMarkTag tag, PdfContentMarkProperties properties) => 
            this.context.DP(tag.Value, this.GetMarkedContentProperties(properties));

        public void BeginMarkedContent(PdfContentMarkTag tag) => 
            this.context.BMC(tag.Value);

        public void BeginMarkedContent(PdfContentMarkTag tag, PdfContentMarkProperties properties) => 
            this.context.BDC(tag.Value, this.GetMarkedContentProperties(properties));

        public void EndMarkedContent() => 
            this.context.EMC();

        private PdfBasicObject GetMarkedContentProperties(PdfContentMarkProperties properties)
        {
            // Properties that can be inlined are made read-only and their source object is written
            // as the operand; others are added to the properties resources and referenced by name.
            if (properties.CanBeInlined)
            {
                properties.SetReadOnly();
                return properties.source;
            }
            return this.resources.ContentMarkProperties.GetOrAdd(properties);
        }

        public void BeginCompatibilitySection() => 
            this.context.BX();

        public void EndCompatibilitySection() => 
            this.context.EX();

        public PdfStreamLineInfo LineInfo =>
            this.context.LineInfo;

        /// <summary>
        /// Subscriptions go straight to the wrapped context; this class raises neither event
        /// itself.
        /// </summary>
        public event EventHandler<PdfStreamLineInfoRequestedEventArgs> LineInfoRequested
        {
            add { this.context.LineInfoRequested += value; }
            remove { this.context.LineInfoRequested -= value; }
        }

        public event EventHandler DisposeRequested
        {
            add { this.context.DisposeRequested += value; }
            remove { this.context.DisposeRequested -= value; }
        }

        public void InvalidOperation(
            PdfBasicContentOperation operation,
            PdfInvalidContentOperationInfo details) =>
            this.context.InvalidOperation(operation, details);

        public void UnknownOperation(string @operator, PdfBasicContentOperandList operands) =>
            this.context.UnknownOperation(@operator, operands);

        public void BreakStream() => 
            this.context.BreakStream();

        public void Comment(string comment) => 
            this.context.Comment(comment);

        public void Dispose()
        {
            if (this.isDisposed)
            {
                return;
            }
            // The flag is set before the wrapped context is disposed, and resource keys are
            // cleared only after that disposal.
            this.isDisposed = true;
            this.context.Dispose();
            this.resources.ClearResourceKeys();
        }

        /// <summary>
        /// One instance serves every wrapper as the dash array for patterns that yield none.
        /// </summary>
        private static readonly PdfArray emptyDashArray = CreateEmptyArray();
    }
}
