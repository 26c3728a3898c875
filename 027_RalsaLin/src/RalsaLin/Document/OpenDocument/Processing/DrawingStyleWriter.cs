/*
 * Writes the style:graphic-properties element of an automatic graphic style for a drawing element,
 * and makes sure each Shape or Group gets that style at most once. Either WriteStyleGraphic
 * overload records the mapped style name in the writer context. It then lets
 * DocumentStyleWriter.WriteStyle open the style element and call back into WriteGraphicProperties
 * to fill it. WriteGraphicProperties picks its attributes from the element's layout, concrete
 * type, fill and outline, largely using the attribute names DrawingStyleReader reads back.
 */
using RalsaLin.Document.Drawing;
using System;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class DrawingStyleWriter
    {
        /// <summary>
        /// Only elements with a FloatingLayout get position and wrap attributes; any other layout
        /// writes none of them.
        /// </summary>
        private static void WriteGraphicProperties(OdtXmlTextWriter writer, OdtWriterContext context, DrawingElement drawingElement)
        {
            writer.StartElement("style:graphic-properties");

            if (drawingElement.Layout is FloatingLayout floatingLayout)
            {
                // The same model type the reader builds from the four wrap attributes turns the
                // layout's WrappingStyle and WrapText into those attribute values here.
                var textWrapping = new Models.OdtTextWrapping(floatingLayout.WrappingStyle, floatingLayout.WrapText);

                writer.WithAttribute("style:horizontal-rel", floatingLayout.HorizontalPosition.RelativeTo.FromHorizontalPositionAnchor())
                    .WithAttribute("style:horizontal-pos", floatingLayout.HorizontalPosition.PositionType.FromHorizontalPositionType())
                    .WithAttribute("style:vertical-rel", floatingLayout.VerticalPosition.RelativeTo.FromVerticalPositionAnchor())
                    .WithAttribute("style:vertical-pos", floatingLayout.VerticalPosition.PositionType.FromVerticalPositionType())
                    .WithAttribute("style:wrap", textWrapping.StyleWrap)
                    .WithAttribute("style:run-through", textWrapping.StyleRunThrough)
                    .WithAttribute("style:wrap-contour", textWrapping.StyleWrapContour)
                    .WithAttribute("style:wrap-contour-mode", textWrapping.StyleWrapContourMode);
            }

            // The Picture, TextBox and Shape tests form one else-if chain, so only the first
            // matching type gets a fill branch here. The TextBox and Shape blocks further down are
            // separate and can apply to the same element.
            if (drawingElement is Picture picture)
            {
                if (picture.ShapeType != ShapeType.Rectangle)
                {
                    // The indexer throws KeyNotFoundException unless a fill image name was
                    // registered for this picture in the context before the style is written.
                    var fillImageName = context.FillImageNames[picture];

                    writer.WithAttribute("draw:fill", "bitmap")
                        .WithAttribute("draw:fill-image-name", fillImageName)
                        .WithAttribute("style:repeat", "stretch");
                }

                // The crop is relative, so the image size read from the picture's data stream is
                // needed to turn it into the absolute padding written as fo:clip.
                if (picture.cropValue != RelativePadding.None)
                {
                    var size = picture.data.GetSizeFromStream();
                    writer.WithAttribute("fo:clip", picture.cropValue.ToPadding(size).FromPadding());
                }
            }
            else if (drawingElement is TextBox textBox)
            {
                if (textBox.Fill.BrushType == BrushType.SolidColor)
                {
                    // Opacity is the alpha channel divided by 255, so A = 255 gives 1 and A = 128
                    // gives about 0.502 before ToPercentageText formats it.
                    writer.WithAttribute("fo:background-color", textBox.Fill.PrimaryColor.FromColor())
                        .WithAttribute("draw:opacity", (textBox.Fill.PrimaryColor.A / 255d).ToPercentageText(LengthUnit.Point));
                }
                else if (textBox.Fill.BrushType == BrushType.None)
                {
                    // A text box without fill still gets a fixed opaque background colour.
                    writer.WithAttribute("fo:background-color", "#4472c4")
                        .WithAttribute("draw:opacity", "100%");
                }
            }
            else if (drawingElement is Shape shape)
            {
                if (shape.Fill.BrushType == BrushType.SolidColor)
                {
                    writer.WithAttribute("draw:fill", "solid")
                        .WithAttribute("draw:fill-color", shape.Fill.PrimaryColor.FromColor())
                        .WithAttribute("draw:opacity", (shape.Fill.PrimaryColor.A / (255d)).ToPercentageText(LengthUnit.Point));
                }
                else if (shape.Fill.BrushType == BrushType.None)
                {
                    // As with text boxes, a shape without fill gets a fixed opaque solid fill;
                    // only the remaining brush types write draw:fill none.
                    writer.WithAttribute("draw:fill", "solid")
                        .WithAttribute("draw:fill-color", "#4472c4")
                        .WithAttribute("draw:opacity", "100%");
                }
                else
                {
                    writer.WithAttribute("draw:fill", "none");
                }
            }

            if (drawingElement is TextBox textBox2)
            {
                // Padding is written only for a non-empty internal margin, and then for all four
                // sides together, so the reader's per-side merge gets an explicit value for each.
                var internalMargin = textBox2.TextBoxFormat.InternalMargin;

                if (textBox2.TextBoxFormat?.VerticalAlignment is VerticalAlignment verticalAlignment)
                {
                    writer.WithAttribute("draw:textarea-vertical-align", verticalAlignment.FromVerticalAlignment());
                }

                if (!internalMargin.IsEmpty)
                {
                    writer.WithAttribute("fo:padding-top", internalMargin.Top.ToInchText(LengthUnit.Point))
                        .WithAttribute("fo:padding-right", internalMargin.Right.ToInchText(LengthUnit.Point))
                        .WithAttribute("fo:padding-bottom", internalMargin.Bottom.ToInchText(LengthUnit.Point))
                        .WithAttribute("fo:padding-left", internalMargin.Left.ToInchText(LengthUnit.Point));
                }
            }

            if (drawingElement is Shape shape2)
            {
                // There are three outcomes. A non-default solid outline is written from its own
                // width and colour, and a default or missing outline on anything but a picture
                // gets a fixed stroke. Every other case, such as a non-solid custom outline or a
                // picture with a default outline, writes draw:stroke none.
                if (shape2.Outline?.IsDefault == false && shape2.Outline.Fill.BrushType == BrushType.SolidColor)
                {
                    var outline = shape2.Outline;

                    // Pictures and text boxes express the outline as an fo:border shorthand of
                    // width, style and colour instead of SVG stroke attributes.
                    if (shape2.ElementType == ElementType.Picture || shape2.ElementType == ElementType.TextBox) 
                    {
                        var width = outline.Width.ToInchText(LengthUnit.Point);
                        var style = BorderStyle.Single.FromBorderStyle();
                        var color = outline.Fill.PrimaryColor.FromColor();
                        writer.WithAttribute("fo:border", $"{width} {style} {color}");
                    }
                    else
                    {
                        writer.WithAttribute("draw:stroke", "solid")
                            .WithAttribute("svg:stroke-width", outline.Width.ToInchText(LengthUnit.Point))
                            .WithAttribute("svg:stroke-color", outline.Fill.PrimaryColor.FromColor())
                            .WithAttribute("svg:stroke-opacity", (outline.Fill.PrimaryColor.A / 255d).ToPercentageText(LengthUnit.Point))
                            .WithAttribute("draw:stroke-linejoin", "miter")
                            .WithAttribute("svg:stroke-linecap", "butt");
                    }
                }
                else if ((shape2.Outline?.IsDefault ?? true) && shape2.ElementType != ElementType.Picture)
                {
                    writer.WithAttribute("draw:stroke", "solid")
                        .WithAttribute("svg:stroke-width", "0.01389in")
                        .WithAttribute("svg:stroke-color", "#2f528f")
                        .WithAttribute("svg:stroke-opacity", "100%")
                        .WithAttribute("draw:stroke-linejoin", "miter")
                        .WithAttribute("svg:stroke-linecap", "butt");
                }
                else
                {
                    writer.WithAttribute("draw:stroke", "none");
                }
            }

            writer.EndElement();
        }

        /// <summary>
        /// Returns false without writing anything when the group already has a style name.
        /// Otherwise the mapped name is stored before the style is written, so later lookups in
        /// GroupStyleNames find it.
        /// </summary>
        public static bool WriteStyleGraphic(OdtXmlTextWriter writer, OdtWriterContext context, string styleName, Group group)
        {
            if (context.GroupStyleNames.ContainsKey(group))
            {
                return false;
            }

            context.GroupStyleNames[group] = context.GetMappedStyleName(styleName);

            DocumentStyleWriter.WriteStyle(writer, context, styleName, "Graphics", "graphic", () => WriteGraphicProperties(writer, context, group));
            return true;
        }

        /// <summary>
        /// Works like the Group overload but is keyed by shape in ShapeStyleNames;
        /// WriteGraphicProperties runs only when WriteStyle invokes the callback.
        /// </summary>
        public static bool WriteStyleGraphic(OdtXmlTextWriter writer, OdtWriterContext context, string styleName, Shape shape)
        {
            if (context.ShapeStyleNames.ContainsKey(shape))
            {
                return false;
            }

            context.ShapeStyleNames[shape] = context.GetMappedStyleName(styleName);

            DocumentStyleWriter.WriteStyle(writer, context, styleName, "Graphics", "graphic", () => WriteGraphicProperties(writer, context, shape));
            return true;
        }
    }
}
