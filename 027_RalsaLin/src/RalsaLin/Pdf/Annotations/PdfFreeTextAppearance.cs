/*
 * Generates the normal appearance form of a free-text annotation. The text comes either from
 * formatted text handed over by SetContent or from the Content string. When a font size is set,
 * the content bounds are resized to fit the text according to the annotation's intent. When the
 * font size is zero, the text is scaled down to fit instead. The form then draws, in order, the
 * filled or stroked frame, a callout line for callout intents, and the text. The result is stored
 * as the Normal appearance with the empty appearance state.
 */
using System;
using System.Diagnostics;
using RalsaLin.Drawing;
using RalsaLin.Pdf.Content;

namespace RalsaLin.Pdf.Annotations;

internal sealed class PdfFreeTextAppearance : PdfAppearance
{
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly PdfFreeTextAnnotation annotation;

    internal PdfFreeTextAppearance(PdfFreeTextAnnotation annotation) : base(annotation.Dictionary)
    {
        this.annotation = annotation;
    }

    internal PdfLineEndStyle CalloutLineEnding
    {
        // A missing LE entry reads as PdfLineEndStyle.None.
        get { return PdfEnum.GetEnum<PdfLineEndStyle>(annotation.LEEntry) ?? PdfLineEndStyle.None; }
        set
        {
            if (value != CalloutLineEnding)
            {
                // None is stored by removing the LE entry. A change is raised only when the ending
                // actually differs.
                annotation.LEEntry = value != PdfLineEndStyle.None ? PdfEnum.GetName<PdfLineEndStyle>(value) : null;
                OnChanged();
            }
        }
    }

    public double BorderWidth
    {
        get { return BorderWidthCore; }
        set { BorderWidthCore = value; }
    }

    public PdfBorderStyle BorderStyle
    {
        get { return BorderStyleCore; }
        set { BorderStyleCore = value; }
    }

    public PdfLineDashPattern? BorderDashPattern
    {
        get { return BorderDashPatternCore; }
        // Null is stored as the solid dash pattern.
        set { BorderDashPatternCore = value ?? PdfLineDashPatterns.Solid; }
    }

    public PdfColor BorderColor
    {
        // BorderColor reads and writes the same FontColorCore value as FontColor, so setting
        // either one changes both.
        get { return FontColorCore; }
        set { FontColorCore = value; }
    }

    public double Opacity
    {
        get { return StrokeOpacityCore; }
        set
        {
            // The opacity is also applied to the text style. An extra OnChanged is raised only
            // when Text.SetOpacity returns true.
            StrokeOpacityCore = value;
            if (Text.SetOpacity(value))
                OnChanged();
        }
    }

    public PdfColor? FillColor
    {
        get { return ColorCore; }
        set { ColorCore = value; }
    }

    public PdfColor FontColor
    {
        get { return FontColorCore; }
        set { FontColorCore = value; }
    }

    public double FontSize
    {
        get { return FontSizeCore; }
        set { FontSizeCore = value; }
    }

    public PdfFontFace FontFace
    {
        get { return FontFaceCore; }
        set { FontFaceCore = value; }
    }

    public PdfTextAlignment TextAlignment
    {
        get { return TextAlignmentCore; }
        set { TextAlignmentCore = value; }
    }

