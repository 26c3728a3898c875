/*
 * Builds the appearance forms for check box and radio button fields. The public properties are
 * thin wrappers over base-class storage, and UpdateCore reads them all once per rebuild. A radio
 * button whose glyph is "●" is drawn as circles; every other case is drawn as rectangles with
 * either a text glyph or a stroked cross. Each rebuild yields four forms, on and off for both the
 * Normal and Down triggers. The on form keeps whatever state name the existing normal entries
 * used, while the off form is always keyed "Off".
 */
namespace RalsaLin.Office.Pdf.Forms {
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using RalsaLin.Office.Drawing;
    using RalsaLin.Office.Pdf.Annotations;
    using RalsaLin.Office.Pdf.Content;
    using RalsaLin.Office.Pdf.Content.Colors;
    using RalsaLin.Office.Pdf.Content.Text;
    using RalsaLin.Office.Pdf.Objects;
    using RalsaLin.Office.Pdf.Text;

    /// <summary>
    /// 切替ボタン フィールドの外観を表します。
    /// </summary>
    sealed class PdfToggleButtonAppearance : PdfFieldAppearance {
        #region 構築と消滅

        /// <summary>
        /// 指定したフィールドに関連付けられている
        /// <see cref='PdfToggleButtonAppearance'/> クラスの新しいインスタンスを初期化します。
        /// </summary>
        /// <param name="field">
        /// <see cref='PdfForms.Field'/> プロパティを初期化するためのフィールドです。
        /// </param>
        internal PdfToggleButtonAppearance(PdfToggleButtonField field)
            : base(field) {
        }

        #endregion

        #region プロパティ

        #region fields

        /// <summary>
        /// フィールド外観のテキスト スタイルで使用する既定のフォント フェイスを取得します。
        /// </summary>
        /// <value>
        /// フィールド外観のためのテキスト スタイルで使用する既定のフォント フェイスです。
        /// </value>
        internal override PdfFontFace DefaultFontFace {
            // Returns the standard ZapfDingbats face. The Style accessors compare the current
            // face's device name with this same name to decide whether glyph text goes through the
            // ZapfDingbats byte encoding.
            get {
                return PdfFonts.GetStandardFontFace("ZapfDingbats");
            }
        }

        /// <summary>
        /// 外周の境界線の幅を取得または設定します。
        /// </summary>
        /// <value>
        /// 外周の境界線の幅です。
        /// </value>
        public double BorderWidth  {
            // UpdateCore uses this width to inset the cross and the radio dot, to size circle
            // border strokes, and as the shift applied to the pressed Beveled check-box mark.
            get {
                return this.BorderWidthCore;
            }
            set {
                this.BorderWidthCore = value;
            }
        }

        /// <summary>
        /// 外周の境界線のスタイルを取得または設定します。
        /// </summary>
        /// <value>
        /// 外周の境界線のスタイルを表す
        /// <see cref="PdfBorderStyle"/> 値です。
        /// </value>
        public PdfBorderStyle BorderStyle {
            // Beveled and Inset produce two-tone arcs in the circle border and double the
            // width-based inset of the on mark. Beveled and Underlined also suppress the darkened
            // pressed background in rectangle forms.
            get {
                return this.BorderStyleCore;
            }
            set {
                this.BorderStyleCore = value;
            }
        }

        /// <summary>
        /// 外周の境界線が実線ではない場合のダッシュ パターンを取得または設定します。
        /// </summary>
        /// <value>
        /// 外周の境界線のダッシュ パターンを表す
        /// <see cref="PdfLineDashPattern"/> オブジェクトです。
        /// </value>
        public PdfLineDashPattern BorderDashPattern {
            // Within this class the pattern is applied only to the solid circle ring, and only
            // when the style is Dashed.
            get {
                return this.BorderDashPatternCore;
            }
            set {
                this.BorderDashPatternCore = value;
            }
        }

