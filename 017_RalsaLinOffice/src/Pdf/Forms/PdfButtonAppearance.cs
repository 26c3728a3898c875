using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Pdf.Annotations;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Drawing;

namespace RalsaLin.Office.Pdf.Forms
{
    /// <summary>
    /// Represents the appearance model of a <see cref="PdfButtonField"/> object.
    /// </summary>
    /// <seealso cref="PdfField.Appearance"/>
    internal sealed class PdfButtonAppearance : PdfFieldAppearance
    {
        internal PdfButtonAppearance(PdfButtonField field)
            : base(field)
        {
        }

        /// <summary>
        /// Gets or sets the border width of the interactive form field widget, in PDF coordinate.
        /// No border is drawn, for setting <see cref="double.NaN"/>.
        /// </summary>
        public double BorderWidth
        {
            get { return BorderWidthCore; }
            set { BorderWidthCore = value; }
        }

        /// <summary>
        /// Gets or sets the style of the border.
        /// </summary>
        /// <returns>
        /// One of the <see cref="PdfBorderStyle"/> enum values.
        /// The default value is <see cref="PdfBorderStyle.Solid"/>.</returns>
        public PdfBorderStyle BorderStyle
        {
            get { return BorderStyleCore; }
            set { BorderStyleCore = value; }
        }

        /// <summary>
        /// Gets or sets the dash pattern applied to the border if <see cref="BorderStyle"/> is <see cref="PdfBorderStyle.Dashed"/>.
        /// <value>This value is ignored if <see cref="BorderStyle"/> is not <see cref="PdfBorderStyle.Dashed"/>.</value>
        /// </summary>
        public PdfLineDashPattern BorderDashPattern
        {
            get { return BorderDashPatternCore; }
            set { BorderDashPatternCore = value; }
        }

        /// <summary>
        /// Gets or sets the color of the border.
        /// </summary>
        /// <returns>
        /// The border <see cref="PdfColor"/>, or <see langword="null"/> (default) for none.
        /// </returns>
        public PdfColor? BorderColor
        {
            get { return BorderColorCore; }
            set { BorderColorCore = value; }
        }

        /// <summary>
        /// Gets or sets the background color.
        /// </summary>
        /// <returns>
        /// The background <see cref="PdfColor"/>, or <see langword="null"/> (default) for transparent.
        /// </returns>
        public PdfColor? BackgroundColor
        {
            get { return BackgroundColorCore; }
            set { BackgroundColorCore = value; }
        }

