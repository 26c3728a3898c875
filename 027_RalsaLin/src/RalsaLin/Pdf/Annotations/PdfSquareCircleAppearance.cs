/*
 * Builds the normal appearance stream for square and circle annotations from their stroke and fill
 * settings. The public properties forward to the base class's border, color, opacity and
 * interior-color storage. UpdateCore reads those values, creates a form the size of the annotation
 * bounds and draws one path: a rectangle for Square, an ellipse for Circle. The path is inset by
 * the content margins and by half the stroke width. The form is stored as the normal appearance
 * with the empty state even when nothing is filled or stroked, which leaves an empty form.
 */
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Annotations {
    sealed class PdfSquareCircleAppearance : PdfAppearance {
        readonly PdfSquareCircleAnnotation annotation;

        internal PdfSquareCircleAppearance(PdfSquareCircleAnnotation annotation) : base(annotation.Dictionary)
            => this.annotation = annotation;

        public double StrokeWidth {
            get { return BorderWidthCore; }
            set { BorderWidthCore = value; }
        }

        public PdfBorderStyle StrokeStyle {
            get { return BorderStyleCore; }
            set { BorderStyleCore = value; }
        }

        public PdfLineDashPattern StrokeDashPattern {
            get { return BorderDashPatternCore; }
            set { BorderDashPatternCore = value; }
        }

        public PdfColor? StrokeColor {
            get { return ColorCore; }
            set { ColorCore = value; }
        }

        public double Opacity {
            get { return StrokeOpacityCore; }
            set { StrokeOpacityCore = value; }
        }

        public PdfColor? FillColor {
            get { return InteriorColorCore; }
            set { InteriorColorCore = value; }
        }

        private protected override void UpdateCore () {
            var form = new PdfForm(Document, Annotation.Bounds.Size);
            var content = form.Content;

            content.BeginEdit();

            var fillColor = FillColor;
            var fill = fillColor != null;

            var strokeWidth = StrokeWidth;
            var strokeColor = StrokeColor;
            // An outline is drawn only when the width is positive and a color is set, so a zero
            // width or a null color means the shape has no stroke.
            var stroke = strokeWidth > 0 && strokeColor != null;

            if (fill || stroke) {
                var path = content.Elements.AddPath();
                var contentBounds = GetContentBounds(PdfSquareCircleAnnotation.RDEntryInfo, true);

                if (stroke) {
                    // The stroke is centered on the path, so shrinking the box by half the width
                    // keeps the whole line inside the content bounds; a width of 4 turns a 100x50
                    // box into 96x46.
                    contentBounds.Inflate(-strokeWidth / 2);
                }

                switch (Annotation.AnnotationType) {
                    case PdfAnnotationType.Square:
                        path.AddRectangle(new PdfPoint(contentBounds.Left, contentBounds.Bottom), new PdfSize(contentBounds.Width, contentBounds.Height));
                        break;

                    case PdfAnnotationType.Circle:
                        // AddEllipse takes a center and radii; bounds spanning 10..110 by 20..70
                        // give center (60,45) and radii 50 and 25.
                        path.AddEllipse(new PdfPoint((contentBounds.Left + contentBounds.Right) / 2, (contentBounds.Bottom + contentBounds.Top) / 2), new PdfSize(contentBounds.Width / 2, contentBounds.Height / 2));
                        break;
                }

                // The one Opacity value is used for both the fill and the stroke.
                var opacity = Opacity;

                if (fill) {
                    path.FillIsApplied = true;
                    path.FillColor = fillColor.GetValueOrDefault();
                    path.FillOpacity = opacity;
                }

                if (stroke) {
                    path.StrokeIsApplied = true;
                    path.StrokeWidth = strokeWidth;
                    path.StrokeColor = strokeColor.GetValueOrDefault();

                    // The dash pattern is used only for the Dashed style; any other style draws a
                    // solid line even when a pattern is stored.
                    if (StrokeStyle == PdfBorderStyle.Dashed) {
                        path.StrokeDashPattern = StrokeDashPattern;
                    }

                    path.StrokeOpacity = opacity;
                }
            }

            // EndEdit closes the BeginEdit above; with neither fill nor stroke the form has no
            // content but is still set.
            content.EndEdit(false);

            Set(PdfAppearanceTrigger.Normal, PdfAppearanceState.Empty, form);
        }
    }

}
