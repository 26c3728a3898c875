namespace RalsaLin.Document.OpenDocument.Processing
{
    using System;

    using RalsaLin.Document.Drawing;
    using RalsaLin.Document.OpenDocument.Models;

    /// <summary>
    /// Common methods for Content and Style readers.
    /// </summary>
    static internal class FormatReaderUtility
    {
        static SingleBorder? GetSingleBorder(OdtFoBorder sideBorder, OdtFoBorder border, OdtStyleBorderLine sideBorderLine, OdtStyleBorderLine borderLine, double? sidePadding, double? padding)
        {
            if (border == null && sideBorder == null)
                return null;

            var any = sideBorder ?? border;

            BorderStyle borderStyle;
            
            if (sideBorderLine != null && sideBorder != null)
                borderStyle = sideBorderLine.GetBorderStyle(sideBorder.Width, sideBorder.Types);
            else
            {
                if (borderLine != null && border != null)
                    borderStyle = borderLine.GetBorderStyle(border.Width, border.Types);
                else
                    borderStyle = any.Style;
            }

            double space = sidePadding ?? padding ?? 0;
            double? outerWidth = sideBorderLine != null ? sideBorderLine.OuterWidth : borderLine?.OuterWidth;
            double width = outerWidth ?? any.Width;

            if (width <= 0)
                borderStyle = BorderStyle.None;

            return new SingleBorder(borderStyle, any.Color, width, (int)space, false, null, outerWidth);
        }

        /// <summary>
        /// Sets border with specified type.
        /// </summary>
        /// <param name="borders">Borders in which specified type should be changed.</param>
        /// <param name="multipleBorderTypes">Border types to change.</param>
        /// <param name="sideBorder">Border for left, right, top or botton border.</param>
        /// <param name="border">Borders for all sides.</param>
        /// <param name="sideBorderLine">Border line in case of double border for left, right, top or bottom border.</param>
        /// <param name="borderLine">Border line in case of double border for all sides.</param>
        /// <param name="sidePadding">Padding for left, right, top or bottom border.</param>
        /// <param name="padding">Padding for all sides.</param>
        static public void SetBorder(MultipleBorders borders, MultipleBorderTypes multipleBorderTypes, OdtFoBorder sideBorder, OdtFoBorder border, OdtStyleBorderLine sideBorderLine, OdtStyleBorderLine borderLine, double? sidePadding, double? padding)
        {
            var singleBorder = GetSingleBorder(sideBorder, border, sideBorderLine, borderLine, sidePadding, padding);

            if (singleBorder != null)
                borders.SetBorders(multipleBorderTypes, singleBorder.Value);
        }

        /// <summary>
        /// Sets border with specified type.
        /// </summary>
        /// <param name="borders">Borders in which specified type should be changed.</param>
        /// <param name="multipleBorderTypes">Border types to change.</param>
        /// <param name="sideBorder">Border for left, right, top or botton border.</param>
        /// <param name="border">Borders for all sides.</param>
        /// <param name="sideBorderLine">Border line in case of double border for left, right, top or bottom border.</param>
        /// <param name="borderLine">Border line in case of double border for all sides.</param>
        /// <param name="sidePadding">Padding for left, right, top or bottom border.</param>
        /// <param name="padding">Padding for all sides.</param>
        static public void SetBorder(PageBorders borders, MultipleBorderTypes multipleBorderTypes, OdtFoBorder sideBorder, OdtFoBorder border, OdtStyleBorderLine sideBorderLine, OdtStyleBorderLine borderLine, double? sidePadding, double? padding)
        {
            var singleBorder = GetSingleBorder(sideBorder, border, sideBorderLine, borderLine, sidePadding, padding);

            if (singleBorder != null)
                borders.SetBorders(multipleBorderTypes, singleBorder.Value);
        }

        public static Layout GetLayout(OdtGraphicProperties graphic, Size layoutSize, String textAnchorType = default, double? x = default, double? y = default, int? drawZIndex = default)
        {
            textAnchorType = textAnchorType ?? graphic.TextAnchorType;

            if (textAnchorType == "as-char")
                return new InlineLayout(layoutSize);

            HorizontalPositionAnchor horizontalAnchor = graphic.StyleHorizontalRel ?? HorizontalPositionAnchor.Margin;
            HorizontalPositionType horizontalPosition = (x == 0) ? graphic.StyleHorizontalPos.GetValueOrDefault() : default(HorizontalPositionType);
            VerticalPositionAnchor verticalAnchor = graphic.StyleVerticalRel ?? VerticalPositionAnchor.Margin;
            VerticalPositionType verticalPosition = (y == 0) ? graphic.StyleVerticalPos.GetValueOrDefault() : default(VerticalPositionType);

            var floatingLayout = new FloatingLayout
            (
                new HorizontalPosition(horizontalAnchor, x ?? 0, horizontalPosition),
                new VerticalPosition(verticalAnchor, y ?? 0, verticalPosition),
                layoutSize
            )
            {
                RelativeHeight = drawZIndex
            };

            if (graphic.TextWrapping != null)
            {
                graphic.TextWrapping.Value.ToRalsaLinWrapping(out var wrappingStyle, out var wrapTextType);
                floatingLayout.WrapText = wrapTextType;
                floatingLayout.WrappingStyle = wrappingStyle;
            }

            return floatingLayout;
        }

        public static void RotateLayout(Layout layout, string transform)
        {
            if (!transform.TryGetFunctionParameter<double>("rotate", x => x.ToDouble(0), out var radians))
                return;

            layout.Transform.Rotation = (-radians / Math.PI) * 180.0;
        }

        public static void FillShape(Drawing.Shape shape, OdtGraphicProperties graphic)
        {
            if (graphic == null || shape == null)
                return;

            var background = graphic.DrawFillColor;
            if (graphic.FoBackgroundColor != null && shape is TextBox)
                background = graphic.FoBackgroundColor;

            if (background == null)
                shape.Fill.SetEmpty();
            else
                shape.Fill.SetSolid(background.Value);

            if (graphic.FoBorder != null)
            {
                if (graphic.FoBorder.Style == BorderStyle.Cleared)
                {
                    shape.Outline.Fill.SetEmpty();
                    shape.Outline.Width = 0;
                }
                else
                {
                    shape.Outline.Fill.SetSolid(graphic.FoBorder.Color);
                    shape.Outline.Width = graphic.FoBorder.Width;
                }

                return;
            }

            switch (graphic.DrawStroke)
            {
                case null:
                case "none":
                    shape.Outline.Fill.SetEmpty();
                    shape.Outline.Width = 0;
                    return;
                case "solid":
                    break;
                default:
                    return;
            }

            var color = graphic.SvgStrokeColor ?? Color.Empty;
            var opacity = (graphic.SvgStrokeOpacity ?? 1) * 255;
            color = new Color((byte)opacity, color);

            shape.Outline.Fill.SetSolid(color);

            if (graphic.SvgStrokeWidth != null)
                shape.Outline.Width = graphic.SvgStrokeWidth.Value;
        }
    }
}
