/*
 * Builds the normal appearance stream of a square or circle annotation from its stroke and fill
 * settings. Each public property forwards to a base-class Core property over the annotation's own
 * dictionary. UpdateCore draws one path, a rectangle or an ellipse, into a new form the size of
 * the annotation bounds, then installs that form as the normal appearance for the default state.
 */
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Annotations
{
    internal sealed class PdfSquareCircleAppearance : PdfAppearance
    {

        #region Fields

        private readonly PdfSquareCircleAnnotation annotation;

        #endregion

        #region Constructors

        /// <summary>
        /// The base class gets the annotation's dictionary, so the Core properties read and write
        /// the annotation's own entries.
        /// </summary>
        internal PdfSquareCircleAppearance(PdfSquareCircleAnnotation annotation)
            : base(annotation.Dictionary)
            => this.annotation = annotation;

        #endregion

        #region Methods
        #endregion

        #region Properties

        #endregion

        #region Public Methods
        #endregion

        #region Public Properties

        /// <summary>
        /// UpdateCore treats zero or a negative value as no border.
        /// </summary>
        public double StrokeWidth
        {
            get => BorderWidthCore;
            set => BorderWidthCore = value;
        }

        public PdfBorderStyle StrokeStyle
        {
            get => BorderStyleCore;
            set => BorderStyleCore = value;
        }

        public PdfLineDashPattern StrokeDashPattern
        {
            get => BorderDashPatternCore;
            set => BorderDashPatternCore = value;
        }

        /// <summary>
        /// A null color also turns off the border, whatever the width.
        /// </summary>
        public PdfColor? StrokeColor
        {
            get => ColorCore;
            set => ColorCore = value;
        }

        /// <summary>
        /// The same opacity is applied to both fill and stroke.
        /// </summary>
        public double Opacity
        {
            get => StrokeOpacityCore;
            set => StrokeOpacityCore = value;
        }

        public PdfColor? FillColor
        {
            get => InteriorColorCore;
            set => InteriorColorCore = value;
        }

        #endregion
        #region Private Methods

        private protected override void UpdateCore()
        {
            var form = new PdfForm(Document, Annotation.Bounds.Size);
            var ct = form.Content;
            ct.BeginEdit();

            PdfColor? fillColor = FillColor;
            bool hasInterior = fillColor != null;
            double borderWidth = StrokeWidth;
            PdfColor? borderColor = StrokeColor;
            // Both conditions are needed: for example, width 2 with a null color gives no stroke.
            bool hasBorder = borderWidth > 0 && borderColor != null;

            // When there is neither fill nor border, the form stays empty but is still installed
            // as the appearance below.
            if (hasInterior || hasBorder)
            {
                var path = ct.Elements.AddPath();
                PdfRect area = GetContentBounds(PdfSquareCircleAnnotation.RDEntryInfo, true);
                if (hasBorder)
                    area.Inflate(-borderWidth / 2);

                switch (Annotation.AnnotationType)
                {
                    case PdfAnnotationType.Square:
                        // Rectangle given by its bottom-left corner and size.
                        path.AddRectangle(new PdfPoint(area.Left, area.Bottom), new PdfSize(area.Width, area.Height));
                        break;
                    case PdfAnnotationType.Circle:
                        // Ellipse given by its center and radii; an area from (0,0) to (100,50)
                        // gives center (50,25) and radii (50,25).
                        path.AddEllipse(new PdfPoint((area.Left + area.Right) / 2, (area.Bottom + area.Top) / 2), new PdfSize(area.Width / 2, area.Height / 2));
                        break;
                }

                double opacity = Opacity;

                if (hasInterior)
                {
                    path.FillIsApplied = true;
                    path.FillColor = fillColor.Value;
                    path.FillOpacity = opacity;
                }
                if (hasBorder)
                {
                    path.StrokeIsApplied = true;
                    path.StrokeWidth = borderWidth;
                    path.StrokeColor = borderColor.Value;
                    // The dash pattern is applied only for the Dashed style; any other style
                    // strokes a solid line.
                    if (StrokeStyle == PdfBorderStyle.Dashed)
                        path.StrokeDashPattern = StrokeDashPattern;
                    path.StrokeOpacity = opacity;
                }
            }

            ct.EndEdit();
            // Replaces the normal appearance for the empty state with the new form.
            Set(PdfAppearanceTrigger.Normal, PdfAppearanceState.Empty, form);
        }

        #endregion
    }
}
