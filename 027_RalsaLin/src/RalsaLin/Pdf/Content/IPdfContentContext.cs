/*
 * Declares the typed counterpart of IPdfBasicContentContext: the same content operators in the
 * same order, but with descriptive method names. Its parameters are domain types such as
 * PdfLineCap, PdfPoint, PdfBasicFont, PdfColorSpace and PdfPattern, where the basic interface
 * takes raw ints, doubles, names and arrays. Path construction takes PdfPoint values in place of
 * separate x and y numbers. Colour spaces, fonts, shadings, images and external objects arrive as
 * objects rather than PdfName resource names. The events and the InvalidOperation,
 * UnknownOperation, BreakStream and Comment members are declared exactly as on the basic
 * interface.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Content.Marked;
using RalsaLin.Pdf.Content.Patterns;
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Pdf.Content
{
	[Obfuscation]
	internal interface IPdfContentContext : IDisposable
	{
        PdfStreamLineInfo LineInfo { get; }

        void SetLineWidth(double lineWidth);
        void SetLineCap(PdfLineCap lineCap);
        void SetLineJoin(PdfLineJoin lineJoin);
        void SetLineMiterLimit(double miterLimit);
        /// <summary>
        /// The dash pattern travels as one PdfLineDashPattern, where the basic d takes an array and
        /// a phase separately.
        /// </summary>
        void SetLineDashPattern(PdfLineDashPattern dashPattern);
        void SetColorRenderingIntent(PdfColorRenderingIntent intent);
        void SetLineFlatness(double flatness);
        void SetGraphicsState(PdfGraphicsState state);

        void SaveGraphicsState();
        void RestoreGraphicsState();
        /// <summary>
        /// m11, m12, m21 and m22 line up with the basic cm operands a, b, c and d, and offsetX and
        /// offsetY with e and f.
        /// </summary>
        void ConcatTransform(double m11, double m12, double m21, double m22, double offsetX, double offsetY);

        void BeginSubpath(PdfPoint startPoint);
        void AppendLine(PdfPoint endPoint);
        void AppendBezier(PdfPoint controlPoint1, PdfPoint controlPoint2, PdfPoint endPoint);
        /// <summary>
        /// AppendBezier1 keeps only the second control point and AppendBezier2 only the first,
        /// lining up with the parameters of the basic v and y.
        /// </summary>
        void AppendBezier1(PdfPoint controlPoint2, PdfPoint endPoint);
        void AppendBezier2(PdfPoint controlPoint1, PdfPoint endPoint);
        void CloseSubpath();
        /// <summary>
        /// A start point plus horizontal and vertical offsets carries the same four numbers as re's
        /// x, y, width and height.
        /// </summary>
        void AppendRectangle(PdfPoint startPoint, double horizontalOffset, double verticalOffset);

        void StrokePath();
        void CloseStrokePath();

        void FillPath();
        [Obsolete("Use FillPath instead.")]
        void FillPathObsolete();
        void FillPathEvenOdd();

        void FillStrokePath();
        void FillStrokePathEvenOdd();
        
        /// <summary>
        /// These two sit where b and b_star sit in the basic interface.
        /// </summary>
        void CloseFillStrokePath();
        void CloseFillStrokePathEvenOdd();

        void EndPath();

        void IntersectClippingPath();
        void IntersectClippingPathEvenOdd();

        void BeginText();
        void EndText();

        void SetTextCharacterSpacing(double charSpace);
        void SetTextWordSpacing(double wordSpace);
        void SetTextHorizontalScaling(double scale);
        void SetTextLeading(double leading);
        void SetTextFont(PdfBasicFont font, double size);
        void SetTextRenderingMode(PdfRenderingMode render);
        void SetTextRise(double rise);

        /// <summary>
        /// BeginTextLine with a point, BeginTextLineSetLeading and the parameterless BeginTextLine
        /// sit where Td, TD and T* sit, with the tx/ty pair packed into a PdfPoint.
        /// </summary>
        void BeginTextLine(PdfPoint currentLineOffset);
        void BeginTextLineSetLeading(PdfPoint currentLineOffset);
        void SetTextTransform(double m11, double m12, double m21, double m22, double offsetX, double offsetY);
        void BeginTextLine();

        void ShowText(PdfEncodedContentString @string);
        void ShowTextLine(PdfEncodedContentString @string);
        /// <summary>
        /// Word spacing comes before character spacing, the same order as aw and ac in the basic
        /// _quot.
        /// </summary>
        void ShowTextLine(double wordSpace, double charSpace, PdfEncodedContentString @string);
        void ShowKernedText(PdfEncodedContentString @string);

        void SetGlyphWidth(PdfPoint displacement);
        /// <summary>
        /// The two overloads take the places of d0 and d1, packing each x/y pair into a PdfPoint:
        /// the displacement, then the lower-left and upper-right corners.
        /// </summary>
        void SetGlyphWidth(PdfPoint displacement, PdfPoint lowerLeft, PdfPoint upperRight);

        void SetLineColorSpace(PdfColorSpace colorSpace);
        void SetFillColorSpace(PdfColorSpace colorSpace);

        /// <summary>
        /// Colour setters are chosen by argument count: a list with or without a pattern, one gray
        /// value, three RGB values or four CMYK values. They line up with SC/SCN, G, RG and K and
        /// their lower-case fill forms.
        /// </summary>
        void SetLineColor(IList<double> value);
        void SetLineColor(IList<double> value, PdfPattern pattern);
        void SetFillColor(IList<double> value);
        void SetFillColor(IList<double> value, PdfPattern pattern);
        void SetLineColor(double gray);
        void SetFillColor(double gray);
        void SetLineColor(double r, double g, double b);
        void SetFillColor(double r, double g, double b);
        void SetLineColor(double c, double m, double y, double k);
        void SetFillColor(double c, double m, double y, double k);

        /// <summary>
        /// Shadings and external objects share the Paint name; inline images go through PaintInline
        /// with a PdfImage.
        /// </summary>
        void Paint(PdfShading shading);
        void PaintInline(PdfImage image);
        void Paint(PdfExternalObject externalObject);

        void MarkContentPoint(PdfContentMarkTag tag);
        /// <summary>
        /// Marks take typed tags and properties, where the basic MP, DP, BMC and BDC take a PdfName
        /// and any PdfBasicObject.
        /// </summary>
        void MarkContentPoint(PdfContentMarkTag tag, PdfContentMarkProperties properties);

        void BeginMarkedContent(PdfContentMarkTag tag);
        void BeginMarkedContent(PdfContentMarkTag tag, PdfContentMarkProperties properties);

        void EndMarkedContent();

        void BeginCompatibilitySection();
        void EndCompatibilitySection();

        event EventHandler<RalsaLin.Pdf.Objects.IO.Serialization.PdfStreamLineInfoRequestedEventArgs> LineInfoRequested;
        event EventHandler DisposeRequested;

        void InvalidOperation(PdfBasicContentOperation operation, PdfInvalidContentOperationInfo details);
        void UnknownOperation(string @operator, PdfBasicContentOperandList operands);

        void BreakStream();
        void Comment(string comment);
	}
}
