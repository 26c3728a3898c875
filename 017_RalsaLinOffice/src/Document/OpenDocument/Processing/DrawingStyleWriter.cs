/*
 * Writes the graphic style of a shape or group as ODF style XML. Each WriteStyleGraphic overload
 * first checks its per-object name map in the context, so that an object gets only one style. It
 * then records the mapped style name and asks DocumentStyleWriter.WriteStyle to write the style
 * wrapper with family "graphic", passing a callback that writes the graphic properties.
 * WriteGraphicProperties chooses its attributes from the element's runtime type: position and
 * wrapping for floating layouts, bitmap fill and clipping for pictures, background and padding for
 * text boxes, fill for shapes, and the outline as either a border or a stroke. For a picture that
 * is not CroppedWithBackground, the fill image name is read from context.FillImageNames, so that
 * entry must be registered before the style is written.
 */
using System;
using LightWord.Settings;
using RalsaLin.Office.Document.Drawing;
using System.Drawing;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
    internal static class DrawingStyleWriter
    {
        /// <summary>
        /// Opens style:graphic-properties and closes it at the end in every case, so an element
        /// that matches none of the branches still produces an empty properties element.
        /// </summary>
        private static void WriteGraphicProperties(OdtXmlTextWriter writer, OdtWriterContext context, DrawingElement drawingElement)
        {
            writer.StartElement("style:graphic-properties");

            // Floating layout
            if (drawingElement.Layout is FloatingLayout floatingLayout)
            {
                // The wrapping is derived from the layout's wrapping style and WrapText. Its four
                // style:* values are written together with the horizontal and vertical anchor and
                // position attributes.
                var textWrapping = new OdtTextWrapping(floatingLayout.WrappingStyle, floatingLayout.WrapText);
                writer.WithAttribute("style:horizontal-rel", floatingLayout.HorizontalPosition.RelativeTo.FromHorizontalPositionAnchor()).WithAttribute("style:horizontal-pos", floatingLayout.HorizontalPosition.PositionType.FromHorizontalPositionType()).WithAttribute("style:vertical-rel", floatingLayout.VerticalPosition.RelativeTo.FromVerticalPositionAnchor()).WithAttribute("style:vertical-pos", floatingLayout.VerticalPosition.PositionType.FromVerticalPositionType()).WithAttribute("style:wrap", textWrapping.StyleWrap).WithAttribute("style:run-through", textWrapping.StyleRunThrough).WithAttribute("style:wrap-contour", textWrapping.StyleWrapContour).WithAttribute("style:wrap-contour-mode", textWrapping.StyleWrapContourMode);
            }

            if (drawingElement is Picture picture)
            {
                // Pictures other than CroppedWithBackground are drawn as a stretched bitmap fill
                // that refers to the name registered in context.FillImageNames. The indexer lookup
                // needs an entry for this picture.
                if (picture.ShapeType != PictureType.CroppedWithBackground)
                {
                    string fillImageName = context.FillImageNames[picture];

                    writer.WithAttribute("draw:fill", "bitmap").WithAttribute("draw:fill-image-name", fillImageName).WithAttribute("style:repeat", "stretch");
                }

                // The crop is stored as relative padding. It becomes an absolute fo:clip value by
                // scaling it against the image size read from the picture data.
                if (picture.cropValue != RelativePadding.None)
                {
                    Size pictureSize = picture.data.GetSizeFromStream();
                    writer.WithAttribute("fo:clip", picture.cropValue.ToPadding(pictureSize).FromPadding());
                }
            }
            else if (drawingElement is TextBox textBox)
            {
                // Opacity is the alpha channel divided by 255; for example, A = 128 gives about
                // 0.502, which is passed to ToPercentageText. With no brush, a fixed background
                // color at 100% opacity is written. Any other brush type writes no background at
                // all.
                if (textBox.Fill.BrushType == BrushType.SolidColor)
                {
                    writer.WithAttribute("fo:background-color", textBox.Fill.PrimaryColor.FromColor()).WithAttribute("draw:opacity", (textBox.Fill.PrimaryColor.A / 255.0).ToPercentageText(LengthUnit.Point));
                }
                else if (textBox.Fill.BrushType == BrushType.None)
                {
                    writer.WithAttribute("fo:background-color", "#4472c4").WithAttribute("draw:opacity", "100%");
                }
            }
            else if (drawingElement is Shape shape)
            {
                // Because of the else-if chain, an element that already matched as a Picture or a
                // TextBox never reaches this branch. Unlike text boxes, shapes whose brush type is
                // neither solid nor none get draw:fill none.
                if (shape.Fill.BrushType == BrushType.SolidColor)
                {
                    writer.WithAttribute("draw:fill", "solid").WithAttribute("draw:fill-color", shape.Fill.PrimaryColor.FromColor()).WithAttribute("draw:opacity", (shape.Fill.PrimaryColor.A / 255.0).ToPercentageText(LengthUnit.Point));
                }
                else if (shape.Fill.BrushType == BrushType.None)
                {
                    writer.WithAttribute("draw:fill", "solid").WithAttribute("draw:fill-color", "#4472c4").WithAttribute("draw:opacity", "100%");
                }
                else
                {
                    writer.WithAttribute("draw:fill", "none");
                }
            }

            // The vertical alignment is written only when TextBoxFormat is present and its
            // VerticalAlignment matches the pattern, that is, when it holds a value.
            if (drawingElement is TextBox textBoxTextBoxFormat && textBoxTextBoxFormat.TextBoxFormat?.VerticalAlignment is VerticalAlignment textBoxVerticalAlignment)
            {
                writer.WithAttribute("draw:textarea-vertical-align", textBoxVerticalAlignment.FromVerticalAlignment());
            }

            // An empty internal margin writes no padding. Otherwise each side is written as its
            // own fo:padding-* attribute, converted with ToInchText.
            if (drawingElement is TextBox textBox2 && textBox2.TextBoxFormat.InternalMargin is Padding textBoxTextMargin && !textBoxTextMargin.IsEmpty)
            {
                writer.WithAttribute("fo:padding-top", textBoxTextMargin.Top.ToInchText(LengthUnit.Point)).WithAttribute("fo:padding-right", textBoxTextMargin.Right.ToInchText(LengthUnit.Point)).WithAttribute("fo:padding-bottom", textBoxTextMargin.Bottom.ToInchText(LengthUnit.Point)).WithAttribute("fo:padding-left", textBoxTextMargin.Left.ToInchText(LengthUnit.Point));
            }

            // Every element that matches Shape gets outline attributes here. Those whose
            // ElementType is Picture or TextBox get a CSS-style fo:border; all others get SVG
            // stroke attributes.
            if (drawingElement is Shape outlinableShape)
            {
                // A custom outline is written only when it exists, is not the default outline, and
                // has a solid fill.
                if (outlinableShape.Outline?.IsDefault == false && outlinableShape.Outline.Fill.BrushType == BrushType.SolidColor)
                {
                    Drawing.Pen outline = outlinableShape.Outline;
                    if (outlinableShape.ElementType == ElementType.Picture || outlinableShape.ElementType == ElementType.TextBox)
                    {
                        string width = outline.Width.ToInchText(LengthUnit.Point);
                        string style = BorderStyle.Single.FromBorderStyle();
                        string color = outline.Fill.PrimaryColor.FromColor();
                        // The width, style and color are joined, separated by spaces and in that
                        // order, into the shorthand fo:border value.
                        writer.WithAttribute("fo:border", $"{width} {style} {color}");
                    }
                    else
                    {
                        writer.WithAttribute("draw:stroke", "solid").WithAttribute("svg:stroke-width", outline.Width.ToInchText(LengthUnit.Point)).WithAttribute("svg:stroke-color", outline.Fill.PrimaryColor.FromColor()).WithAttribute("svg:stroke-opacity", (outline.Fill.PrimaryColor.A / 255.0).ToPercentageText(LengthUnit.Point)).WithAttribute("draw:stroke-linejoin", "miter").WithAttribute("svg:stroke-linecap", "butt");
                    }
                }
                else if (outlinableShape.Outline?.IsDefault != false && outlinableShape.ElementType != ElementType.Picture)
                {
                    // This branch is reached for a null or default outline on anything except a
                    // picture, and it writes a fixed stroke width and color at full opacity.
                    writer.WithAttribute("draw:stroke", "solid").WithAttribute("svg:stroke-width", "0.01389in").WithAttribute("svg:stroke-color", "#2f528f").WithAttribute("svg:stroke-opacity", "100%").WithAttribute("draw:stroke-linejoin", "miter").WithAttribute("svg:stroke-linecap", "butt");
                }
                else
                {
                    // This branch is reached for a picture with a null or default outline, and for
                    // any non-default outline whose fill is not solid.
                    writer.WithAttribute("draw:stroke", "none");
                }
            }

            writer.EndElement();
        }

        /// <summary>
        /// Returns false and writes nothing when the group already has a style. The context stores
        /// the name from GetMappedStyleName, while the unmapped styleName is passed to WriteStyle.
        /// </summary>
        public static bool WriteStyleGraphic(OdtXmlTextWriter writer, OdtWriterContext context, string styleName, Group group)
        {
            if (context.GroupStyleNames.ContainsKey(group))
                return false;

            // The group is registered before its style is written, so any later call for the same
            // group returns false.
            context.GroupStyleNames[group] = context.GetMappedStyleName(styleName);
            DocumentStyleWriter.WriteStyle(writer, context, styleName, "Graphics", "graphic", () =>
            {
                // Graphic properties
                WriteGraphicProperties(writer, context, group);
            });

            return true;
        }

        /// <summary>
        /// Works the same way as the group overload but is keyed on context.ShapeStyleNames, so
        /// shapes and groups are tracked in separate maps.
        /// </summary>
        public static bool WriteStyleGraphic(OdtXmlTextWriter writer, OdtWriterContext context, string styleName, Shape shape)
        {
            if (context.ShapeStyleNames.ContainsKey(shape))
                return false;

            context.ShapeStyleNames[shape] = context.GetMappedStyleName(styleName);
            DocumentStyleWriter.WriteStyle(writer, context, styleName, "Graphics", "graphic", () =>
            {
                // Graphic properties
                WriteGraphicProperties(writer, context, shape);
            });

            return true;
        }
    }
}
