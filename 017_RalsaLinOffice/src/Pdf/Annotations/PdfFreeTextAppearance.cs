/*
 * Holds the drawing settings of a free text annotation and turns its text, border, fill and
 * callout line into the normal appearance form. UpdateCore either takes the formatted text handed
 * over by SetContent or builds one from Content. It fits the text to the content area by intent or
 * by auto-scaling, and may grow the stored padding size to fit. It then draws the background and
 * border, the callout line and finally the text. Most properties forward to the Core members of
 * the base appearance.
 */
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Pdf.Content;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Annotations
{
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
            // A missing LE entry reads as None; setting None removes the entry.
            get => PdfEnum.GetEnum<PdfLineEndStyle>(this.annotation.LEEntry) ?? PdfLineEndStyle.None;
            set
            {
                if (value != CalloutLineEnding)
                {
                    this.annotation.LEEntry = value != PdfLineEndStyle.None ? PdfEnum.GetName(value) : null;
                    OnChanged();
                }
            }
        }

        public double BorderWidth
        {
            get => BorderWidthCore;
            set => BorderWidthCore = value;
        }

        public PdfBorderStyle BorderStyle
        {
            get => BorderStyleCore;
            set => BorderStyleCore = value;
        }

        public PdfLineDashPattern BorderDashPattern
        {
            get => BorderDashPatternCore;
            set => BorderDashPatternCore = value;
        }

        /// <summary>
        /// Shares FontColorCore with FontColor, so the border and the text read and write the same
        /// color.
        /// </summary>
        public PdfColor BorderColor
        {
            get => FontColorCore;
            set => FontColorCore = value;
        }

        public double Opacity
        {
            get => StrokeOpacityCore;
            set
            {
                StrokeOpacityCore = value;
                // Opacity also reaches the text style; OnChanged runs here only when
                // Text.SetOpacity reports that the text changed.
                if (Text.SetOpacity(value))
                    OnChanged();
            }
        }

        public PdfColor? FillColor
        {
            get => ColorCore;
            set => ColorCore = value;
        }

        public PdfColor FontColor
        {
            get => FontColorCore;
            set => FontColorCore = value;
        }

        public double FontSize
        {
            get => FontSizeCore;
            set => FontSizeCore = value;
        }

        public PdfFontFace FontFace
        {
            get => FontFaceCore;
            set => FontFaceCore = value;
        }

        public PdfTextAlignment TextAlignment
        {
            get => TextAlignmentCore;
            set => TextAlignmentCore = value;
        }

        private protected override void UpdateCore()
        {
            // A text set through SetContent is used as given; otherwise one is built below and
            // disposed in the finally block.
            var formattedText = this.annotation.formattedText;
            try
            {
                // Builds the formatted text.
                if (formattedText is null)
                {
                    var text = this.annotation.Content;
                    if (!string.IsNullOrEmpty(text))
                    {
                        formattedText = new PdfFormattedText();
                        Text.InitializeFormattedText(formattedText);
                        formattedText.TextAlignment = TextAlignment;
                        // Splits on the newline pattern and joins the pieces with AppendLine:
                        // "a\nb" becomes "a", a line break, then "b". An empty or null Content
                        // leaves no text to draw.
                        var lines = UnicodeUtility.NewLineRegex.Split(text!);
                        formattedText.Append(lines[0]);
                        for (int i = 1; i < lines.Length; i++)
                        {
                            formattedText.AppendLine();
                            formattedText.Append(lines[i]);
                        }
                    }
                }

                // Measures the bounds of the content.
                var bounds = GetContentBounds(PdfFreeTextAnnotation.RDEntryInfo, true);
                // The border counts as present only for a positive width; a zero or negative width
                // draws none.
                double borderWidth = this.BorderWidth;
                var borderColor = this.BorderColor;
                bool hasBorder = borderWidth > 0;

                var intent = this.annotation.Intent;
                double scale = 1;
                var contentBounds = bounds;
                if (formattedText is not null)
                {
                    if (hasBorder)
                        contentBounds.Inflate(-2 * borderWidth);

                    // A font size of zero means fit to the area: the scale is the smaller of the
                    // width and height ratios, capped at 1, with a zero text dimension counting as
                    // 1. With an area of 100 by 40 and text of 200 by 20, scale is min(0.5, 2, 1)
                    // = 0.5.
                    if (FontSize == 0)
                        scale = System.Math.Min(System.Math.Min(formattedText.Width != 0 ? contentBounds.Width / formattedText.Width : 1, formattedText.Height != 0 ? contentBounds.Height / formattedText.Height : 1), 1);
                    else
                    {
                        bool adjustBounds = false;
                        double height;
                        switch (intent)
                        {
                        // Text boxes wrap at the area width and only grow in height, never shrink.
                        case PdfMarkupAnnotationIntent.TextBox:
                            formattedText.MaxTextWidth = contentBounds.Width;
                            height = formattedText.Height;
                            if (height > contentBounds.Height)
                            {
                                contentBounds.height = height;
                                adjustBounds = true;
                            }
                            break;

                        // Callouts wrap the same way but take exactly the text height, so the box
                        // can also shrink to fit.
                        case PdfMarkupAnnotationIntent.TextCallout:
                            formattedText.MaxTextWidth = contentBounds.Width;
                            height = formattedText.Height;
                            if (height != contentBounds.Height)
                            {
                                contentBounds.height = height;
                                adjustBounds = true;
                            }
                            break;

                        // Comments do not wrap; both height and width grow to the text's measured
                        // size but never shrink.
                        case PdfMarkupAnnotationIntent.TextComment:
                            height = formattedText.Height;
                            if (height > contentBounds.Height)
                            {
                                contentBounds.height = height;
                                adjustBounds = true;
                            }
                            double width = formattedText.Width;
                            if (width > contentBounds.Width)
                            {
                                contentBounds.width = width;
                                adjustBounds = true;
                            }
                            break;
                        }
                        // The border width is added back and the new size is written through RD,
                        // bracketed by BeginInit and EndInit(false).
                        if (adjustBounds)
                        {
                            bounds = contentBounds;
                            if (hasBorder)
                                bounds.Inflate(2 * borderWidth);
                            BeginInit();
                            SetContentBounds(PdfFreeTextAnnotation.RDEntryInfo, new PdfSize(bounds.Width, bounds.Height));
                            EndInit(false);
                        }
                    }
                }

                // Creates the appearance.
                var annotationBounds = this.Annotation.Bounds;
                // The form has the annotation's size, so later drawing uses coordinates relative
                // to its lower left corner.
                var form = new PdfForm(this.Document, annotationBounds.Size);
                var content = form.Content;
                content.BeginEdit();

                // Draws the background and border.
                var fillColor = this.FillColor;
                if (fillColor is not null || hasBorder)
                {
                    var rectangle = content.Elements.AddPath();
                    var rect = bounds;
                    // A stroke is centered on its path, so the rectangle is inset by half the
                    // border width to keep the whole stroke inside the bounds.
                    if (hasBorder)
                        rect.Inflate(-borderWidth / 2);
                    rectangle.AddRectangle(new PdfPoint(rect.Left, rect.Bottom), new PdfSize(rect.Width, rect.Height));

                    double opacity = Opacity;

                    if (fillColor is not null)
                    {
                        rectangle.FillIsApplied = true;
                        rectangle.FillColor = fillColor.Value;
                        // Fill and stroke share the single Opacity value.
                        rectangle.FillOpacity = opacity;
                    }

                    if (hasBorder)
                    {
                        rectangle.StrokeIsApplied = true;
                        rectangle.StrokeWidth = borderWidth;
                        rectangle.StrokeColor = borderColor;
                        // The dash pattern is set only for the Dashed style; other styles get no
                        // dash pattern here.
                        if (BorderStyle == PdfBorderStyle.Dashed)
                            rectangle.StrokeDashPattern = BorderDashPattern;
                        rectangle.StrokeOpacity = opacity;
                    }
                }

                // Draws the callout-line.
                if (intent == PdfMarkupAnnotationIntent.TextCallout)
                {
                    var points = this.annotation.CalloutLine;
                    if (points.Count > 0)
                    {
                        // Callout points are in page coordinates and are shifted by the
                        // annotation's lower left corner: a point at (120, 300) with bounds
                        // starting at (100, 250) is drawn at (20, 50).
                        var d = new PdfPoint(annotationBounds.Left, annotationBounds.Bottom);
                        var line = content.Elements.AddPath();

                        var point = points[0];
                        line.BeginSubpath(new PdfPoint(point.X - d.X, point.Y - d.Y));
                        for (int i = 1, count = points.Count; i < count; i++)
                        {
                            point = points[i];
                            line.LineTo(new PdfPoint(point.X - d.X, point.Y - d.Y));
                        }
                        line.StrokeIsApplied = true;
                        line.StrokeOpacity = this.Opacity;
                        if (hasBorder)
                        {
                            line.StrokeWidth = borderWidth;
                            line.StrokeColor = borderColor;
                            if (BorderStyle == PdfBorderStyle.Dashed)
                                line.StrokeDashPattern = BorderDashPattern;
                        }
                        else
                        {
                            // Without a border the line is still drawn, in black with width 0,
                            // which PDF renders as the thinnest visible line.
                            line.StrokeWidth = 0;
                            line.StrokeColor = PdfColors.Black;
                        }
                    }
                }

                // Draws the text.
                if (formattedText is not null)
                {
                    var alignment = formattedText.TextAlignment;
                    // The text starts at the left of the content area, lowered from its top by the
                    // scaled text height.
                    double x = contentBounds.Left, y = contentBounds.Top - scale * formattedText.Height;
                    // Alignment shifts the start point only when no wrap width is set. Right
                    // alignment anchors at the right edge and Center at the middle of the content
                    // area.
                    if (alignment != default && formattedText.MaxTextWidth == 0)
                    {
                        switch (formattedText.TextAlignment)
                        {
                        case PdfTextAlignment.Right:
                            x += contentBounds.Width;
                            break;

                        case PdfTextAlignment.Center:
                            x += contentBounds.Width / 2;
                            break;
                        }
                    }
                    // The matrix scales both axes by scale and moves the origin to (x, y).
                    content.DrawText(formattedText, new PdfMatrix(scale, 0, 0, scale, x, y));
                }

                content.EndEdit(false);
                // The result becomes the normal appearance, with the empty appearance state.
                Set(PdfAppearanceTrigger.Normal, PdfAppearanceState.Empty, form);
            }
            finally
            {
                // Only text created in this method is disposed; a text passed in through the
                // annotation field stays with its owner.
                if (formattedText != this.annotation.formattedText)
                    formattedText!.Dispose();
            }
        }
    }
}
