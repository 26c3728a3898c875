/*
 * Builds the appearance streams for check box and radio button widgets. The public style
 * properties store their values in the base class; UpdateCore reads them and draws four forms: on
 * and off, each in a pressed and an unpressed version. A radio button whose style is "●" gets
 * circular forms with a filled dot. Every other case gets rectangular forms with either a stroked
 * cross or the style glyph laid out as text. The on state name is read from the existing Normal
 * appearances before they are cleared, so a custom on name survives a redraw.
 */
namespace RalsaLin.Pdf.Forms
{
    using System;
    using Messages = RalsaLin.Pdf.Messages;
    using System.Collections.Generic;
    using System.Diagnostics;
    using Drawing;
    using Pdf.Annotations;
    using Pdf.Content;
    using Pdf.Content.Colors;
    using Pdf.Content.Text;
    using Pdf.Objects;
    using Pdf.Text;

    /// <summary>
    /// Appearance for toggle fields. Its state names come from the appearance dictionary, and its
    /// forms are rebuilt by UpdateCore.
    /// </summary>
    internal sealed class PdfToggleButtonAppearance : PdfFieldAppearance
    {
        /// <summary>
        /// Fallback on-state name, used by UpdateCore when the Normal appearances hold no state
        /// other than Off.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfAppearanceState DefaultOnState = new PdfAppearanceState(PdfName.Intern("On"));

        /// <summary>
        /// The off-state name. OnState treats every Normal state that differs from this one as the
        /// on state.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfAppearanceState DefaultOffState = new PdfAppearanceState(PdfName.Intern("Off"));

        internal PdfToggleButtonAppearance(PdfToggleButtonField field)
            : base(field)
        {
        }

        /// <summary>
        /// Toggle glyphs are encoded against ZapfDingbats unless another font face has been set;
        /// the Style getter and setter check this font's device name.
        /// </summary>
        internal override PdfFontFace DefaultFontFace => PdfFonts.GetStandardFontFace("ZapfDingbats");

        /// <summary>
        /// 获取或设置按钮边框的宽度，单位为点。
        /// </summary>
        public double BorderWidth
        {
            // UpdateCore reads this value when it builds the forms. It also widens the cross and
            // dot insets, and it sets the pressed glyph offset for beveled check boxes.
            get { return this.BorderWidthCore; }
            set { this.BorderWidthCore = value; }
        }

        /// <summary>
        /// 获取或设置按钮边框的样式。
        /// </summary>
        public PdfBorderStyle BorderStyle
        {
            get { return this.BorderStyleCore; }
            set { this.BorderStyleCore = value; }
        }

        /// <summary>
        /// 获取或设置按钮边框的虚线图案。
        /// </summary>
        public PdfLineDashPattern BorderDashPattern
        {
            get { return this.BorderDashPatternCore; }
            set { this.BorderDashPatternCore = value; }
        }

        /// <summary>
        /// 获取或设置按钮边框的颜色。
        /// </summary>
        public PdfColor? BorderColor
        {
            get { return this.BorderColorCore; }
            set { this.BorderColorCore = value; }
        }

        /// <summary>
        /// 获取或设置按钮背景的颜色。
        /// </summary>
        public PdfColor? BackgroundColor
        {
            get { return this.BackgroundColorCore; }
            set { this.BackgroundColorCore = value; }
        }

        /// <summary>
        /// 获取或设置按钮样式的颜色。
        /// </summary>
        public PdfColor FontColor
        {
            // In the shown drawing code this colour strokes the cross and fills the radio dot.
            // Text glyphs get their formatting from Text.InitializeFormattedText instead.
            get { return this.FontColorCore; }
            set { this.FontColorCore = value; }
        }

