/*
 * Collects the text formatting that a parsed content stream sets and stores it in the inherited
 * format data: line and stroke settings, text state, fill and stroke colours, and a single text
 * matrix. Each operator that paints, builds paths, clips, marks content or changes the
 * graphics-state stack is passed to OnInvalidOperation, which has an empty body, so these
 * operators leave the collected state untouched. A Tf whose font name cannot be resolved reaches
 * InvalidOperation, which tries to recover a usable font; every other reported invalid operation
 * throws. Line information is pulled from event subscribers on request, and Dispose raises
 * DisposeRequested once.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Content.Marked;
using RalsaLin.Pdf.Content.Patterns;
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Pdf.Annotations
{
    /// <summary/>
    internal sealed class PdfTextAppearanceFromContentContext : PdfContentFormatDataProvider, IPdfContentContext
    {
        #region Fields
        /// <summary>
        /// Set by the first Dispose call so that later calls return early and DisposeRequested is
        /// raised at most once.
        /// </summary>
        private bool isDisposed;
        /// <summary>
        /// Holds the matrix from the first Tm operator; IsDefined tells a recorded matrix apart
        /// from one that was never set.
        /// </summary>
        private Defined<PdfMatrix> textMatrix;
        #endregion

        #region Constructors
        internal PdfTextAppearanceFromContentContext(PdfDocument document)
            : base(document, null)
        {
        }
        #endregion

        #region Properties
        /// <summary>
        /// Falls back to the identity matrix when no Tm operator has been seen.
        /// </summary>
        public PdfMatrix TextMatrix => textMatrix.IsDefined ? textMatrix.Value : PdfMatrix.Identity;
        #endregion

        #region General Graphics Operators

        /// <summary>
        /// The line-state operators forward to the inherited stroke setters, each passing true as
        /// the final argument.
        /// </summary>
        public void SetLineWidth(double lineWidth) => this.SetStrokeWidth(lineWidth, true);

        public void SetLineCap(PdfLineCap lineCap) => this.SetStrokeLineCap(lineCap, true);

        public void SetLineJoin(PdfLineJoin lineJoin) => this.SetStrokeLineJoin(lineJoin, true);

        public void SetLineMiterLimit(double miterLimit) => this.SetStrokeMiterLimit(miterLimit, true);

        public void SetLineDashPattern(PdfLineDashPattern dashPattern) => this.SetStrokeDashPattern(dashPattern, true);

        public void SetColorRenderingIntent(PdfColorRenderingIntent intent) => this.SetDeviceIndependentRenderingIntent(intent, true);

        public void SetLineFlatness(double flatness) => this.SetDeviceDependentFlatness(flatness, true);

        public void SetGraphicsState(PdfGraphicsState state) => this.SetGraphicsStateEntries(state);

        /// <summary>
        /// Save, restore and cm are ignored, so nesting or transforms in the source stream do not
        /// change the collected formatting.
        /// </summary>
        public void SaveGraphicsState() => this.OnInvalidOperation(PdfContentOperator.q);

        public void RestoreGraphicsState() => this.OnInvalidOperation(PdfContentOperator.Q);

        public void ConcatTransform(double m11, double m12, double m21, double m22, double offsetX, double offsetY) => this.OnInvalidOperation(PdfContentOperator.cm);
        #endregion

        #region Path Construction Operators

        public void BeginSubpath(PdfPoint startPoint) => this.OnInvalidOperation(PdfContentOperator.m);

        public void AppendLine(PdfPoint endPoint) => this.OnInvalidOperation(PdfContentOperator.l);

        public void AppendBezier(PdfPoint controlPoint1, PdfPoint controlPoint2, PdfPoint endPoint) => this.OnInvalidOperation(PdfContentOperator.c);

        public void AppendBezier1(PdfPoint controlPoint2, PdfPoint endPoint) => this.OnInvalidOperation(PdfContentOperator.v);

        public void AppendBezier2(PdfPoint controlPoint1, PdfPoint endPoint) => this.OnInvalidOperation(PdfContentOperator.y);

        public void CloseSubpath() => this.OnInvalidOperation(PdfContentOperator.h);

        public void AppendRectangle(PdfPoint startPoint, double horizontalOffset, double verticalOffset) => this.OnInvalidOperation(PdfContentOperator.re);
        #endregion

        #region Path Painting Operators

        public void StrokePath() => this.OnInvalidOperation(PdfContentOperator.S);

        public void CloseStrokePath() => this.OnInvalidOperation(PdfContentOperator.s);

        public void FillPath() => this.OnInvalidOperation(PdfContentOperator.f);

        [Obsolete("Use FillPath instead.")]
        public void FillPathObsolete() => this.OnInvalidOperation(PdfContentOperator.F);

        public void FillPathEvenOdd() => this.OnInvalidOperation(PdfContentOperator.f_star);

        public void FillStrokePath() => this.OnInvalidOperation(PdfContentOperator.B);

        public void FillStrokePathEvenOdd() => this.OnInvalidOperation(PdfContentOperator.B_star);

        public void CloseFillStrokePath() => this.OnInvalidOperation(PdfContentOperator.b);

        public void CloseFillStrokePathEvenOdd() => this.OnInvalidOperation(PdfContentOperator.b_star);

        public void EndPath() => this.OnInvalidOperation(PdfContentOperator.n);
        #endregion

        #region Clipping Path Operators

        public void IntersectClippingPath() => this.OnInvalidOperation(PdfContentOperator.W);

        public void IntersectClippingPathEvenOdd() => this.OnInvalidOperation(PdfContentOperator.W_star);
        #endregion

        #region Text Object Operators

        public void BeginText() => this.OnInvalidOperation(PdfContentOperator.BT);

        public void EndText() => this.OnInvalidOperation(PdfContentOperator.ET);
        #endregion

        #region Text State Operators

        public void SetTextCharacterSpacing(double charSpace) => PdfFormatHelper.SetTextCharacterSpacing(this, charSpace, true);

        public void SetTextWordSpacing(double wordSpace) => PdfFormatHelper.SetTextWordSpacing(this, wordSpace, true);

        /// <summary>
        /// Tz gives horizontal scaling as a percentage, while the stored value is a ratio: an
        /// operand of 150 is stored as 1.5 and 100 as 1.0.
        /// </summary>
        public void SetTextHorizontalScaling(double scale) => PdfFormatHelper.SetTextHorizontalScaling(this, scale / 100.0, true);

        public void SetTextLeading(double leading) => PdfFormatHelper.SetTextLeading(this, leading, true);

        public void SetTextFont(PdfBasicFont font, double size) => PdfFormatHelper.SetTextFont(this, font, size, true);

        public void SetTextRenderingMode(PdfRenderingMode render) => PdfFormatHelper.SetTextRenderingMode(this, render, true);

        public void SetTextRise(double rise) => PdfFormatHelper.SetTextRise(this, rise, true);
        #endregion

        #region Text Positioning Operators

        public void BeginTextLine(PdfPoint currentLineOffset) => this.OnInvalidOperation(PdfContentOperator.Td);

        public void BeginTextLineSetLeading(PdfPoint currentLineOffset) => this.OnInvalidOperation(PdfContentOperator.TD);

        /// <summary>
        /// Only the first Tm is kept. Any later Tm finds textMatrix already defined and goes to
        /// OnInvalidOperation, so its matrix is dropped.
        /// </summary>
        public void SetTextTransform(double m11, double m12, double m21, double m22, double offsetX, double offsetY)
        {
            if (this.textMatrix.IsDefined)
                this.OnInvalidOperation(PdfContentOperator.Tm);
            else
                this.textMatrix = new PdfMatrix(m11, m12, m21, m22, offsetX, offsetY);
        }

        public void BeginTextLine() => this.OnInvalidOperation(PdfContentOperator.T_star);
        #endregion

        #region Text Showing Operators

        public void ShowText(PdfEncodedContentString @string) => this.OnInvalidOperation(PdfContentOperator.Tj);

        public void ShowTextLine(PdfEncodedContentString @string) => this.OnInvalidOperation(PdfContentOperator._apos);

        public void ShowTextLine(double wordSpace, double charSpace, PdfEncodedContentString @string) => this.OnInvalidOperation(PdfContentOperator._quot);

        public void ShowKernedText(PdfEncodedContentString @string) => this.OnInvalidOperation(PdfContentOperator.TJ);
        #endregion

        #region Type 3 Font Operators

        public void SetGlyphWidth(PdfPoint displacement) => this.OnInvalidOperation(PdfContentOperator.d0);

        public void SetGlyphWidth(PdfPoint displacement, PdfPoint lowerLeft, PdfPoint upperRight) => this.OnInvalidOperation(PdfContentOperator.d1);
        #endregion

        #region Color Operators

        public void SetLineColorSpace(PdfColorSpace colorSpace) => this.SetStrokeColorSpace(colorSpace, true);

        public void SetFillColorSpace(PdfColorSpace colorSpace) => PdfFormatHelper.SetFillColorSpace(this, colorSpace, true);

        /// <summary>
        /// The component list is wrapped in a PdfColorValue with a null pattern. The pattern
        /// overloads below use the same wrapping but pass their pattern along.
        /// </summary>
        public void SetLineColor(IList<double> value) => this.SetStrokeColorValue(PdfColorValue.Create(value, (PdfPattern)null, false), true);

        public void SetLineColor(IList<double> value, PdfPattern pattern) => this.SetStrokeColorValue(PdfColorValue.Create(value, pattern, false), true);

        public void SetFillColor(IList<double> value) => this.SetFillColorValue(PdfColorValue.Create(value, (PdfPattern)null, false), true);

        public void SetFillColor(IList<double> value, PdfPattern pattern) => this.SetFillColorValue(PdfColorValue.Create(value, pattern, false), true);

        /// <summary>
        /// The gray, RGB and CMYK overloads build a colour in the matching device colour space with
        /// 1, 3 or 4 components. For example, SetFillColor(1, 0, 0) yields a DeviceRGB colour of
        /// (1, 0, 0).
        /// </summary>
        public void SetLineColor(double gray) => PdfFormatHelper.SetStrokeColor((IPdfContentFormatDataProvider)this, new PdfColor(PdfDeviceGrayColorSpace.Instance, new PdfColorValue1(gray)), true);

        public void SetFillColor(double gray) => PdfFormatHelper.SetFillColor((IPdfContentFormatDataProvider)this, new PdfColor(PdfDeviceGrayColorSpace.Instance, new PdfColorValue1(gray)), true);

        public void SetLineColor(double r, double g, double b) => PdfFormatHelper.SetStrokeColor((IPdfContentFormatDataProvider)this, new PdfColor(PdfDeviceRGBColorSpace.Instance, new PdfColorValue3(r, g, b)), true);

        public void SetFillColor(double r, double g, double b) => PdfFormatHelper.SetFillColor((IPdfContentFormatDataProvider)this, new PdfColor(PdfDeviceRGBColorSpace.Instance, new PdfColorValue3(r, g, b)), true);

        public void SetLineColor(double c, double m, double y, double k) => PdfFormatHelper.SetStrokeColor((IPdfContentFormatDataProvider)this, new PdfColor(PdfDeviceCMYKColorSpace.Instance, new PdfColorValue4(c, m, y, k)), true);

        public void SetFillColor(double c, double m, double y, double k) => PdfFormatHelper.SetFillColor((IPdfContentFormatDataProvider)this, new PdfColor(PdfDeviceCMYKColorSpace.Instance, new PdfColorValue4(c, m, y, k)), true);
        #endregion

        #region Shading Operator

        public void Paint(PdfShading shading) => this.OnInvalidOperation(PdfContentOperator.sh);
        #endregion

        #region Inline Image Operator

        public void PaintInline(PdfImage image) => this.OnInvalidOperation(PdfContentOperator.BI);
        #endregion

        #region XObject Operator

        public void Paint(PdfExternalObject externalObject) => this.OnInvalidOperation(PdfContentOperator.Do);
        #endregion

        #region Marked Content Operators

        public void MarkContentPoint(PdfContentMarkTag tag) => this.OnInvalidOperation(PdfContentOperator.MP);

        public void MarkContentPoint(PdfContentMarkTag tag, PdfContentMarkProperties properties) => this.OnInvalidOperation(PdfContentOperator.DP);

        public void BeginMarkedContent(PdfContentMarkTag tag) => this.OnInvalidOperation(PdfContentOperator.BMC);

        public void BeginMarkedContent(PdfContentMarkTag tag, PdfContentMarkProperties properties) => this.OnInvalidOperation(PdfContentOperator.BDC);

        public void EndMarkedContent() => this.OnInvalidOperation(PdfContentOperator.EMC);
        #endregion

        #region Compatibility Operators

        public void BeginCompatibilitySection() => this.OnInvalidOperation(PdfContentOperator.BX);

        public void EndCompatibilitySection() => this.OnInvalidOperation(PdfContentOperator.EX);
        #endregion

        #region Other Members

        /// <summary>
        /// Asks subscribers for the current line information through LineInfoRequested.
        /// </summary>
        public PdfStreamLineInfo LineInfo
        {
            get
            {
                // e stays null when nobody subscribes, because the null-conditional Invoke skips
                // evaluating its argument; the getter then returns null.
                PdfStreamLineInfoRequestedEventArgs e = null;
                this.LineInfoRequested?.Invoke(this, e = new PdfStreamLineInfoRequestedEventArgs());
                return e?.LineInfo;
            }
        }

        public event EventHandler<PdfStreamLineInfoRequestedEventArgs> LineInfoRequested;

        public event EventHandler DisposeRequested;
        #endregion

        #region IPdfContentContext Members

        /// <summary>
        /// Recovers from exactly one case: a Tf whose first operand, the font name, was rejected as
        /// an invalid value. Any other operator, code or operand index throws
        /// PdfInvalidContentOperationException.
        /// </summary>
        public void InvalidOperation(PdfBasicContentOperation operation, PdfInvalidContentOperationInfo details)
        {
            if (operation.Operator == PdfContentOperator.Tf && details.Code == PdfInvalidContentOperationCode.InvalidOperandValue && details.OperandIndex == 0)
            {
                // Operand 0 is cast to PdfName and operand 1 to PdfNumber, so a Tf with operands
                // of other types fails with a cast exception here.
                string name = ((PdfName)operation.Operands[0]).ToString();
                // A non-subset standard font is tried first, then a non-subset system font with
                // the same name.
                PdfBasicFont font = this.document.GetNotSubsetStandardFont(name) ?? this.document.GetNotSubsetSystemFont(name);
                // The name "Helv" gets one more try as the standard Helvetica font when both
                // lookups return null.
                if (font == null && name == "Helv")
                {
                    font = this.document.GetNotSubsetStandardFont(PdfEnum.GetName(PdfStandardFontName.Helvetica).ToString());
                }

                // If no font is found, the Tf is dropped silently and the current font stays
                // unchanged.
                if (font != null)
                {
                    // Applies the resolved font with the size taken from the second Tf operand,
                    // through the same path as a valid Tf.
                    this.SetTextFont(font, ((PdfNumber)operation.Operands[1]).Value);
                }
            }
            else
            {
                throw new PdfInvalidContentOperationException(operation, details);
            }
        }

        /// <summary>
        /// Unknown operators, stream breaks and comments are accepted without effect, so none of
        /// them ends collection.
        /// </summary>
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
            // Repeated Dispose calls return here, so DisposeRequested is raised only once.
            if (this.isDisposed)
                return;

            this.isDisposed = true;

            this.DisposeRequested?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>
        /// Receives the operator of each call that is not collected; the empty body means such
        /// calls do nothing.
        /// </summary>
        private void OnInvalidOperation(PdfContentOperator @operator)
        {
        }
        #endregion
    }
}