        /// <summary>
        /// Gets or sets the color of the label text.
        /// </summary>
        public PdfColor FontColor
        {
            get { return FontColorCore; }
            set { FontColorCore = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating the label text size in text space units.
        /// If you want the text to be automatically sized depending on the field height, then set this property to 0.
        /// </summary>
        public double FontSize
        {
            get { return FontSizeCore; }
            set { FontSizeCore = value; }
        }

        /// <summary>
        /// Gets or sets the font face used for label.
        /// </summary>
        public PdfFontFace FontFace
        {
            get { return FontFaceCore; }
            set { FontFaceCore = value; }
        }

        /// <summary>
        /// Gets or sets the label text font.
        /// </summary>
        /// <value>A <see cref="PdfFont"/> object, or <see langword="null"/> (default) to select the default font.</value>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFont Font
        {
            get { return FontCore; }
            set { FontCore = value; }
        }

        /// <summary>
        /// Gets or sets the label and icon placement.
        /// </summary>
        public PdfTextPlacement LabelPlacement
        {
            get { return TextPlacementCore; }
            set { TextPlacementCore = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating the icon scaling condition.
        /// </summary>
        public PdfScaleCondition IconScaleCondition
        {
            get { return IconScaleConditionCore; }
            set { IconScaleConditionCore = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the icon should be scaled proportionally.
        /// </summary>
        public bool IconScaleProportional
        {
            get { return IconScaleProportionalCore; }
            set { IconScaleProportionalCore = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the icon should be fit to the annotation bounds.
        /// </summary>
        public bool IconFitToBounds
        {
            get { return IconFitToBoundsCore; }
            set { IconFitToBoundsCore = value; }
        }

        /// <summary>
        /// Gets or sets the icon alignment.
        /// </summary>
        public PdfPoint IconAlignment
        {
            get { return IconAlignmentCore; }
            set { IconAlignmentCore = value; }
        }

        /// <summary>
        /// Gets or sets the label text shown in the <see cref="PdfAppearanceTrigger.Normal"/> appearance.
        /// </summary>
        public string? Label
        {
            get { return GetTextCore(PdfAppearanceTrigger.Normal)?.ToString(); }
            set { SetTextCore(PdfAppearanceTrigger.Normal, PdfString.CreateOrNull(value)); }
        }

        /// <summary>
        /// Gets or sets the icon shown in the <see cref="PdfAppearanceTrigger.Normal"/> appearance.
        /// </summary>
        public PdfForm? Icon
        {
            get { return GetIconCore(PdfAppearanceTrigger.Normal); }
            set { SetIconCore(PdfAppearanceTrigger.Normal, value); }
        }

        /// <summary>
        /// Gets the label text shown in the specific appearance.
        /// </summary>
        public string? GetLabel(PdfAppearanceTrigger trigger)
        {
            PdfString? text = GetTextCore(trigger);
            return text?.ToString();
        }

        /// <summary>
        /// Sets the label text shown in the specific appearance.
        /// </summary>
        public void SetLabel(PdfAppearanceTrigger trigger, string? value)
        {
            SetTextCore(trigger, PdfString.CreateOrNull(value));
        }

        /// <summary>
        /// Gets the icon shown in the specific appearance.
        /// </summary>
        public PdfForm? GetIcon(PdfAppearanceTrigger trigger)
        {
            return GetIconCore(trigger);
        }

        /// <summary>
        /// Sets the icon shown in the specific appearance.
        /// </summary>
        public void SetIcon(PdfAppearanceTrigger trigger, PdfForm? value)
        {
            SetIconCore(trigger, value);
        }

        /// <summary>
        /// Rebuilds every button appearance from the current settings. Clear runs first so that a
        /// trigger skipped below keeps no stale appearance from an earlier update.
        /// </summary>
        private protected override void UpdateCore()
        {
            Clear();

            PdfDocument? document = Document;
            PdfRectangle buttonBounds = Annotation.Bounds;
            // The rotation is normalized once and shared by all three triggers. For a quarter
            // turn, a 100 by 20 widget gives a 20 by 100 form, and the transform rotates it back
            // into the annotation bounds.
            int angle = PdfMatrix.GetNormalizedRotate(Orientation);
            PdfSize size = PdfSize.GetTransformedSize(buttonBounds.Size, angle, 1d);
            var transform = PdfMatrix.GetCounterclockwiseRotateTransform(angle, buttonBounds);
            // The order Normal, Rollover, Down has no effect on the result, because each call only
            // reads shared settings and stores its own trigger.
            Set(PdfAppearanceTrigger.Normal, document, size, transform);
            Set(PdfAppearanceTrigger.Rollover, document, size, transform);
            Set(PdfAppearanceTrigger.Down, document, size, transform);
        }

        /// <summary>
        /// Builds and stores one trigger's appearance. Normal is always built, even when empty, so
        /// the button keeps a visible background and border. Rollover and Down are built only when
        /// they have a label or an icon of their own.
        /// </summary>
        private void Set(PdfAppearanceTrigger trigger, PdfDocument? document, PdfSize size, PdfMatrix transform)
        {
            string? label = GetLabel(trigger);
            PdfForm? icon = GetIcon(trigger);
            if (string.IsNullOrEmpty(label) && icon == null && trigger != PdfAppearanceTrigger.Normal)
                return;

            // Construct the appearance
            PdfForm appearance = new PdfForm(document, size) { Transform = transform };
            PdfContent graphics = appearance.Content;
            graphics.BeginEdit();
            PdfAppearance.DrawBackground(graphics, size, BackgroundColor, FillOpacityCore, false);
            // White is passed as the fallback background so that border styles which derive
            // shading from the background still have a color when the background is transparent.
            PdfAppearance.DrawBorder(graphics, size, BorderColor, BorderWidth, BorderStyle, BorderDashPattern, StrokeOpacityCore, BackgroundColor ?? PdfColors.White, false);
            var labelAlignment = LabelPlacement;
            // With IconOnly no label text is created, so a label that is set is never drawn. The
            // using block disposes the formatted text once it has been drawn.
            using (PdfFormattedText? labelText = labelAlignment == PdfTextPlacement.IconOnly ? null : CreateLabelText(label))
            {
                // Coercion happens after the label text exists, so the placement reflects whether
                // a label and an icon are actually present. The padding and alignment below use
                // the coerced placement.
                labelAlignment = PdfAppearance.CoerceTextPlacement(labelAlignment, labelText, icon);
                PdfAppearance.DrawTextAndIcon(
                    graphics,
                    size, labelText, icon,
                    labelAlignment,
                    double.NaN,
                    GetBorderPadding(relative: false),
                    IconFitToBounds,
                    IconFitToBounds ? default(Thickness) : GetLabelPadding(labelAlignment, BorderWidth),
                    FontSize != 0 ? PdfScaleCondition.Never : PdfScaleCondition.Always,
                    true,
                    GetLabelAlignment(labelAlignment),
                    PdfIconFit.CenterAlignment,
                    default(PdfPoint),
                    default(Thickness),
                    IconScaleCondition,
                    IconScaleProportional,
                    IconAlignment,
                    IconAlignment,
                    default(PdfPoint));
            }

            // EndEdit must come after all drawing and before the form is stored, so the stored
            // appearance holds the finished content.
            graphics.EndEdit(unwrap: false);

            // Set the appearance
            Set(trigger, PdfAppearanceState.Empty, appearance);
        }

        /// <summary>
        /// Returns null for a null or empty label, so an unlabeled trigger draws no text.
        /// </summary>
        private PdfFormattedText? CreateLabelText(string? label)
        {
            if (string.IsNullOrEmpty(label))
                return null;

            var labelText = new PdfFormattedText();
            Text.InitializeFormattedText(labelText);
            labelText.Append(label);
            return labelText;
        }

        /// <summary>
        /// The padding scales with the border width. With a border width of 2, TextRightOfIcon
        /// gives left 3 and right -1, and TextAboveIcon gives top 1 and bottom 1.5. A NaN border
        /// width makes every scaled side NaN.
        /// </summary>
        private static Thickness GetLabelPadding(PdfTextPlacement textPlacement, double borderWidth)
        {
            switch (textPlacement)
            {
                case PdfTextPlacement.IconOnly:
                    return default;
                case PdfTextPlacement.TextBelowIcon:
                    return new Thickness(0, borderWidth, 0, 0);
                case PdfTextPlacement.TextAboveIcon:
                    return new Thickness(0, 0.5 * borderWidth, 0, 0.75 * borderWidth);
                case PdfTextPlacement.TextRightOfIcon:
                    return new Thickness(1.5 * borderWidth, 0, -0.5 * borderWidth, 0);
                case PdfTextPlacement.TextLeftOfIcon:
                    return new Thickness(0.5 * borderWidth, 0, 0.5 * borderWidth, 0);
                case PdfTextPlacement.TextOverIcon:
                    return default;
                default:
                    return default;
            }
        }

        /// <summary>
        /// The point is a fractional anchor inside the text area, where (0.5, 0) is horizontally
        /// centered and at one vertical edge. Unknown placements fall back to the center.
        /// </summary>
        private static PdfPoint GetLabelAlignment(PdfTextPlacement textPlacement)
        {
            switch (textPlacement)
            {
                case PdfTextPlacement.IconOnly:
                    return default;
                case PdfTextPlacement.TextBelowIcon:
                    return new PdfPoint(0.5, 0);
                case PdfTextPlacement.TextAboveIcon:
                    return new PdfPoint(0.5, 1);
                case PdfTextPlacement.TextRightOfIcon:
                    return new PdfPoint(1, 0.5);
                case PdfTextPlacement.TextLeftOfIcon:
                    return new PdfPoint(0, 0.5);
                case PdfTextPlacement.TextOverIcon:
                    return PdfIconFit.CenterAlignment;
                default:
                    return PdfIconFit.CenterAlignment;
            }
        }
    }
}