        /// <summary>
        /// 获取或设置按钮样式的字号。
        /// </summary>
        public double FontSize
        {
            // A value of zero makes the glyph text scale to fit the box
            // (PdfScaleCondition.Always). Any other value leaves it unscaled.
            get { return this.FontSizeCore; }
            set { this.FontSizeCore = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFontFace FontFace
        {
            get { return this.FontFaceCore; }
            private set { this.FontFaceCore = value; }
        }

        /// <summary>
        /// 获取或设置按钮外观样式。
        /// </summary>
        public string Style
        {
            get
            {
                // The style is stored as the Normal-trigger caption text. It is absent until a
                // style has been set.
                PdfString normalValue = this.GetTextCore(PdfAppearanceTrigger.Normal);
                if (normalValue is null)
                {
                    // With no stored caption, a check box reports a check mark and a radio button
                    // reports a filled circle. Any other field type yields null, which later leads
                    // to the stroked cross.
                    switch (this.Field.FieldType)
                    {
                        case PdfFieldType.CheckBox:
                            return "✔";
                        case PdfFieldType.RadioButton:
                            return "●";
                        default:
                            return null;
                    }
                }

                // Under ZapfDingbats the stored bytes are decoded through that font's encoding, so
                // a glyph code comes back as its Unicode symbol rather than as the raw byte text.
                return this.FontFaceCore?.DeviceFontName == "ZapfDingbats"
                    ? PdfSimpleFontEncodings.ZapfDingbats.GetString(normalValue.Value)
                    : normalValue.ToString();
            }

            set
            {
                // A null style is rejected here; the getter only returns null for field types
                // other than check box and radio button.
                if (value is null)
                    throw new ArgumentNullException(nameof(value));

                PdfString text;
                // Under ZapfDingbats the value must map into that encoding. An ArgumentException
                // is thrown before anything is stored, so a failed set leaves the previous style
                // in place.
                if (this.FontFaceCore?.DeviceFontName == "ZapfDingbats")
                {
                    PdfSimpleFontEncoding encoding = PdfSimpleFontEncodings.ZapfDingbats;
                    if (!encoding.CanEncode(value))
                        throw new ArgumentException(Messages.StringNotEncodable(value, encoding), nameof(value));
                    text = PdfString.Create(PdfStringForm.Literal, encoding.GetBytes(value));
                }
                else
                {
                    // Any other font keeps the text as an ordinary PDF string, with no encoding
                    // check.
                    text = PdfString.Create(value);
                }

                this.SetTextCore(PdfAppearanceTrigger.Normal, text);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfAppearanceState OnState
        {
            get
            {
                // Returns the first Normal-trigger state whose name is not Off. If several non-Off
                // states exist, dictionary enumeration order decides which one is returned.
                foreach (KeyValuePair<PdfAppearanceState, PdfForm> item in this.Get(PdfAppearanceTrigger.Normal))
                {
                    if (DefaultOffState != item.Key)
                        return item.Key;
                }

                // Empty means the Normal appearances hold only Off or nothing at all.
                return PdfAppearanceState.Empty;
            }

            set
            {
                // Renames the existing on state through Move. When no on state exists yet the
                // assignment does nothing, so the name cannot be set before the appearances have
                // been built.
                PdfAppearanceState oldValue = this.OnState;
                if (!oldValue.IsEmpty)
                    this.Move(oldValue, value);
            }
        }

        private protected override void UpdateCore()
        {
            // The on state is read before Clear, because Clear removes the appearance entries from
            // which OnState derives it.
            PdfAppearanceState onState = this.OnState;
            if (onState.IsEmpty)
                onState = DefaultOnState;
            this.Clear();

            PdfDocument document = this.Document;
            PdfRectangle bounds = this.Annotation.Bounds;
            // The rotation is normalized and applied to the bounds size, so drawing happens in the
            // unrotated frame; the forms are given a rotation transform afterwards.
            int rotate = PdfMatrix.GetNormalizedRotate(this.Orientation);
            PdfSize size = PdfSize.GetTransformedSize(bounds.Size, rotate);
            PdfForm onNormalForm, offNormalForm, onDownForm, offDownForm;
            PdfColor? backgroundColor = this.BackgroundColor;
            PdfColor? borderColor = this.BorderColor;
            double borderWidth = this.BorderWidth;
            double fillOpacity = this.FillOpacityCore;
            double strokeOpacity = this.StrokeOpacityCore;
            PdfBorderStyle borderStyle = this.BorderStyle;
            PdfLineDashPattern borderDashPattern = this.BorderDashPattern;
            PdfColor fontColor = this.FontColor;
            string style = this.Style;
            PdfPoint center = new PdfPoint(size.Width / 2, size.Height / 2);
            // Half the shorter side. For a 20 by 14 box the center is (10, 7) and the radius is 7.
            double radius = Math.Min(center.X, center.Y);
            // Only the filled-circle style on a radio button gets round forms. A check box with
            // "●" falls through to the rectangular path and draws the circle as text.
            if (style == "●" && this.Field.FieldType == PdfFieldType.RadioButton)
            {
                onNormalForm = CreateCircleForm(document, size, center, radius, backgroundColor, fillOpacity, borderColor, borderWidth, borderStyle, borderDashPattern, strokeOpacity, fontColor, true, true);
                offNormalForm = CreateCircleForm(document, size, center, radius, backgroundColor, fillOpacity, borderColor, borderWidth, borderStyle, borderDashPattern, strokeOpacity, fontColor, false, true);
                onDownForm = CreateCircleForm(document, size, center, radius, backgroundColor, fillOpacity, borderColor, borderWidth, borderStyle, borderDashPattern, strokeOpacity, fontColor, true, false);
                offDownForm = CreateCircleForm(document, size, center, radius, backgroundColor, fillOpacity, borderColor, borderWidth, borderStyle, borderDashPattern, strokeOpacity, fontColor, false, false);
            }
            else
            {
                double fontSize = this.FontSize;
                // The padding is passed to the text layout and to the clip used by the pressed
                // beveled offset.
                Thickness borderPadding = GetBorderPadding(false);
                // styleText may be null; the using block accepts that, and CreateRectangleForm
                // then draws a cross.
                using (PdfFormattedText styleText = this.CreateStyleText(style))
                {
                    // The onNormalForm and offNormalForm variables hold the pressed drawings (down
                    // is true), and they are stored under the Down trigger. Only the pressed on
                    // form of a beveled check box gets the glyph offset.
                    onNormalForm = CreateRectangleForm(document, size, center, radius, backgroundColor, fillOpacity, borderColor, borderWidth, borderStyle, borderDashPattern, strokeOpacity, fontColor, fontSize, borderPadding, styleText, true, true, borderStyle == PdfBorderStyle.Beveled && this.Field.FieldType == PdfFieldType.CheckBox);
                    offNormalForm = CreateRectangleForm(document, size, center, radius, backgroundColor, fillOpacity, borderColor, borderWidth, borderStyle, borderDashPattern, strokeOpacity, fontColor, fontSize, borderPadding, styleText, false, true);
                    onDownForm = CreateRectangleForm(document, size, center, radius, backgroundColor, fillOpacity, borderColor, borderWidth, borderStyle, borderDashPattern, strokeOpacity, fontColor, fontSize, borderPadding, styleText, true);
                    offDownForm = CreateRectangleForm(document, size, center, radius, backgroundColor, fillOpacity, borderColor, borderWidth, borderStyle, borderDashPattern, strokeOpacity, fontColor, fontSize, borderPadding, styleText, false);
                }
            }

            // When the rotation is nonzero, all four forms share one counterclockwise rotation
            // matrix built from the bounds.
            if (rotate != 0)
            {
                PdfMatrix matrix = PdfMatrix.GetCounterclockwiseRotateTransform(rotate, bounds);
                onNormalForm.Transform = matrix;
                offNormalForm.Transform = matrix;
                onDownForm.Transform = matrix;
                offDownForm.Transform = matrix;
            }

            // Both triggers use the same two state names: the preserved or default on name, and
            // Off.
            this.Set(PdfAppearanceTrigger.Down, new[]
            {
                new KeyValuePair<PdfAppearanceState, PdfForm>(onState, onNormalForm),
                new KeyValuePair<PdfAppearanceState, PdfForm>(DefaultOffState, offNormalForm),
            });
            this.Set(PdfAppearanceTrigger.Normal, new[]
            {
                new KeyValuePair<PdfAppearanceState, PdfForm>(onState, onDownForm),
                new KeyValuePair<PdfAppearanceState, PdfForm>(DefaultOffState, offDownForm),
            });
        }

        private PdfFormattedText CreateStyleText(string style)
        {
            // Returning null selects the drawn cross in CreateRectangleForm. This happens for "✘",
            // for a null or empty style, and for "●" on a radio button, which only arrives here if
            // the round path was not taken.
            if (style == "●" && this.Field.FieldType == PdfFieldType.RadioButton
                || style == "✘" || string.IsNullOrEmpty(style))
            {
                return null;
            }

            // The text inherits the field's text settings before the glyph is appended; the caller
            // disposes it.
            PdfFormattedText text = new PdfFormattedText();
            this.Text.InitializeFormattedText(text);
            text.Append(style);
            return text;
        }

        private static PdfForm CreateRectangleForm(PdfDocument document, PdfSize size, PdfPoint center, double radius,
            PdfColor? backgroundColor, double fillOpacity, PdfColor? borderColor, double borderWidth, PdfBorderStyle borderStyle,
            PdfLineDashPattern borderDashPattern, double strokeOpacity, PdfColor fontColor, double fontSize,
            Thickness borderPadding, PdfFormattedText styleText, bool isOn, bool down = false, bool onDownOffset = false)
        {
            PdfForm form = new PdfForm(document, size);
            PdfContent content = form.Content;
            content.BeginEdit();

            // The pressed background shading is skipped for beveled and underlined borders,
            // because those styles get their pressed look from DrawBorder.
            PdfAppearance.DrawBackground(content, size, backgroundColor,
                fillOpacity, down && borderStyle != PdfBorderStyle.Beveled && borderStyle != PdfBorderStyle.Underlined);
            // The background colour, or white when there is none, is passed in, presumably so
            // DrawBorder can shade bevels from it.
            PdfAppearance.DrawBorder(content, size, borderColor, borderWidth, borderStyle,
                borderDashPattern, strokeOpacity, backgroundColor ?? PdfColors.White, down);

            if (isOn)
            {
                if (styleText is null)
                {
                    // For the pressed beveled check box, the content is clipped to the padded
                    // area. The cross then moves right and down by one border width, since PDF y
                    // grows upward.
                    if (onDownOffset)
                    {
                        PdfAppearance.DrawClipRectangle(content, size, borderPadding);
                        center = new PdfPoint(center.X + borderWidth, center.Y - borderWidth);
                    }

                    // Half the cross extent is the radius minus the border width (doubled for
                    // beveled and inset) minus one. For radius 10 and a solid 1-point border,
                    // width is 8, so the strokes run from (2,2) to (18,18) and from (18,2) to
                    // (2,18). The result is clamped at 0.
                    double width = Math.Max(radius - borderWidth * (borderStyle == PdfBorderStyle.Beveled || borderStyle == PdfBorderStyle.Inset ? 2 : 1) - 1, 0);
                    PdfContentElementCollection elements = content.Elements;
                    List<PdfSubpath> subpaths = new List<PdfSubpath>(2);
                    subpaths.Add(new PdfSubpath(new PdfPoint(center.X - width, center.Y - width), false,
                        new PdfPoint(center.X + width, center.Y + width)));
                    subpaths.Add(new PdfSubpath(new PdfPoint(center.X + width, center.Y - width), false,
                        new PdfPoint(center.X - width, center.Y + width)));
                    PdfPathContent cross = elements.AddPath(subpaths, PdfRenderingModes.Stroke);
                    cross.StrokeColor = fontColor;
                    cross.StrokeWidth = 1;
                }
                else
                {
                    // The glyph is centered within the border padding, and the pressed beveled
                    // offset of (borderWidth, -borderWidth) is applied. Scaling depends on whether
                    // FontSize is zero.
                    PdfAppearance.DrawTextAndIcon(content, size, styleText,
                        null, PdfTextPlacement.Center, double.NaN, borderPadding, false, new Thickness(),
                        fontSize != 0 ? PdfScaleCondition.Never : PdfScaleCondition.Always, true,
                        PdfIconFit.CenterAlignment, PdfIconFit.CenterAlignment,
                        onDownOffset ? new PdfPoint(borderWidth, -borderWidth) : new PdfPoint(),
                        new Thickness(), PdfScaleCondition.Always, false,
                        new PdfPoint(), new PdfPoint(), new PdfPoint());
                }
            }

            content.EndEdit();
            return form;
        }

        private static PdfForm CreateCircleForm(PdfDocument document, PdfSize size, PdfPoint center, double radius,
            PdfColor? backgroundColor, double fillOpacity, PdfColor? borderColor, double borderWidth, PdfBorderStyle borderStyle,
            PdfLineDashPattern borderDashPattern, double strokeOpacity, PdfColor fontColor, bool isOn, bool down = false)
        {
            PdfForm form = new PdfForm(document, size);
            PdfContent content = form.Content;
            content.BeginEdit();

            // Unlike the rectangle path, only beveled borders skip the pressed background shading
            // here.
            DrawCircleBackground(content, center, radius, backgroundColor, fillOpacity, down && borderStyle != PdfBorderStyle.Beveled);
            DrawCircleBorder(content, center, radius, borderColor,
                borderWidth, borderStyle, borderDashPattern, strokeOpacity, backgroundColor ?? PdfColors.White, down);

            if (isOn)
            {
                // The dot size is half of the radius minus the border inset. For radius 10 and a
                // 1-point solid border it is (10 - 1) / 2 = 4.5. Beveled or inset borders double
                // the inset, giving 4.
                double width = Math.Max((radius - borderWidth * (borderStyle == PdfBorderStyle.Beveled || borderStyle == PdfBorderStyle.Inset ? 2 : 1)) / 2, 0);
                PdfPathContent circle = content.Elements.AddPath();
                circle.AddEllipse(center, new PdfSize(width, width));
                circle.FillIsApplied = true;
                circle.FillColor = fontColor;
            }

            content.EndEdit();
            return form;
        }

        private static void DrawCircleBackground(
            PdfContentGroup content,
            PdfPoint center,
            double radius,
            PdfColor? color,
            double opacity,
            bool down = false)
        {
            // Without a colour nothing is filled, and in that case the pressed state has no shaded
            // background either.
            if (color.HasValue)
            {
                PdfPathContent circle = content.Elements.AddPath();
                circle.AddEllipse(center, new PdfSize(radius, radius));
                circle.FillIsApplied = true;
                if (down)
                {
                    // A colour that cannot be expressed as RGB is treated as white before shading.
                    if (!color.Value.TryGetRgb(out double r, out double g, out double b))
                        b = g = r = 1.0;
                    // The RGB channels are inverted into cyan, magenta and yellow and converted
                    // back with a black component of 0.25, which gives a darker shade of the
                    // colour for the pressed look.
                    PdfDeviceCMYKColorSpace.ConvertToRgb(1 - r, 1 - g, 1 - b, 0.25, out r, out g, out b);
                    circle.FillColor = PdfColor.FromRgb(r, g, b);
                }
                else
                {
                    circle.FillColor = color.Value;
                }

                circle.FillOpacity = opacity;
            }
        }

        private static void DrawCircleBorder(
            PdfContentGroup content,
            PdfPoint center,
            double radius,
            PdfColor? color,
            double width,
            PdfBorderStyle style,
            PdfLineDashPattern dashPattern,
            double opacity,
            PdfColor backgroundColor,
            bool down = false)
        {
            // A zero or negative width draws nothing, including the bevel arcs.
            if (width > 0)
            {
                if (style == PdfBorderStyle.Inset || style == PdfBorderStyle.Beveled)
                {
                    // The bevel arcs sit 1.5 widths inside the edge, clear of the outer ring that
                    // is drawn later. For radius 10 and width 2, innerRadius is 7.
                    double innerRadius = Math.Max(radius - (width * 1.5), 0);
                    // Dividing by √2 puts both endpoints on the inner circle along the diagonal,
                    // at lower-left and upper-right. For innerRadius 7, delta is about 4.95.
                    double delta = innerRadius / Math.Sqrt(2);
                    PdfPoint startPoint = new PdfPoint(center.X - delta, center.Y - delta);
                    PdfPoint endPoint = new PdfPoint(center.X + delta, center.Y + delta);
                    PdfSize innerSize = new PdfSize(innerRadius, innerRadius);
                    // The two arcs share their endpoints and differ only in the ArcTo flag, so
                    // each half of the ring can be given its own colour.
                    PdfPathContent firstArc = content.Elements.AddPath().BeginSubpath(startPoint)
                            .ArcTo(innerSize, endPoint, true);
                    firstArc.StrokeIsApplied = true;
                    firstArc.StrokeWidth = width;
                    firstArc.StrokeOpacity = opacity;
                    PdfPathContent secondArc = content.Elements.AddPath().BeginSubpath(startPoint)
                        .ArcTo(innerSize, endPoint);
                    secondArc.StrokeIsApplied = true;
                    secondArc.StrokeWidth = width;
                    secondArc.StrokeOpacity = opacity;
                    // Inset uses fixed greys: 0.5 and 0.75 when unpressed, and black and white
                    // when pressed.
                    if (style == PdfBorderStyle.Inset)
                    {
                        if (down)
                        {
                            firstArc.StrokeColor = PdfColors.Black;
                            secondArc.StrokeColor = PdfColors.White;
                        }
                        else
                        {
                            firstArc.StrokeColor = PdfColor.FromGray(0.5);
                            secondArc.StrokeColor = PdfColor.FromGray(0.75);
                        }
                    }
                    else
                    {
                        // Beveled shades the background with the same quarter-black darkening used
                        // for pressed fills. Pressing swaps which arc is white and which is
                        // shaded.
                        if (!backgroundColor.TryGetRgb(out double r, out double g, out double b))
                            b = g = r = 1.0;
                        PdfDeviceCMYKColorSpace.ConvertToRgb(1 - r, 1 - g, 1 - b, 0.25, out r, out g, out b);
                        backgroundColor = PdfColor.FromRgb(r, g, b);
                        if (down)
                        {
                            secondArc.StrokeColor = PdfColors.White;
                            firstArc.StrokeColor = backgroundColor;
                        }
                        else
                        {
                            firstArc.StrokeColor = PdfColors.White;
                            secondArc.StrokeColor = backgroundColor;
                        }
                    }
                }

                if (color.HasValue)
                {
                    // Moving in by half the width keeps the outer edge of the centered stroke on
                    // the radius. For radius 10 and width 2, the path radius is 9, and the stroke
                    // covers 8 to 10.
                    double renderRadius = Math.Max(radius - (width / 2), 0);
                    PdfPathContent circle = content.Elements.AddPath();
                    circle.AddEllipse(center, new PdfSize(renderRadius, renderRadius));
                    circle.StrokeIsApplied = true;
                    circle.StrokeColor = color.Value;
                    circle.StrokeWidth = width;
                    // The dash pattern applies only to the Dashed style; other styles keep a solid
                    // ring.
                    if (style == PdfBorderStyle.Dashed)
                        circle.StrokeDashPattern = dashPattern;
                    circle.StrokeOpacity = opacity;
                }
            }
        }
    }
}