        /// <summary>
        /// 外周の境界線の色を取得または設定します。
        /// </summary>
        /// <value>
        /// 外周の境界線の色を表す <see cref="PdfColor"/> オブジェクトか
        /// <see langword="null"/> です。
        /// </value>
        public PdfColor? BorderColor {
            // When null, the circle drawing skips its solid ring, although the two-tone arcs of
            // Inset and Beveled are still drawn.
            get {
                return this.BorderColorCore;
            }
            set {
                this.BorderColorCore = value;
            }
        }

        /// <summary>
        /// 背景の色を取得または設定します。
        /// </summary>
        /// <value>
        /// 背景の色を表す <see cref="PdfColor"/> オブジェクトか
        /// <see langword="null"/> です。
        /// </value>
        public PdfColor? BackgroundColor {
            // When null, the circle drawing skips its fill. Border shading is then derived from
            // white instead, because the border calls substitute white for a null background.
            get {
                return this.BackgroundColorCore;
            }
            set {
                this.BackgroundColorCore = value;
            }
        }

        /// <summary>
        /// 図形の色を取得または設定します。
        /// </summary>
        /// <value>
        /// 図形の色を表す <see cref="PdfColor"/> オブジェクトです。
        /// </value>
        public PdfColor FontColor {
            // Serves as the stroke color of the drawn cross and the fill color of the radio dot.
            get {
                return this.FontColorCore;
            }
            set {
                this.FontColorCore = value;
            }
        }

        /// <summary>
        /// テキストのフォントのサイズを取得または設定します。
        /// </summary>
        /// <value>
        /// テキストのフォントのサイズです。
        /// </value>
        public double FontSize {
            // A value of zero passes no scale conditions to the glyph text drawing. Any other
            // value requests scaling when the text falls below the minimum font size or minimum
            // area.
            get {
                return this.FontSizeCore;
            }
            set {
                this.FontSizeCore = value;
            }
        }

        /// <summary>
        /// テキスト スタイルのフォント フェイスを取得または設定します。
        /// </summary>
        /// <value>
        /// フォント フェイスを表す
        /// <see cref="PdfFontFace"/> オブジェクトです。
        /// </value>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal new PdfFontFace FontFace {
            // Hides the base FontFace and makes the setter private. Its DeviceFontName is what
            // Style checks to choose between the ZapfDingbats encoding and plain string
            // conversion.
            get {
                return this.FontFaceCore;
            }
            private set {
                this.FontFaceCore = value;
            }
        }