    private protected override void UpdateCore()
    {
        var formattedText = annotation.formattedText;
        try
        {
            // Without handed-in text, the text is built from Content. An empty or null Content
            // leaves formattedText null, so only the frame and the callout are drawn.
            if (formattedText is null)
            {
                string? contentText = annotation.Content;
                if (!string.IsNullOrEmpty(contentText))
                {
                    formattedText = new();
                    Text.InitializeFormattedText(formattedText);
                    formattedText.TextAlignment = TextAlignment;
                    // Each newline-separated piece after the first is preceded by AppendLine. For
                    // example, "a\nb" becomes "a", a line break, then "b".
                    var strings = UnicodeUtility.NewLineRegex.Split(contentText!);
                    formattedText.Append(strings[0]);
                    for (int i = 1; i < strings.Length; i++)
                    {
                        formattedText.AppendLine();
                        formattedText.Append(strings[i]);
                    }
                }
            }
            // These bounds are the content area inside the RD padding. Both the frame and the text
            // are placed from them.
            var bounds = GetContentBounds(PdfFreeTextAnnotation.RDEntryInfo, true);
            double borderWidth = BorderWidth;
            var borderColor = BorderColor;
            bool isBorderVisible = borderWidth > 0;
            var intent = annotation.Intent;
            double scale = 1;
            var innerBounds = bounds;
            if (formattedText is not null)
            {
                // The text area shrinks by twice the border width so the text does not overlap the
                // frame.
                if (isBorderVisible)
                    innerBounds.Inflate(-2 * borderWidth);
                if (FontSize == 0)
                {
                    // A font size of zero means fit the text to the area. The scale is the smaller
                    // of the width ratio and the height ratio, capped at 1, and a zero text
                    // dimension counts as ratio 1. For example, an inner area of 100x50 and text
                    // of 200x20 give min(0.5, 2.5, 1) = 0.5.
                    scale = Math.Min(Math.Min(formattedText.Width != 0 ? innerBounds.Width / formattedText.Width : 1, formattedText.Height != 0 ? innerBounds.Height / formattedText.Height : 1), 1);
                }
                else
                {
                    bool isBoundsChanged = false;
                    double value;
                    switch (intent)
                    {
                        // TextBox wraps the text to the inner width, and the height only grows.
                        case PdfMarkupAnnotationIntent.TextBox:
                            formattedText.MaxTextWidth = innerBounds.Width;
                            value = formattedText.Height;
                            if (value > innerBounds.Height)
                            {
                                innerBounds.height = value;
                                isBoundsChanged = true;
                            }
                            break;
                        // TextCallout wraps the text to the inner width and sets the height to
                        // exactly the text height, so it can also shrink.
                        case PdfMarkupAnnotationIntent.TextCallout:
                            formattedText.MaxTextWidth = innerBounds.Width;
                            value = formattedText.Height;
                            if (value != innerBounds.Height)
                            {
                                innerBounds.height = value;
                                isBoundsChanged = true;
                            }
                            break;
                        // TextComment does not wrap. The width and the height each grow to fit the
                        // text.
                        case PdfMarkupAnnotationIntent.TextComment:
                            value = formattedText.Height;
                            if (value > innerBounds.Height)
                            {
                                innerBounds.height = value;
                                isBoundsChanged = true;
                            }
                            value = formattedText.Width;
                            if (value > innerBounds.Width)
                            {
                                innerBounds.width = value;
                                isBoundsChanged = true;
                            }
                            break;
                    }
                    // The border is added back to the resized inner area, and the result replaces
                    // bounds. The new size is written to the RD-based content bounds, and the
                    // frame drawn below uses this resized rectangle.
                    if (isBoundsChanged)
                    {
                        bounds = innerBounds;
                        if (isBorderVisible)
                            bounds.Inflate(2 * borderWidth);
                        BeginInit();
                        SetContentBounds(PdfFreeTextAnnotation.RDEntryInfo, new PdfSize(bounds.Width, bounds.Height));
                        EndInit(false);
                    }
                }
            }
            var annotationBounds = annotation.Bounds;
            // The form covers the whole annotation rectangle. Page-space points must therefore be
            // shifted by its bottom-left corner.
            PdfForm form = new(Document!, annotationBounds.Size);
            var content = form.Content;
            content.BeginEdit();
            var fillColor = FillColor;
            bool isFillColorVisible = fillColor is not null;
            if (isFillColorVisible || isBorderVisible)
            {
                var path = content.Elements.AddPath(null);
                var rectangle = bounds;
                // The rectangle is inset by half the stroke width so the whole stroke stays inside
                // the content bounds.
                if (isBorderVisible)
                    rectangle.Inflate(-borderWidth / 2);
                path.AddRectangle(new(rectangle.Left, rectangle.Bottom), new(rectangle.Width, rectangle.Height));
                // The fill and the stroke use the same opacity.
                double opacity = Opacity;
                if (isFillColorVisible)
                {
                    path.FillIsApplied = true;
                    path.FillColor = fillColor!.GetValueOrDefault();
                    path.FillOpacity = opacity;
                }
                if (isBorderVisible)
                {
                    path.StrokeIsApplied = true;
                    path.StrokeWidth = borderWidth;
                    path.StrokeColor = borderColor;
                    if (BorderStyle == PdfBorderStyle.Dashed)
                        path.StrokeDashPattern = BorderDashPatternCore;
                    path.StrokeOpacity = opacity;
                }
            }
            // The callout line is drawn only for the TextCallout intent with at least one point.
            // The first point starts the subpath, and each later point adds a line.
            if (intent == PdfMarkupAnnotationIntent.TextCallout)
            {
                var endPoints = annotation.CalloutLine;
                if (endPoints.Count > 0)
                {
                    PdfPoint endPoint = new(annotationBounds.Left, annotationBounds.Bottom);
                    var path = content.Elements.AddPath(null);
                    var point = endPoints[0];
                    // Points are shifted into form coordinates. For example, a point at (150, 300)
                    // on an annotation whose left and bottom are (100, 250) becomes (50, 50).
                    path.BeginSubpath(new PdfPoint(point.X - endPoint.X, point.Y - endPoint.Y));
                    for (int i = 1, count = endPoints.Count; i < count; i++)
                    {
                        point = endPoints[i];
                        path.LineTo(new PdfPoint(point.X - endPoint.X, point.Y - endPoint.Y));
                    }
                    path.StrokeIsApplied = true;
                    path.StrokeOpacity = Opacity;
                    if (isBorderVisible)
                    {
                        path.StrokeWidth = borderWidth;
                        path.StrokeColor = borderColor;
                        if (BorderStyle == PdfBorderStyle.Dashed)
                            path.StrokeDashPattern = BorderDashPatternCore;
                    }
                    else
                    {
                        // Without a visible border, the callout is stroked at width 0 in black.
                        path.StrokeWidth = 0;
                        path.StrokeColor = PdfColors.Black;
                    }
                }
            }
            if (formattedText is not null)
            {
                var textAlignment = formattedText.TextAlignment;
                double x = innerBounds.Left;
                // The scaled text hangs from the top of the inner area.
                double y = innerBounds.Top - scale * formattedText.Height;
                // The x anchor moves to the right edge or the center only when the text has no
                // wrap width. Otherwise x stays at the left edge.
                if (textAlignment is not PdfTextAlignment.Left && formattedText.MaxTextWidth == 0)
                {
                    switch (textAlignment)
                    {
                        case PdfTextAlignment.Right:
                            x += innerBounds.Width;
                            break;
                        case PdfTextAlignment.Center:
                            x += innerBounds.Width / 2;
                            break;
                    }
                }
                // The matrix scales the text uniformly by scale and then translates it to (x, y).
                content.DrawText(formattedText, new PdfMatrix(scale, 0, 0, scale, x, y));
            }
            content.EndEdit(false);
            Set(PdfAppearanceTrigger.Normal, PdfAppearanceState.Empty, form);
        }
        finally
        {
            // Only text built inside this method is disposed. Text handed in through SetContent is
            // left to its caller.
            if (!ReferenceEquals(formattedText, annotation.formattedText))
                formattedText?.Dispose();
        }
    }
}
