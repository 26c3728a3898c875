/*
 * Reads OpenDocument drawing elements (connectors, custom shapes, frames, groups and fill images)
 * from an OdtXmlTextReader and turns them into document drawing objects. Each public reader
 * expects the reader to be positioned on its element. The shape readers first consume the
 * element's attributes through ReadGraphicAttributes, which resolves the graphic style and builds
 * the layout, and then walk the child elements. The shared OdtReaderContext carries state between
 * calls. ReadFillImage stores picture data in context.FillImages, and ReadCustomShape later looks
 * it up by the style's fill image name, so a fill image must be registered before a shape that
 * uses it is read.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using RalsaLin.Document.OpenDocument.Models;
using RalsaLin.Document.OpenDocument.Styles;

namespace RalsaLin.Document.OpenDocument.Processing
{
    //http://www.oasis-open.org/committees/download.php/1273/OpenDocument-v1.0-os.pdf
    //9.3 Drawing shapes

    static class DrawingContentReader
    {
        /// <summary>
        /// Gathers the size, position, style, transform, z-index and anchor attributes of a shape
        /// element, then resolves the graphic style and builds a rotated layout. Attributes it does
        /// not recognise are only reported through PrintSkippedAttributeInfo.
        /// </summary>
        static void ReadGraphicAttributes(OdtXmlTextReader reader, OdtReaderContext context, out Layout layout, out OdtGraphicProperties graphic)
        {
            // Box attributes default to zero when absent. The endpoints are nullable so the code
            // can tell whether all four were actually given.
            double w = 0, h = 0, x = 0, y = 0;
            double? x1 = null, x2 = null, y1 = null, y2 = null;
            int? zIndex = null;
            string style = null;
            string transform = null;
            string anchor = null;

            foreach (var item in reader.GetAttributes())
            {
                switch (item.Key)
                {
                    case "draw:style-name":
                        style = item.Value;
                        break;

                    case "draw:transform":
                        transform = item.Value;
                        break;

                    case "draw:z-index":
                        // int.Parse throws a FormatException when the value is not an integer;
                        // ReadGroup parses the same attribute with ToNullableInt instead.
                        zIndex = int.Parse(item.Value);
                        break;

                    case "svg:height":
                        h = item.Value.ToPoint();
                        break;

                    case "svg:width":
                        w = item.Value.ToPoint();
                        break;

                    case "svg:x":
                        x = item.Value.ToPoint();
                        break;

                    case "svg:x1":
                        x1 = item.Value.ToPoint();
                        break;

                    case "svg:x2":
                        x2 = item.Value.ToPoint();
                        break;

                    case "svg:y":
                        y = item.Value.ToPoint();
                        break;

                    case "svg:y1":
                        y1 = item.Value.ToPoint();
                        break;

                    case "svg:y2":
                        y2 = item.Value.ToPoint();
                        break;

                    case "text:anchor-type":
                        anchor = item.Value;
                        break;

                    default:
                        item.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            // Line endpoints win over svg:x, svg:y, svg:width and svg:height, but only when all
            // four are present; with any one missing the box attributes are used as read. The
            // origin is taken from the smaller endpoint coordinates, so a line from (100, 50) to
            // (40, 80) gets x = 40, y = 50, w = 60, h = 30.
            if (x1.HasValue && x2.HasValue && y1.HasValue && y2.HasValue)
            {
                x = Math.Min(x1.Value, x2.Value);
                y = Math.Min(y1.Value, y2.Value);
                w = Math.Abs(x1.Value - x2.Value);
                h = Math.Abs(y1.Value - y2.Value);
            }

            var size = new Size(w, h);
            // With no style name the context's default graphic style is used. A name that is
            // missing from GraphicStyles gives null, and the next line then substitutes an empty
            // OdtGraphicProperties, so graphic is never null when this method returns.
            var graphicStyle = (style == null) ? context.DefaultGraphicStyle :
                context.GraphicStyles.TryGetValue(style, out OdtGraphicStyle temp) ? temp : null;
            graphic = graphicStyle?.Properties ?? new OdtGraphicProperties();
            // The layout has to exist before RotateLayout applies draw:transform to it, so these
            // two calls must stay in this order.
            layout = FormatReaderUtility.GetLayout(graphic, size, anchor, x, y, zIndex);
            FormatReaderUtility.RotateLayout(layout, transform);
        }

        /// <summary>
        /// Returns the draw:formula value of the current draw:equation element, or an empty string
        /// when the element has none; other attributes are ignored without being reported.
        /// </summary>
        static string ReadDrawEquation(OdtXmlTextReader reader)
        {
            foreach (var item in reader.GetAttributes())
            {
                switch (item.Key)
                {
                    case "draw:formula":
                        return item.Value;
                }
            }

            return string.Empty;
        }

        /// <summary>
        /// Keeps every raw attribute and collects the formula of each draw:equation child in
        /// document order; other children are skipped.
        /// </summary>
        static OdtEnhancedGeometry ReadEnhancedGeometry(OdtXmlTextReader reader)
        {
            var result = new OdtEnhancedGeometry
            {
                Attributes = reader.GetAttributes().ToList(),
                Formulas = new List<string>()
            };

            foreach (var child in reader.ReadChildren())
            {
                switch (child)
                {
                    case "draw:equation":
                        result.Formulas.Add(ReadDrawEquation(reader));
                        break;
                    
                    default:
                        break;
                }
            }

            // A geometry with no formulas at all is treated as a plain rectangle.
            if (result.Formulas.Count == 0)
            {
                result.ShapeType = Drawing.ShapeType.Rectangle;
                return result;
            }
            
            // SequenceEqual compares the formula lists element by element and in order, so the
            // same formulas in a different order do not match. When nothing matches,
            // FirstOrDefault yields a default pair with a null Value, and the shape becomes
            // Custom.
            var temp = OdtDrawFormulas.DrawFormulas.FirstOrDefault(x => x.Value.SequenceEqual(result.Formulas));
            result.ShapeType = (temp.Value == null) ? Drawing.ShapeType.Custom : temp.Key;
            
            return result;
        }

        /// <summary>
        /// Returns the picture data that the context resolves for xlink:href, or null when it
        /// cannot resolve the link.
        /// </summary>
        static PictureData? ReadImage(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string link = null;

            foreach (var item in reader.GetAttributes())
            {
                switch (item.Key)
                {
                    case "xlink:href":
                        link = item.Value;
                        break;

                    default:
                        item.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            return context.TryGetPictureData(link, out var data) ? data : (PictureData?)null;
        }

        /// <summary>
        /// Reads the box's block content through BlockContentReader. Vertical alignment and
        /// internal margin are copied from the graphic properties only when they are set; otherwise
        /// the TextBox keeps its own defaults.
        /// </summary>
        static TextBox ReadTextBox(OdtXmlTextReader reader, OdtReaderContext context, OdtGraphicProperties graphic, Layout layout)
        {
            IEnumerable<Block> blocks = BlockContentReader.ReadBlocks(reader, context).Select(x => x.Block);
            var textbox = new TextBox(context.Document, layout, blocks);

            var verticalAlign = graphic?.DrawTextareaVerticalAlign?.ToVerticalAlignment();
            if (verticalAlign.HasValue) textbox.TextBoxFormat.VerticalAlignment = verticalAlign.Value;
            if (graphic != null && graphic.FoPadding.HasValue)
                textbox.TextBoxFormat.InternalMargin = graphic.FoPadding.Value;

            return textbox;
        }

        /// <summary>
        /// Registers an image under its draw:name for later lookup by ReadCustomShape. If the link
        /// cannot be resolved nothing is stored. A second image with the same name replaces the
        /// first one.
        /// </summary>
        public static void ReadFillImage(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string name = null;
            string link = null;

            foreach (var item in reader.GetAttributes())
            {
                switch (item.Key)
                {
                    case "draw:name":
                        name = item.Value;
                        break;

                    case "xlink:href":
                        link = item.Value;
                        break;
                }
            }

            if(!context.TryGetPictureData(link, out var data)) return;
            context.FillImages[name] = data;
        }

        /// <summary>
        /// Builds a Line shape whose layout spans the endpoints computed in ReadGraphicAttributes,
        /// then applies the stroke width and colour from the style.
        /// </summary>
        public static Drawing.Shape ReadConnector(OdtXmlTextReader reader, OdtReaderContext context)
        {
            ReadGraphicAttributes(reader, context, out var layout, out var graphic);
            Drawing.Shape result = new Drawing.Shape(context.Document, Drawing.ShapeType.Line, layout);
            if (graphic?.SvgStrokeWidth != null) result.Outline.Width = graphic.SvgStrokeWidth.Value;

            if (graphic?.SvgStrokeColor != null)
            {
                var color = graphic.SvgStrokeColor.Value;
                // Opacity in the range 0 to 1 is scaled to an alpha byte, and the cast truncates.
                // For example, 0.5 gives 127.5 and becomes 127.
                if (graphic.SvgStrokeOpacity != null)
                    color = new Color((byte)(graphic.SvgStrokeOpacity.Value * 255), color);
                result.Outline.Fill.SetSolid(color);
            }

            // Only the title and description children are used; any other child element is
            // skipped.
            foreach (var item in reader.ReadChildren())
            {
                switch (item)
                {
                    case "svg:title":
                        result.Metadata.Title = reader.ReadInnerText();
                        break;

                    case "svg:desc":
                        result.Metadata.Description = reader.ReadInnerText();
                        break;
                }
            }

            return result;
        }

        /// <summary>
        /// Returns null when the element has no draw:enhanced-geometry child, so callers must be
        /// prepared for a null shape.
        /// </summary>
        public static Drawing.Shape ReadCustomShape(OdtXmlTextReader reader, OdtReaderContext context)
        {
            ReadGraphicAttributes(reader, context, out var layout, out var graphic);

            string title = null;
            string description = null;
            OdtEnhancedGeometry enhancedGeometry = null;

            foreach (var child in reader.ReadChildren())
            {
                switch (child)
                {
                    case "svg:title":
                        title = reader.ReadInnerText();
                        break;

                    case "svg:desc":
                        description = reader.ReadInnerText();
                        break;

                    case "draw:enhanced-geometry":
                        enhancedGeometry = ReadEnhancedGeometry(reader);
                        break;
                }
            }

            if (enhancedGeometry == null)
                return null;

            var shapeType = enhancedGeometry.ShapeType;
            Drawing.Shape shape;
            // If the style names a fill image that ReadFillImage has already registered, the shape
            // becomes a Picture built from that data; otherwise it is a plain Shape.
            if (graphic.FillImageName != null && context.FillImages.TryGetValue(graphic.FillImageName, out var data))
            {
                shape = new Picture(context.Document, data, layout, Drawing.ShapeType.Rectangle);
            }
            else
            {
                shape = new Drawing.Shape(context.Document, Drawing.ShapeType.Rectangle, layout);
            }

            // Both branches construct a Rectangle first; this call then replaces it with the type
            // detected from the geometry's formulas.
            shape.SetShapeTypeUnsafe(shapeType);

            if (shapeType == Drawing.ShapeType.Custom)
            {
                // No preset type describes a Custom shape, so the whole geometry, with its raw
                // attributes and formulas, is kept on Tag.
                shape.Tag = enhancedGeometry;
            }

            // Fill and outline are applied only after the shape type has been set.
            FormatReaderUtility.FillShape(shape, graphic);
            shape.Metadata.Title = title;
            shape.Metadata.Description = description;
            return shape;
        }


        /// <summary>
        /// Handles draw:image and draw:text-box children. If a frame holds several, the last
        /// readable one wins because result is overwritten each time. An image that cannot be
        /// resolved is skipped with continue, so the loop moves on to the next child.
        /// </summary>
        public static Drawing.Shape ReadFrame(OdtXmlTextReader reader, OdtReaderContext context)
        {
            ReadGraphicAttributes(reader, context, out var layout, out var graphic);
            Drawing.Shape result = null;

            foreach (var child in reader.ReadChildren())
            {
                switch (child)
                {
                    case "draw:image":
                        var data = ReadImage(reader, context);
                        if (!data.HasValue) continue;
                        result = new Picture(context.Document, data.Value) { Layout = layout, AdjustValues = new Dictionary<string, double>() };
                        // fo:clip is converted into relative crop padding, using the size read
                        // from the picture data's stream.
                        if (graphic != null && graphic.FoClip.HasValue)
                            ((Picture)result).cropValue = (graphic.FoClip.Value).ToRelativePadding(data.Value.GetSizeFromStream());
                        break;

                    case "draw:text-box":
                        result = ReadTextBox(reader, context, graphic, layout);
                        break;

                    default:
                        break;
                }
            }

            if (result == null)
            {
                // An empty or unresolvable frame still produces a placeholder picture, so the
                // caller always gets a shape; the placeholder keeps the frame's layout.
                result = new Picture(context.Document, PictureData.missingImage) { Layout = layout };
            }

            FormatReaderUtility.FillShape(result, graphic);
            // Records the graphic properties used for each frame shape in the context so they can
            // be looked up by shape later.
            context.ShapeGraphicStyles[result] = graphic;
            return result;
        }

        /// <summary>
        /// Reads a group's own attributes directly instead of through ReadGraphicAttributes, and
        /// ignores unknown attributes without reporting them. A style name that cannot be resolved
        /// leaves graphic null.
        /// </summary>
        public static Drawing.Group ReadGroup(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var group = new Drawing.Group(context.Document);
            int? zIndex = null;
            string anchor = null;
            OdtGraphicProperties graphic = null;

            foreach (var item in reader.GetAttributes())
            {
                switch (item.Key)
                {
                    case "draw:z-index":
                        zIndex = item.Value.ToNullableInt();
                        break;

                    case "draw:name":
                        group.Metadata.Name = item.Value;
                        break;

                    case "draw:style-name":
                        if (!context.GraphicStyles.TryGetValue(item.Value, out var temp)) break;
                        graphic = temp.Properties;
                        break;

                    case "text:anchor-type":
                        anchor = item.Value;
                        break;
                }
            }

            // A group has no size or position of its own here: GetLayout receives an empty size
            // and null coordinates, so only the anchor and z-index come from the element.
            group.Layout = FormatReaderUtility.GetLayout(graphic, default(Size), anchor, null, null, zIndex);

            // Children are read as inline content, and only results that are drawing elements join
            // the group; any other inline is dropped.
            foreach (var item in InlineContentReader.ReadInlines(reader, context))
            {
                var drawingElement = item.Inline as Drawing.DrawingElement;
                if (drawingElement != null)
                    group.DrawingsInternal.Add(drawingElement);
            }

            return group;
        }
    }
}