        /// <summary>
        /// チェック ボックスの図形を取得または設定します。
        /// </summary>
        /// <value>
        /// チェック ボックスの図形を表す文字列です。
        /// 未設定の場合、チェック ボックスでは ✔、
        /// ラジオ ボタンでは ● 、それ以外では <see langword="null"/> です。
        /// </value>
        /// <exception cref="ArgumentNullException">
        /// 値が <see langword="null"/> です。
        /// </exception>
        /// <exception cref="ArgumentException">
        /// 指定した文字列がエンコードできません。
        /// </exception>
        public string Style {
            get {
                // The glyph is stored as the Normal-trigger text, and the setter writes to the
                // same place.
                PdfString text = this.GetTextCore(PdfAppearanceTrigger.Normal);
                // With no stored text, a default is returned by field type. A check box gets ✔, a
                // radio button gets ●, and any other field type gets null.
                if (text == null) {
                    switch (this.Field.FieldType) {
                        case PdfFieldType.CheckBox:
                            return "✔";
                        case PdfFieldType.RadioButton:
                            return "●";
                        default:
                            return null;
                    }
                }
                // If no face is set, the name is null, so decoding falls through to plain
                // ToString.
                string fontFaceCore = this.FontFaceCore?.DeviceFontName;
                if (fontFaceCore == "ZapfDingbats") {
                    PdfSimpleFontEncoding encoding = PdfSimpleFontEncodings.ZapfDingbats;
                    // Decodes the stored bytes through the ZapfDingbats table so callers see the
                    // Unicode glyph rather than the raw code byte.
                    return PdfEncodingExtensions.GetString(encoding, text.Value);
                } else {
                    return text.ToString();
                }
            }
            set {
                // The null check runs before encoding, so a null value never reaches CanEncode.
                if (value == null)
                    throw new ArgumentNullException("value");

                PdfString text;
                string fontFaceCore = this.FontFaceCore?.DeviceFontName;
                if (fontFaceCore == "ZapfDingbats") {
                    PdfSimpleFontEncoding encoding = PdfSimpleFontEncodings.ZapfDingbats;
                    // Characters outside the ZapfDingbats table are rejected here, so invalid
                    // input never replaces the stored text.
                    if (!encoding.CanEncode(value)) {
                        throw new ArgumentException(Messages.StringNotEncodable(value, encoding), "value");
                    }
                    // Stores the encoded bytes as a literal string, which is the same form the
                    // getter decodes.
                    text = PdfString.Create(PdfStringForm.Literal, PdfEncodingExtensions.GetBytes(encoding, value));
                } else {
                    text = PdfString.Create(value);
                }
                // Writing the same trigger the getter reads keeps the round trip consistent. For
                // example, setting ✔ with ZapfDingbats active reads back as ✔.
                this.SetTextCore(PdfAppearanceTrigger.Normal, text);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfAppearanceState OnState {
            get {
                // Returns the first normal-appearance key that is not "Off", in enumeration order.
                // For example, entries {Yes, Off} give Yes. If only Off is present, or there are
                // no entries, the result is Empty.
                foreach (KeyValuePair<PdfAppearanceState, PdfForm> pair in this.Get(PdfAppearanceTrigger.Normal)) {
                    if (PdfToggleButtonAppearance.DefaultOffState != pair.Key) {
                        return pair.Key;
                    }
                }
                return PdfAppearanceState.Empty;
            }
            set {
                // Renames the existing on state through Move. When no on state exists yet, the
                // assignment has no effect.
                PdfAppearanceState onState = this.OnState;
                if (!onState.IsEmpty) {
                    this.Move(onState, value);
                }
            }
        }

        #endregion

        #endregion

        #region メソッド

        #region fields

        /// <summary>
        /// フォーム フィールドの外観を更新する処理を実行します。
        /// </summary>
        private protected override void UpdateCore() {
            // The on state is read before Clear runs, and the rebuilt forms are keyed under it, so
            // an existing name such as Yes survives the rebuild. When none exists, "On" is used.
            PdfAppearanceState onState = this.OnState;
            if (onState.IsEmpty) {
                onState = PdfToggleButtonAppearance.DefaultOnState;
            }
            this.Clear();
            PdfDocument document = this.Document;
            PdfRectangle rectangle = this.Annotation.Bounds;
            // Drawing happens in the rotation-adjusted size. The counterclockwise rotation set
            // further down then maps each form back onto the annotation rectangle.
            int rotate = PdfMatrix.GetNormalizedRotate(this.Orientation);
            PdfSize size = PdfSize.GetTransformedSize(rectangle.Size, rotate);
            PdfForm onForm, offForm;
            PdfForm onDownForm, offDownForm;
            PdfColor? backgroundColor = this.BackgroundColor;
            PdfColor? borderColor = this.BorderColor;
            double borderWidth = this.BorderWidth;
            double fillOpacity = this.FillOpacityCore;
            double strokeOpacity = this.StrokeOpacityCore;
            PdfBorderStyle borderStyle = this.BorderStyle;
            PdfLineDashPattern borderDashPattern = this.BorderDashPattern;
            PdfColor fontColor = this.FontColor;
            string style = this.Style;
            // The radius is the largest circle that fits the shorter side. For example, a 20×12
            // size gives center (10, 6) and radius 6.
            PdfPoint center = new PdfPoint(size.Width / 2d, size.Height / 2d);
            double radius = Math.Min(center.X, center.Y);
            // Circles are used only for a radio button whose glyph is "●". A radio button with any
            // other glyph, and every check box, goes through the rectangle path.
            if (style == "●" && this.Field.FieldType == PdfFieldType.RadioButton) {
                onDownForm = PdfToggleButtonAppearance.CreateCircleForm(document, size, center, radius, backgroundColor, fillOpacity, borderColor, borderWidth, borderStyle, borderDashPattern, strokeOpacity, fontColor, true, true);
                offDownForm = PdfToggleButtonAppearance.CreateCircleForm(document, size, center, radius, backgroundColor, fillOpacity, borderColor, borderWidth, borderStyle, borderDashPattern, strokeOpacity, fontColor, false, true);
                onForm = PdfToggleButtonAppearance.CreateCircleForm(document, size, center, radius, backgroundColor, fillOpacity, borderColor, borderWidth, borderStyle, borderDashPattern, strokeOpacity, fontColor, true);
                offForm = PdfToggleButtonAppearance.CreateCircleForm(document, size, center, radius, backgroundColor, fillOpacity, borderColor, borderWidth, borderStyle, borderDashPattern, strokeOpacity, fontColor, false);
            } else {
                double fontSize = this.FontSize;
                Thickness padding = this.GetBorderPadding();
                // The same formatted text, possibly null, is shared by all four forms and disposed
                // once they are built.
                using (PdfFormattedText styleText = this.CreateStyleText(style)) {
                    // Only the pressed on form of a Beveled check box gets the offset that shifts
                    // its mark right and down by the border width.
                    onDownForm = PdfToggleButtonAppearance.CreateRectangleForm(document, size, center, radius, backgroundColor, fillOpacity, borderColor, borderWidth, borderStyle, borderDashPattern, strokeOpacity, fontColor, fontSize, padding, styleText, true, true, borderStyle == PdfBorderStyle.Beveled && this.Field.FieldType == PdfFieldType.CheckBox);
                    offDownForm = PdfToggleButtonAppearance.CreateRectangleForm(document, size, center, radius, backgroundColor, fillOpacity, borderColor, borderWidth, borderStyle, borderDashPattern, strokeOpacity, fontColor, fontSize, padding, styleText, false, true);
                    onForm = PdfToggleButtonAppearance.CreateRectangleForm(document, size, center, radius, backgroundColor, fillOpacity, borderColor, borderWidth, borderStyle, borderDashPattern, strokeOpacity, fontColor, fontSize, padding, styleText, true);
                    offForm = PdfToggleButtonAppearance.CreateRectangleForm(document, size, center, radius, backgroundColor, fillOpacity, borderColor, borderWidth, borderStyle, borderDashPattern, strokeOpacity, fontColor, fontSize, padding, styleText, false);
                }
            }
            // A rotation of zero leaves the Transform of all four forms untouched.
            if (rotate != 0) {
                PdfMatrix matrix = PdfMatrix.GetCounterclockwiseRotateTransform(rotate, rectangle);
                onDownForm.Transform = matrix;
                offDownForm.Transform = matrix;
                onForm.Transform = matrix;
                offForm.Transform = matrix;
            }
            // Both triggers receive exactly two entries, the captured on state and "Off", which is
            // the shape OnState expects when it is read later.
            this.Set(PdfAppearanceTrigger.Down, new KeyValuePair<PdfAppearanceState, PdfForm>[] {
                new KeyValuePair<PdfAppearanceState, PdfForm>(onState, onDownForm),
                new KeyValuePair<PdfAppearanceState, PdfForm>(PdfToggleButtonAppearance.DefaultOffState, offDownForm)
            });
            this.Set(PdfAppearanceTrigger.Normal, new KeyValuePair<PdfAppearanceState, PdfForm>[] {
                new KeyValuePair<PdfAppearanceState, PdfForm>(onState, onForm),
                new KeyValuePair<PdfAppearanceState, PdfForm>(PdfToggleButtonAppearance.DefaultOffState, offForm)
            });
        }

        /// <summary>
        /// Returns null for a radio "●", for "✘", and for a null or empty glyph. A null result
        /// makes CreateRectangleForm draw a stroked cross instead of text, so a check box with an
        /// empty glyph also shows a cross when on.
        /// </summary>
        private PdfFormattedText CreateStyleText(string style) {
            if (style == "●" && this.Field.FieldType == PdfFieldType.RadioButton) {
                return null;
            }
            if (style == "✘" || string.IsNullOrEmpty(style)) {
                return null;
            }
            // The text settings of the field are applied before the glyph is appended, so font and
            // color come from them.
            PdfFormattedText styleText = new PdfFormattedText();
            this.Text.InitializeFormattedText(styleText);
            styleText.Append(style);
            return styleText;
        }

        /// <summary>
        /// Builds one form by drawing the background, then the border, then the on mark only when
        /// isOn. Off forms are therefore just background and border.
        /// </summary>
        private static PdfForm CreateRectangleForm(PdfDocument document, PdfSize size, PdfPoint center, double radius, PdfColor? backgroundColor, double fillOpacity, PdfColor? borderColor, double borderWidth, PdfBorderStyle borderStyle, PdfLineDashPattern borderDashPattern, double strokeOpacity, PdfColor fontColor, double fontSize, Thickness borderPadding, PdfFormattedText styleText, bool isOn, bool down = false, bool onDownOffset = false) {
            PdfForm form = new PdfForm(document, size);
            PdfContent content = form.Content;
            content.BeginEdit();
            // The darkened pressed background is skipped for Beveled and Underlined styles.
            PdfAppearance.DrawBackground(content, size, backgroundColor, fillOpacity, down && borderStyle != PdfBorderStyle.Beveled && borderStyle != PdfBorderStyle.Underlined);
            // The border call receives white when no background is set, so shaded border tones
            // always have a base color.
            PdfAppearance.DrawBorder(content, size, borderColor, borderWidth, borderStyle, borderDashPattern, strokeOpacity, backgroundColor ?? PdfColors.White, down);
            if (isOn) {
                if (styleText == null) {
                    if (onDownOffset) {    // フォーム要素を少し右下にずらす。
                        // Clips to the area inside the border padding before the cross is moved by
                        // the border width, with x increasing and y decreasing.
                        PdfAppearance.DrawClipRectangle(content, size, borderPadding);
                        center = new PdfPoint(center.X + borderWidth, center.Y - borderWidth);
                    }
                    // Sets the half-length of each diagonal. For radius 10 and width 1, a Solid
                    // border gives 10 − 1 − 1 = 8, while Beveled or Inset gives 10 − 2 − 1 = 7.
                    // The value never goes below 0.
                    double offset = Math.Max(radius - borderWidth * (borderStyle == PdfBorderStyle.Beveled || borderStyle == PdfBorderStyle.Inset ? 2 : 1) - 1d, 0d);
                    PdfContentElementCollection elements = content.Elements;
                    List<PdfSubpath> subpaths = new List<PdfSubpath>(2);
                    // The two open subpaths are the diagonals through center, from lower-left to
                    // upper-right and from lower-right to upper-left.
                    subpaths.Add(new PdfSubpath(new PdfPoint(center.X - offset, center.Y - offset), false, new[] {
                        new PdfPoint(center.X + offset, center.Y + offset)
                    }));
                    subpaths.Add(new PdfSubpath(new PdfPoint(center.X + offset, center.Y - offset), false, new[] {
                        new PdfPoint(center.X - offset, center.Y + offset)
                    }));
                    PdfPathContent path = elements.AddPath(subpaths, PdfRenderingModes.Stroke);
                    path.StrokeColor = fontColor;
                    path.StrokeWidth = 1d;
                } else {
                    // Text and icon drawing is called with no icon, center alignment on both axes,
                    // and the same right-and-down shift as the cross when onDownOffset is set.
                    PdfScaleCondition scaleCondition = fontSize != 0d ? PdfScaleCondition.BelowMinimumFontSize | PdfScaleCondition.BelowMinimumArea : default(PdfScaleCondition);
                    PdfAppearance.DrawTextAndIcon(content, size, styleText, null, 0, Double.NaN, borderPadding, false, new Thickness(), scaleCondition, true, PdfIconFit.CenterAlignment, PdfIconFit.CenterAlignment, onDownOffset ? new PdfPoint(borderWidth, -borderWidth) : new PdfPoint());
                }
            }
            content.EndEdit();
            return form;
        }

        /// <summary>
        /// Builds the circle counterpart of CreateRectangleForm. Unlike the rectangle path, only
        /// Beveled suppresses the darkened pressed fill here.
        /// </summary>
        private static PdfForm CreateCircleForm(PdfDocument document, PdfSize size, PdfPoint center, double radius, PdfColor? backgroundColor, double fillOpacity, PdfColor? borderColor, double borderWidth, PdfBorderStyle borderStyle, PdfLineDashPattern borderDashPattern, double strokeOpacity, PdfColor fontColor, bool isOn, bool down = false) {
            PdfForm form = new PdfForm(document, size);
            PdfContent content = form.Content;
            content.BeginEdit();
            PdfToggleButtonAppearance.DrawCircleBackground(content, center, radius, backgroundColor, fillOpacity, down && borderStyle != PdfBorderStyle.Beveled);
            PdfToggleButtonAppearance.DrawCircleBorder(content, center, radius, borderColor, borderWidth, borderStyle, borderDashPattern, strokeOpacity, backgroundColor ?? PdfColors.White, down);
            if (isOn) {
                // Sets the dot size to half the inner radius. For radius 10 and width 1, Solid
                // gives 4.5 and Inset or Beveled gives 4.
                double offset = Math.Max((radius - borderWidth * (borderStyle == PdfBorderStyle.Beveled || borderStyle == PdfBorderStyle.Inset ? 2 : 1)) / 2d, 0d);
                PdfPathContent path = content.Elements.AddPath((PdfContentElement)null);
                path.AddEllipse(center, new PdfSize(offset, offset));
                path.FillIsApplied = true;
                path.FillColor = fontColor;
            }
            content.EndEdit();
            return form;
        }

        #region draw

        /// <summary>
        /// A null color draws nothing at all, including in the pressed state.
        /// </summary>
        private static void DrawCircleBackground(PdfContentGroup content, PdfPoint center, double radius, PdfColor? color, double opacity, bool down = false) {
            if (color != null) {
                PdfPathContent path = content.Elements.AddPath((PdfContentElement)null);
                path.AddEllipse(center, new PdfSize(radius, radius));
                path.FillIsApplied = true;
                if (down) {
                    // A color without an RGB form is treated as white.
                    if (!color.GetValueOrDefault().TryGetRgb(out double red, out double green, out double blue)) {
                        red = green = blue = 1d;
                    }
                    // Darkens the color by passing its complement as CMY with a black value of
                    // 0.25 and converting back. Under the usual CMYK conversion, white comes out
                    // at 0.75 intensity.
                    PdfDeviceCMYKColorSpace.ConvertToRgb(1d - red, 1d - green, 1d - blue, 0.25, out red, out green, out blue);
                    path.FillColor = PdfColor.FromRgb(red, green, blue);
                } else {
                    path.FillColor = color.GetValueOrDefault();
                }
                path.FillOpacity = opacity;
            }
        }

        /// <summary>
        /// A width of zero or less draws nothing, even when a color is given.
        /// </summary>
        private static void DrawCircleBorder(PdfContentGroup content, PdfPoint center, double radius, PdfColor? color, double width, PdfBorderStyle style, PdfLineDashPattern dashPattern, double opacity, PdfColor backgroundColor, bool down = false) {
            if (width > 0d) {
                if (style == PdfBorderStyle.Inset || style == PdfBorderStyle.Beveled) {
                    // The arcs are placed at radius − 1.5 × width. For radius 10 and width 1 this
                    // gives 8.5. Dividing by √2 (about 6.01) puts both endpoints on that circle at
                    // opposite diagonal corners.
                    double offset = Math.Max(radius - width * 1.5d, 0d);
                    double points = offset / Math.Sqrt(2);
                    PdfPoint topLeft = new PdfPoint(center.X - points, center.Y - points);
                    PdfPoint bottomRight = new PdfPoint(center.X + points, center.Y + points);
                    PdfSize size = new PdfSize(offset, offset);
                    PdfPathContent topLeftPath = content.Elements.AddPath((PdfContentElement)null).BeginSubpath(topLeft).ArcTo(size, bottomRight, true, false, 0d);
                    topLeftPath.StrokeIsApplied = true;
                    topLeftPath.StrokeWidth = width;
                    topLeftPath.StrokeOpacity = opacity;

                    // Both paths share endpoints and differ only in the first flag passed to
                    // ArcTo, which produces the two halves that are colored separately below.
                    PdfPathContent bottomRightPath = content.Elements.AddPath((PdfContentElement)null).BeginSubpath(topLeft).ArcTo(size, bottomRight, false, false, 0d);
                    bottomRightPath.StrokeIsApplied = true;
                    bottomRightPath.StrokeWidth = width;
                    bottomRightPath.StrokeOpacity = opacity;

                    if (style == PdfBorderStyle.Inset) {
                        if (down) {
                            topLeftPath.StrokeColor = PdfColors.Black;                  // left top: black
                            bottomRightPath.StrokeColor = PdfColors.White;              // right bottom: white
                        } else {
                            topLeftPath.StrokeColor = PdfColor.FromGray(0.5d);          // left top: dark gray
                            bottomRightPath.StrokeColor = PdfColor.FromGray(0.75d);     // right bottom: gray
                        }
                    } else {
                        // Beveled shades one half with the background darkened the same way as the
                        // pressed fill, and swaps which half is light when down.
                        double red, green, blue;
                        if (!backgroundColor.TryGetRgb(out red, out green, out blue)) {
                            red = green = blue = 1d;
                        }
                        PdfDeviceCMYKColorSpace.ConvertToRgb(1d - red, 1d - green, 1d - blue, 0.25, out red, out green, out blue);
                        backgroundColor = PdfColor.FromRgb(red, green, blue);
                        if (down) {
                            bottomRightPath.StrokeColor = PdfColors.White;             // right bottom: white
                            topLeftPath.StrokeColor = backgroundColor;                 // left top: darker than background
                        } else {
                            topLeftPath.StrokeColor = PdfColors.White;             // left top: white
                            bottomRightPath.StrokeColor = backgroundColor;         // right bottom: darker than background
                        }
                    }
                }
                // The solid ring is drawn on top of any two-tone arcs. Its stroke is centered at
                // radius − width/2, so for radius 10 and width 2 it covers 8 to 10 and stays
                // inside the circle edge.
                if (color != null) {
                    double offset = Math.Max(radius - width / 2d, 0d);
                    PdfPathContent path = content.Elements.AddPath((PdfContentElement)null);
                    path.AddEllipse(center, new PdfSize(offset, offset));
                    path.StrokeIsApplied = true;
                    path.StrokeColor = color.GetValueOrDefault();
                    path.StrokeWidth = width;
                    if (style == PdfBorderStyle.Dashed) {
                        path.StrokeDashPattern = dashPattern;
                    }
                    path.StrokeOpacity = opacity;
                }
            }
        }
        #endregion

        #endregion

        #endregion

        #region フィールド

        #region fields

        /// <summary>
        /// This name keys the on forms only when no on state can be found in the existing normal
        /// entries.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfAppearanceState DefaultOnState = new PdfAppearanceState(PdfName.Intern("On"));

        /// <summary>
        /// OnState skips this key when it searches for the on state, so "Off" can never be taken as
        /// the on state.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfAppearanceState DefaultOffState = new PdfAppearanceState(PdfName.Intern("Off"));
        #endregion

        #endregion
    }
}
