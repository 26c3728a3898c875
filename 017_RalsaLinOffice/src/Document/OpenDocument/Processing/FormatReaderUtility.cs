/*
 * Turns parsed OpenDocument formatting properties into model settings. Border descriptions become
 * a single border applied to the chosen sides, and graphic properties become an inline or floating
 * layout. A transform string becomes a rotation, and fill and stroke properties become a shape's
 * fill and outline. Both SetBorder overloads resolve the border through GetSingleBorder and apply
 * it only when one results.
 */
using System;
using System.Collections.Concurrent;
using System.Drawing;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.OpenDocument.Models;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
    internal static class FormatReaderUtility
    {
        #region Private methods

        /// <summary>
        /// Returns null only when neither border is given. Otherwise each value prefers the
        /// side-specific input over the general one.
        /// </summary>
        private static SingleBorder? GetSingleBorder(OdtFoBorder sideBorder, OdtFoBorder border, OdtStyleBorderLine sideBorderLine, OdtStyleBorderLine borderLine, double? sidePadding, double? padding)
        {
            if (border == null && sideBorder == null)
                return null;

            OdtFoBorder foBorder = sideBorder ?? border;
            BorderStyle style;
            // A line description refines the style only when it is paired with a border of the
            // same level. So a side line without a side border falls through to the general pair,
            // and with neither pair the border's own style is kept.
            if (sideBorderLine != null && sideBorder != null)
                style = sideBorderLine.GetBorderStyle(sideBorder.Width, sideBorder.Types);
            else if (borderLine != null && border != null)
                style = borderLine.GetBorderStyle(border.Width, border.Types);
            else
                style = foBorder.Style;

            double distanceFromText = sidePadding ?? padding ?? 0;
            double? outerWidth = sideBorderLine != null ? (double?)sideBorderLine.OuterWidth : borderLine?.OuterWidth;
            double width = outerWidth ?? foBorder.Width;
            // A width of 0 or less, e.g. an outer width of 0, forces no border whatever style was
            // chosen above.
            if (width <= 0)
                style = BorderStyle.None;
            // The int cast truncates the padding, so 4.8 becomes 4; outerWidth is passed on as
            // found, possibly null.
            return new SingleBorder(style, foBorder.Color, width, (int)distanceFromText, false, null, outerWidth);
        }

        #endregion

        #region Public methods

        public static void SetBorder(MultipleBorders borders, MultipleBorderTypes multipleBorderTypes,
            OdtFoBorder sideBorder, OdtFoBorder border, OdtStyleBorderLine sideBorderLine, OdtStyleBorderLine borderLine, double? sidePadding, double? padding)
        {
            SingleBorder? singleBorder = GetSingleBorder(sideBorder, border, sideBorderLine, borderLine, sidePadding, padding);
            if (singleBorder.HasValue)
                borders.SetBorders(multipleBorderTypes, singleBorder.Value);
        }

        public static void SetBorder(PageBorders borders, MultipleBorderTypes multipleBorderTypes,
            OdtFoBorder sideBorder, OdtFoBorder border, OdtStyleBorderLine sideBorderLine, OdtStyleBorderLine borderLine, double? sidePadding, double? padding)
        {
            SingleBorder? singleBorder = GetSingleBorder(sideBorder, border, sideBorderLine, borderLine, sidePadding, padding);
            if (singleBorder.HasValue)
                borders.SetBorders(multipleBorderTypes, singleBorder.Value);
        }

        /// <summary>
        /// "as-char" yields an inline layout that ignores every position argument. An explicit
        /// textAnchorType overrides the graphic's own anchor type.
        /// </summary>
        public static Layout GetLayout(OdtGraphicProperties graphic, Size layoutSize, string textAnchorType = null, double? x = null, double? y = null, int? drawZIndex = null)
        {
            string anchorType = textAnchorType ?? graphic.TextAnchorType;
            if (anchorType == "as-char")
                return new InlineLayout(layoutSize);

            HorizontalPositionAnchor horizontalPositionAnchor = graphic.StyleHorizontalRel ?? HorizontalPositionAnchor.Page;
            // The stored alignment applies only when x is exactly 0. A null or non-zero x means an
            // offset from the left, e.g. x = 12 gives FromLeft at 12. The vertical position
            // follows the same rule with y and FromTop.
            HorizontalPositionType horizontalPositionType = x == 0 ? graphic.StyleHorizontalPos ?? HorizontalPositionType.FromLeft : HorizontalPositionType.FromLeft;
            VerticalPositionAnchor verticalPositionAnchor = graphic.StyleVerticalRel ?? VerticalPositionAnchor.Page;
            VerticalPositionType verticalPositionType = y == 0 ? graphic.StyleVerticalPos ?? VerticalPositionType.FromTop : VerticalPositionType.FromTop;
            FloatingLayout layout = new FloatingLayout(new HorizontalPosition(horizontalPositionAnchor, x ?? 0, horizontalPositionType),
                new VerticalPosition(verticalPositionAnchor, y ?? 0, verticalPositionType), layoutSize);
            layout.RelativeHeight = drawZIndex;

            if (graphic.TextWrapping.HasValue)
            {
                TextWrappingStyle ts;
                WrapTextType tt;
                graphic.TextWrapping.Value.ToGemBoxWrapping(out ts, out tt);
                layout.WrapText = tt;
                layout.WrappingStyle = ts;
            }
            return layout;
        }

        public static void RotateLayout(Layout layout, string transform)
        {
            double rotation;
            // Without a rotate(...) parameter the layout's rotation is left unchanged. For
            // example, rotate(1.5708) gives about -90.
            if (!OdtExtensions.TryGetFunctionParameter(transform, "rotate", x => x.ToDouble(), out rotation))
                return;

            // Anticlockwise and degrees versus Clockwise and radians
            layout.Transform.Rotation = -(rotation / Math.PI) * 180;
        }

        public static void FillShape(Shape shape, OdtGraphicProperties graphic)
        {
            if (graphic == null)
                return;
            if (shape == null)
                return;

            Color? fillColor = graphic.DrawFillColor;
            // A text box prefers its background colour over the draw fill colour; no colour at all
            // empties the fill.
            if (graphic.FoBackgroundColor != null && shape is TextBox)
                fillColor = graphic.FoBackgroundColor;
            if (fillColor == null)
                shape.Fill.SetEmpty();
            else
                shape.Fill.SetSolid(fillColor.Value);

            OdtFoBorder border = graphic.FoBorder;
            // A fo:border overrides every stroke setting and returns before any stroke property is
            // read.
            if (border != null)
            {
                if (border.Style == BorderStyle.None)
                {
                    shape.Outline.Fill.SetEmpty();
                    shape.Outline.Width = 0;
                }
                else
                {
                    shape.Outline.Fill.SetSolid(border.Color);
                    shape.Outline.Width = border.Width;
                }
                return;
            }

            // A missing or "none" stroke clears the outline. Any value other than "solid" returns
            // with the outline as it was.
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

            Color strokeColor = graphic.SvgStrokeColor ?? Color.Empty;
            // Opacity 0.5 gives alpha 127.5, stored as 127, and no opacity gives 255. A missing
            // stroke colour still gets this alpha on Color.Empty.
            double strokeOpacity = (graphic.SvgStrokeOpacity ?? 1) * 255;
            strokeColor = new Color((byte)strokeOpacity, strokeColor);
            shape.Outline.Fill.SetSolid(strokeColor);

            if (graphic.SvgStrokeWidth != null)
                shape.Outline.Width = graphic.SvgStrokeWidth.Value;
        }

        #endregion
    }
}
