/*
 * Turns high-level drawing, text, color and marked-content calls into the matching content
 * operators on a basic context. Numbers pass straight through, while object arguments such as
 * graphics states, fonts, color spaces, patterns, shadings, external objects and some
 * marked-content properties become resource names through the shared resources. Events, line
 * information and error reports are forwarded to the wrapped context. Disposing closes the wrapped
 * context first and then clears the resource keys.
 */
namespace RalsaLin.Pdf.Content;

internal sealed class PdfToBasicContentContext : IPdfContentContext, System.IDisposable
{
    [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
    private readonly IPdfBasicContentContext context;
    [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
    private readonly PdfContentResources resources;

    internal PdfToBasicContentContext(IPdfBasicContentContext context, PdfContentResources resources)
    {
        this.context = context;
        this.resources = resources;
    }

    public void SetLineWidth(double lineWidth)
    { this.context.w(lineWidth); }
    /// <summary>
    /// Enum arguments such as line cap and line join are written as their integer values.
    /// </summary>
    public void SetLineCap(PdfLineCap lineCap)
    { this.context.J((int)lineCap); }
    public void SetLineJoin(PdfLineJoin lineJoin)
    { this.context.j((int)lineJoin); }
    public void SetLineMiterLimit(double miterLimit)
    { this.context.M(miterLimit); }
    private static RalsaLin.Pdf.Objects.PdfArray CreateEmptyArray()
    {
        var result = RalsaLin.Pdf.Objects.PdfArray.Create();
        result.SetDeepReadOnly();
        return result;
    }
    /// <summary>
    /// Shared by every dash pattern whose ToArray gives null; CreateEmptyArray makes it deep
    /// read-only, so no caller can change the shared instance.
    /// </summary>
    private static readonly RalsaLin.Pdf.Objects.PdfArray emptyDashArray = CreateEmptyArray();
    public void SetLineDashPattern(PdfLineDashPattern dashPattern)
    { this.context.d(dashPattern.ToArray() ?? emptyDashArray, dashPattern.Phase); }
    public void SetColorRenderingIntent(RalsaLin.Pdf.Content.Colors.PdfColorRenderingIntent intent)
    { this.context.ri(intent.Value); }
    public void SetLineFlatness(double flatness)
    { this.context.i(flatness); }
    /// <summary>
    /// The state is not written inline; its resource name is the operand of gs.
    /// </summary>
    public void SetGraphicsState(PdfGraphicsState state)
    { this.context.gs(this.resources.GraphicsStates.GetOrAdd(state)); }
    public void SaveGraphicsState()
    { this.context.q(); }
    public void RestoreGraphicsState()
    { this.context.Q(); }
    public void ConcatTransform(double m11, double m12, double m21, double m22, double offsetX, double offsetY)
    { this.context.cm(m11, m12, m21, m22, offsetX, offsetY); }
    public void BeginSubpath(PdfPoint startPoint)
    { this.context.m(startPoint.X, startPoint.Y); }
    public void AppendLine(PdfPoint endPoint)
    { this.context.l(endPoint.X, endPoint.Y); }
    public void AppendBezier(PdfPoint controlPoint1, PdfPoint controlPoint2, PdfPoint endPoint)
    { this.context.c(controlPoint1.X, controlPoint1.Y, controlPoint2.X, controlPoint2.Y, endPoint.X, endPoint.Y); }
    /// <summary>
    /// v and y are the shortened Bézier forms: v takes the current point as the first control
    /// point, and y uses the end point as the second.
    /// </summary>
    public void AppendBezier1(PdfPoint controlPoint2, PdfPoint endPoint)
    { this.context.v(controlPoint2.X, controlPoint2.Y, endPoint.X, endPoint.Y); }
    public void AppendBezier2(PdfPoint controlPoint1, PdfPoint endPoint)
    { this.context.y(controlPoint1.X, controlPoint1.Y, endPoint.X, endPoint.Y); }
    public void CloseSubpath()
    { this.context.h(); }
    public void AppendRectangle(PdfPoint startPoint, double horizontalOffset, double verticalOffset)
    { this.context.re(startPoint.X, startPoint.Y, horizontalOffset, verticalOffset); }
    public void StrokePath()
    { this.context.S(); }
    public void CloseStrokePath()
    { this.context.s(); }
    public void FillPath()
    { this.context.f(); }
    /// <summary>
    /// F is the older spelling of the nonzero fill written by f.
    /// </summary>
    public void FillPathObsolete()
    { this.context.F(); }
    public void FillPathEvenOdd()
    { this.context.f_star(); }
    public void FillStrokePath()
    { this.context.B(); }
    public void FillStrokePathEvenOdd()
    { this.context.B_star(); }
    public void CloseFillStrokePath()
    { this.context.b(); }
    public void CloseFillStrokePathEvenOdd()
    { this.context.b_star(); }
    public void EndPath()
    { this.context.n(); }
    public void IntersectClippingPath()
    { this.context.W(); }
    public void IntersectClippingPathEvenOdd()
    { this.context.W_star(); }

    public void BeginText()
    { this.context.BT(); }
    public void EndText()
    { this.context.ET(); }
    public void SetTextCharacterSpacing(double charSpace)
    { this.context.Tc(charSpace); }
    public void SetTextWordSpacing(double wordSpace)
    { this.context.Tw(wordSpace); }
    public void SetTextHorizontalScaling(double scale)
    { this.context.Tz(scale); }
    public void SetTextLeading(double leading)
    { this.context.TL(leading); }
    public void SetTextFont(RalsaLin.Pdf.Content.Text.PdfBasicFont font, double size)
    { this.context.Tf(this.resources.Fonts.GetOrAdd(font), size); }
    public void SetTextRenderingMode(PdfRenderingMode render)
    { this.context.Tr((int)render); }
    public void SetTextRise(double rise)
    { this.context.Ts(rise); }

    public void BeginTextLine(PdfPoint currentLineOffset)
    { this.context.Td(currentLineOffset.X, currentLineOffset.Y); }
    public void BeginTextLineSetLeading(PdfPoint currentLineOffset)
    { this.context.TD(currentLineOffset.X, currentLineOffset.Y); }
    public void SetTextTransform(double m11, double m12, double m21, double m22, double offsetX, double offsetY)
    { this.context.Tm(m11, m12, m21, m22, offsetX, offsetY); }
    public void BeginTextLine()
    { this.context.T_star(); }

    /// <summary>
    /// ValueOrEmpty is cast to a PDF string for Tj and the quote operators, and to an array for TJ,
    /// whose kerned form mixes strings with position adjustments.
    /// </summary>
    public void ShowText(RalsaLin.Pdf.Content.Text.PdfEncodedContentString @string)
    { this.context.Tj((RalsaLin.Pdf.Objects.PdfString)@string.ValueOrEmpty); }
    /// <summary>
    /// _apos and _quot stand for the ' and " operators, which move to the next line before showing
    /// text; the " form also sets word and character spacing.
    /// </summary>
    public void ShowTextLine(RalsaLin.Pdf.Content.Text.PdfEncodedContentString @string)
    { this.context._apos((RalsaLin.Pdf.Objects.PdfString)@string.ValueOrEmpty); }
    public void ShowTextLine(double wordSpace, double charSpace, RalsaLin.Pdf.Content.Text.PdfEncodedContentString @string)
    { this.context._quot(wordSpace, charSpace, (RalsaLin.Pdf.Objects.PdfString)@string.ValueOrEmpty); }
    public void ShowKernedText(RalsaLin.Pdf.Content.Text.PdfEncodedContentString @string)
    { this.context.TJ((RalsaLin.Pdf.Objects.PdfArray)@string.ValueOrEmpty); }
    public void SetGlyphWidth(PdfPoint displacement)
    { this.context.d0(displacement.X, displacement.Y); }
    public void SetGlyphWidth(PdfPoint displacement, PdfPoint lowerLeft, PdfPoint upperRight)
    { this.context.d1(displacement.X, displacement.Y, lowerLeft.X, lowerLeft.Y, upperRight.X, upperRight.Y); }

    /// <summary>
    /// A color space that is just a name is written directly; any other form, such as an array, is
    /// registered as a resource and written by its name.
    /// </summary>
    public void SetLineColorSpace(RalsaLin.Pdf.Content.Colors.PdfColorSpace colorSpace)
    {
        var colorSpaceObject = colorSpace.NameOrArray;
        this.context.CS(colorSpaceObject.ObjectType == RalsaLin.Pdf.Objects.PdfBasicObjectType.Name
            ? (RalsaLin.Pdf.Objects.PdfName)colorSpaceObject
            : this.resources.ColorSpaces.GetOrAdd(colorSpace));
    }
    public void SetFillColorSpace(RalsaLin.Pdf.Content.Colors.PdfColorSpace colorSpace)
    {
        var colorSpaceObject = colorSpace.NameOrArray;
        this.context.cs(colorSpaceObject.ObjectType == RalsaLin.Pdf.Objects.PdfBasicObjectType.Name
            ? (RalsaLin.Pdf.Objects.PdfName)colorSpaceObject
            : this.resources.ColorSpaces.GetOrAdd(colorSpace));
    }
    public void SetLineColor(System.Collections.Generic.IList<double> value)
    { this.context.SC(value); }
    /// <summary>
    /// Without a pattern, the name operand passed to SCN is null.
    /// </summary>
    public void SetLineColor(System.Collections.Generic.IList<double> value, RalsaLin.Pdf.Content.Patterns.PdfPattern? pattern)
    { this.context.SCN(value, pattern is not null ? this.resources.Patterns.GetOrAdd(pattern) : null); }
    public void SetFillColor(System.Collections.Generic.IList<double> value)
    { this.context.sc(value); }
    public void SetFillColor(System.Collections.Generic.IList<double> value, RalsaLin.Pdf.Content.Patterns.PdfPattern? pattern)
    { this.context.scn(value, pattern is not null ? this.resources.Patterns.GetOrAdd(pattern) : null); }

    public void SetLineColor(double gray)
    { this.context.G(gray); }
    public void SetFillColor(double gray)
    { this.context.g(gray); }
    public void SetLineColor(double r, double g, double b)
    { this.context.RG(r, g, b); }
    public void SetFillColor(double r, double g, double b)
    { this.context.rg(r, g, b); }
    public void SetLineColor(double c, double m, double y, double k)
    { this.context.K(c, m, y, k); }
    public void SetFillColor(double c, double m, double y, double k)
    { this.context.k(c, m, y, k); }

    public void Paint(RalsaLin.Pdf.Content.Patterns.PdfShading shading)
    { this.context.sh(this.resources.Shadings.GetOrAdd(shading)); }
    public void PaintInline(PdfImage image)
    {
        var imageColorSpace = image.ColorSpace;
        // A color space that is absent or not indirect stays in the image dictionary as is. An
        // indirect one is swapped for a resource name while InlineImage writes the image, because
        // an inline image dictionary cannot hold indirect references.
        if (imageColorSpace is null || !imageColorSpace.NameOrArray.IndirectOrSelf.IsIndirect)
        { this.context.InlineImage(image.dictionary.ParentStream); }
        else
        {
            // Both edits run inside SetTemporaryTransparent scopes, and the original color space
            // object is put back afterwards, so the image keeps its own value once painting ends.
            using (var _ = image.dictionary.SetTemporaryTransparent())
            { image.dictionary[PdfImage.ColorSpaceEntryInfo.Key] = this.resources.ColorSpaces.GetOrAdd(imageColorSpace); }
            this.context.InlineImage(image.dictionary.ParentStream);
            using (var _ = image.dictionary.SetTemporaryTransparent())
            { image.ColorSpace = imageColorSpace; }
        }
    }
    /// <summary>
    /// External objects are always painted through Do, using their resource name.
    /// </summary>
    public void Paint(PdfExternalObject externalObject)
    { this.context.Do(this.resources.ExternalObjects.GetOrAdd(externalObject)); }

    public void MarkContentPoint(RalsaLin.Pdf.Content.Marked.PdfContentMarkTag tag)
    { this.context.MP(tag.Value); }
    public void MarkContentPoint(RalsaLin.Pdf.Content.Marked.PdfContentMarkTag tag, RalsaLin.Pdf.Content.Marked.PdfContentMarkProperties properties)
    { this.context.DP(tag.Value, this.GetMarkedContentProperties(properties)); }
    public void BeginMarkedContent(RalsaLin.Pdf.Content.Marked.PdfContentMarkTag tag)
    { this.context.BMC(tag.Value); }
    public void BeginMarkedContent(RalsaLin.Pdf.Content.Marked.PdfContentMarkTag tag, RalsaLin.Pdf.Content.Marked.PdfContentMarkProperties properties)
    { this.context.BDC(tag.Value, this.GetMarkedContentProperties(properties)); }
    public void EndMarkedContent()
    { this.context.EMC(); }
    /// <summary>
    /// Properties that can be inlined are frozen with SetReadOnly and written as their own source
    /// object before being handed over; other properties go into the property resources, and only
    /// their name is written.
    /// </summary>
    private RalsaLin.Pdf.Objects.PdfBasicObject GetMarkedContentProperties(RalsaLin.Pdf.Content.Marked.PdfContentMarkProperties properties)
    {
        if (properties.CanBeInlined)
        {
            properties.SetReadOnly();
            return properties.source;
        }
        return this.resources.ContentMarkProperties.GetOrAdd(properties);
    }

    public void BeginCompatibilitySection()
    { this.context.BX(); }
    public void EndCompatibilitySection()
    { this.context.EX(); }

    public RalsaLin.Pdf.Objects.IO.Serialization.PdfStreamLineInfo LineInfo => this.context.LineInfo;
    /// <summary>
    /// Handlers are attached to and removed from the wrapped context directly, so handlers see
    /// whatever sender that context passes.
    /// </summary>
    public event System.EventHandler<RalsaLin.Pdf.Objects.IO.Serialization.PdfStreamLineInfoRequestedEventArgs> LineInfoRequested
    {
        add { this.context.LineInfoRequested += value; }
        remove { this.context.LineInfoRequested -= value; }
    }
    public event System.EventHandler? DisposeRequested
    {
        add { this.context.DisposeRequested += value; }
        remove { this.context.DisposeRequested -= value; }
    }
    /// <summary>
    /// Error reports pass through unchanged; this class does no validation of its own.
    /// </summary>
    public void InvalidOperation(PdfBasicContentOperation operation, PdfInvalidContentOperationInfo details)
    { this.context.InvalidOperation(operation, details); }
    public void UnknownOperation(string @operator, PdfBasicContentOperandList operands)
    { this.context.UnknownOperation(@operator, operands); }
    public void BreakStream()
    { this.context.BreakStream(); }
    public void Comment(string comment)
    { this.context.Comment(comment); }

    [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
    private bool isDisposed;

    /// <summary>
    /// A second call returns at once; the first call disposes the wrapped context and then clears
    /// the resource keys, in that order.
    /// </summary>
    public void Dispose()
    {
        if (this.isDisposed)
        { return; }
        this.isDisposed = true;
        this.context.Dispose();
        this.resources.ClearResourceKeys();
    }
}
