/*
 * Keeps the editable appearance settings of a push button and rebuilds its appearance streams from
 * them. Almost every property forwards to a Core member of the base class. Label and Icon without
 * a trigger read and write the Normal state. UpdateCore clears the appearance and derives one size
 * and transform from the annotation bounds and rotation. It then calls Set for Normal, Rollover
 * and Down. Each Set draws background, border, label and icon into a new form and stores it under
 * its trigger.
 */
using RalsaLin.Drawing;
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
    internal sealed class PdfButtonAppearance : PdfFieldAppearance
    {
        #region Edit form

        internal PdfButtonAppearance(PdfButtonField field) : base(field)
        {
        }

        /// <summary>
        /// The styling properties from here to IconAlignment forward straight to the base class's
        /// Core storage with no checks, so any range or null rule lives there.
        /// </summary>
        public double BorderWidth
        {
            get => this.BorderWidthCore;
            set => this.BorderWidthCore = value;
        }

        public PdfBorderStyle BorderStyle
        {
            get => this.BorderStyleCore;
            set => this.BorderStyleCore = value;
        }

        public PdfLineDashPattern BorderDashPattern
        {
            get => this.BorderDashPatternCore;
            set => this.BorderDashPatternCore = value;
        }

        public RalsaLin.Pdf.Content.PdfColor? BorderColor
        {
            get => this.BorderColorCore;
            set => this.BorderColorCore = value;
        }

        public PdfColor? BackgroundColor
        {
            get => this.BackgroundColorCore;
            set => this.BackgroundColorCore = value;
        }

        public PdfColor FontColor
        {
            get => this.FontColorCore;
            set => this.FontColorCore = value;
        }

        public double FontSize
        {
            get => this.FontSizeCore;
            set => this.FontSizeCore = value;
        }

        public PdfFontFace FontFace
        {
            get => this.FontFaceCore;
            set => this.FontFaceCore = value;
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal PdfFont Font
        {
            get => this.FontCore;
            set => this.FontCore = value;
        }

        public PdfTextPlacement LabelPlacement
        {
            get => this.TextPlacementCore;
            set => this.TextPlacementCore = value;
        }

        public PdfScaleCondition IconScaleCondition
        {
            get => this.IconScaleConditionCore;
            set => this.IconScaleConditionCore = value;
        }

        public bool IconScaleProportional
        {
            get => this.IconScaleProportionalCore;
            set => this.IconScaleProportionalCore = value;
        }

        public bool IconFitToBounds
        {
            get => this.IconFitToBoundsCore;
            set => this.IconFitToBoundsCore = value;
        }

        public PdfPoint IconAlignment
        {
            get => this.IconAlignmentCore;
            set => this.IconAlignmentCore = value;
        }

        public string Label
        {
            // Yields null when no text is stored for the Normal trigger.
            get => this.GetTextCore(PdfAppearanceTrigger.Normal)?.ToString();
            set => this.SetTextCore(PdfAppearanceTrigger.Normal, PdfString.CreateOrNull(value));
        }

        public PdfForm Icon
        {
            get => this.GetIconCore(PdfAppearanceTrigger.Normal);
            set => this.SetIconCore(PdfAppearanceTrigger.Normal, value);
        }

        public string GetLabel(PdfAppearanceTrigger trigger) =>
            this.GetTextCore(trigger)?.ToString();

        public void SetLabel(PdfAppearanceTrigger trigger, string value) =>
            this.SetTextCore(trigger, PdfString.CreateOrNull(value));

        public PdfForm GetIcon(PdfAppearanceTrigger trigger) =>
            this.GetIconCore(trigger);

        public void SetIcon(PdfAppearanceTrigger trigger, PdfForm value) =>
            this.SetIconCore(trigger, value);

        #endregion

        #region Update

        private protected override void UpdateCore() // Push button
        {
            // Runs before the triggers are rebuilt, because Set may skip Rollover and Down;
            // whatever Clear removes stays absent for a skipped trigger.
            this.Clear();

            PdfDocument document = this.Document;
            PdfRectangle bounds = this.Annotation.Bounds;

            // The form size and the transform come from the same normalized rotation and the
            // annotation bounds, so drawing uses the form's own size and the matrix places it into
            // the bounds.
            int rotate = PdfMatrix.GetNormalizedRotate(this.Orientation);
            PdfSize size = PdfSize.GetTransformedSize(bounds.Size, rotate);
            PdfMatrix transform = PdfMatrix.GetCounterclockwiseRotateTransform(rotate, bounds);

            // Normal is built first, and Set never skips it, so a button always gets a normal
            // appearance even with no label or icon.
            this.Set(PdfAppearanceTrigger.Normal, document, size, transform);
            this.Set(PdfAppearanceTrigger.Rollover, document, size, transform);
            this.Set(PdfAppearanceTrigger.Down, document, size, transform);
        }

        private void Set(PdfAppearanceTrigger trigger, PdfDocument document,
            PdfSize size, PdfMatrix transform)
        {
            string label = this.GetLabel(trigger);
            PdfForm icon = this.GetIcon(trigger);

            // Rollover and Down are left without a form when they have neither a non-empty label
            // nor an icon. Normal goes on and is drawn with only background and border.
            if (string.IsNullOrEmpty(label) && icon == null && trigger != PdfAppearanceTrigger.Normal)
                return;

            PdfForm appearanceForm = new PdfForm(document, size)
            {
                Transform = transform,
            };

            PdfContent appearanceContent = appearanceForm.Content;
            appearanceContent.BeginEdit();

            // Background
            PdfAppearance.DrawBackground(appearanceContent, size, this.BackgroundColor, this.FillOpacityCore);

            // Border
            PdfAppearance.DrawBorder(appearanceContent, size, this.BorderColor, this.BorderWidth,
                this.BorderStyle, this.BorderDashPattern, this.StrokeOpacityCore, this.BackgroundColor ?? PdfColors.White);

            // Icon and label text
            PdfTextPlacement coercedTextPlacement = this.LabelPlacement;
            // With IconOnly no label text is built at all. Otherwise CreateLabelText still returns
            // null for an empty label, and a using block on null just skips disposal.
            using (PdfFormattedText formattedLabelText = coercedTextPlacement == PdfTextPlacement.IconOnly ? null : this.CreateLabelText(label))
            {
                // The placement is coerced from the text and icon actually present, and that
                // coerced value drives the label padding and alignment below.
                coercedTextPlacement = PdfAppearance.CoerceTextPlacement(coercedTextPlacement, formattedLabelText, icon);

                // Label padding is applied only when the icon is not fit to the bounds. A FontSize
                // of 0 selects PdfScaleCondition.Always, so the label is scaled to fit; any other
                // size selects Never and keeps the font size as set.
                PdfAppearance.DrawTextAndIcon(appearanceContent, size,
                    formattedLabelText, icon, coercedTextPlacement,
                    double.NaN, this.GetBorderPadding(false),
                    this.IconFitToBounds,
                    !this.IconFitToBounds ? GetLabelPadding(coercedTextPlacement, this.BorderWidth) : new Thickness(),
                    this.FontSize != 0 ? PdfScaleCondition.Never : PdfScaleCondition.Always,
                    true, GetLabelAlignment(coercedTextPlacement),
                    PdfIconFit.CenterAlignment, new PdfPoint(), new Thickness(),
                    this.IconScaleCondition, this.IconScaleProportional,
                    this.IconAlignment, this.IconAlignment, new PdfPoint());
            }

            // Editing is closed before the form is stored, so the stored form holds the finished
            // content.
            appearanceContent.EndEdit(false);

            // Each trigger is stored under the empty state name, so there is one form per trigger.
            this.Set(trigger, PdfAppearanceState.Empty, appearanceForm);
        }

        /// <summary>
        /// Returns null for a null or empty label. Otherwise it returns a new formatted text, set
        /// up from this.Text before the label is appended, and the caller disposes it.
        /// </summary>
        private PdfFormattedText CreateLabelText(string label)
        {
            if (string.IsNullOrEmpty(label))
                return null;

            PdfFormattedText formattedText = new PdfFormattedText();
            this.Text.InitializeFormattedText(formattedText);
            formattedText.Append(label);

            return formattedText;
        }

        /// <summary>
        /// Returns margins as multiples of the border width. For example, a width of 2 with
        /// TextAboveIcon gives Thickness(0, 1, 0, 1.5), and TextRightOfIcon gives Thickness(3, 0,
        /// -1, 0), one component negative. IconOnly, TextOverIcon and any other value get no
        /// padding.
        /// </summary>
        private static Thickness GetLabelPadding(PdfTextPlacement textPlacement, double borderWidth)
        {
            switch (textPlacement)
            {
                case PdfTextPlacement.IconOnly:
                    return new Thickness();

                case PdfTextPlacement.TextBelowIcon:
                    return new Thickness(0, borderWidth, 0, 0);

                case PdfTextPlacement.TextAboveIcon:
                    return new Thickness(0, 0.5 * borderWidth, 0, 0.75 * borderWidth);

                case PdfTextPlacement.TextRightOfIcon:
                    return new Thickness(1.5 * borderWidth, 0, -0.5 * borderWidth, 0);

                case PdfTextPlacement.TextLeftOfIcon:
                    return new Thickness(0.5 * borderWidth, 0, 0.5 * borderWidth, 0);

                case PdfTextPlacement.TextOverIcon:
                default:
                    return new Thickness();
            }
        }

        /// <summary>
        /// Returns the label alignment as fractions of the area. 0.5 centers along one axis and 0
        /// or 1 puts it at either end; TextBelowIcon gives (0.5, 0) and TextLeftOfIcon gives (0,
        /// 0.5). TextOverIcon and unlisted values fall back to PdfIconFit.CenterAlignment.
        /// </summary>
        private static PdfPoint GetLabelAlignment(PdfTextPlacement textPlacement)
        {
            switch (textPlacement)
            {
                case PdfTextPlacement.IconOnly:
                    return new PdfPoint();

                case PdfTextPlacement.TextBelowIcon:
                    return new PdfPoint(0.5, 0);

                case PdfTextPlacement.TextAboveIcon:
                    return new PdfPoint(0.5, 1);

                case PdfTextPlacement.TextRightOfIcon:
                    return new PdfPoint(1, 0.5);

                case PdfTextPlacement.TextLeftOfIcon:
                    return new PdfPoint(0, 0.5);

                case PdfTextPlacement.TextOverIcon:
                default:
                    return PdfIconFit.CenterAlignment;
            }
        }

        #endregion
    }
}
