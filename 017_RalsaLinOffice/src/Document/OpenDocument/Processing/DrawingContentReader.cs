/*
 * Reads OpenDocument drawing elements (connectors, custom shapes, frames, groups and named fill
 * images) from an OdtXmlTextReader and turns them into the document's shape model. Connectors,
 * custom shapes and frames first call ReadGraphicAttributes, which parses position and size,
 * resolves the graphic style and builds a Layout; then they walk the child elements returned by
 * ReadChildren. State is shared through OdtReaderContext. ReadFillImage stores pictures in
 * FillImages, and ReadCustomShape only finds a fill image that was stored before it runs.
 * ReadFrame records each shape's graphic properties in ShapeGraphicStyles.
 */
using System;
using System.Linq;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.OpenDocument.Models;

namespace RalsaLin.Office.Document.OpenDocument.Processing;

internal static class DrawingContentReader
{
    /// <summary>
    /// Collects the common drawing attributes, resolves the graphic properties and returns a Layout
    /// through the out parameters; graphic is never null after this call, because a missing style
    /// falls back to empty properties.
    /// </summary>
    private static void ReadGraphicAttributes(OdtXmlTextReader reader, OdtReaderContext context, out Layout layout, out OdtGraphicProperties graphic)
    {
        // Position and size default to 0 when their svg attributes are absent, unless all four
        // line endpoints below replace them.
        var width = 0d;
        var height = 0d;
        var x = 0d;
        var y = 0d;
        double? x1 = null;
        double? x2 = null;
        double? y1 = null;
        double? y2 = null;
        int? zIndex = null;
        string styleName = null;
        string anchorType = null;
        string transform = null;
        foreach (var item in reader.GetAttributes())
        {
            switch (item.Key)
            {
                case "draw:style-name":
                    styleName = item.Value;
                    break;
                case "draw:transform":
                    transform = item.Value;
                    break;
                case "draw:z-index":
                    // int.Parse throws on a value that is not an integer, whereas ReadGroup reads
                    // the same attribute with ToNullableInt.
                    zIndex = int.Parse(item.Value);
                    break;
                case "svg:height":
                    height = item.Value.ToPoint();
                    break;
                case "svg:width":
                    width = item.Value.ToPoint();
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
                    anchorType = item.Value;
                    break;
                default:
                    item.Key.PrintSkippedAttributeInfo();
                    break;
            }
        }
        // The endpoints win only when all four are present: x1=10, x2=4, y1=2, y2=8 gives x=10,
        // y=2, width=6, height=6, so the position is always the first endpoint, not the smaller
        // coordinate.
        if ((x1 != null) && (x2 != null) && (y1 != null) && (y2 != null))
        {
            x = x1.Value;
            y = y1.Value;
            width = Math.Abs(x - x2.Value);
            height = Math.Abs(y - y2.Value);
        }
        var size = new Size(width, height);
        var style = (styleName == null)
            ? context.DefaultGraphicStyle
            : (context.GraphicStyles.TryGetValue(styleName, out var foundStyle) ? foundStyle : null);
        graphic = style?.Properties ?? new OdtGraphicProperties();
        layout = FormatReaderUtility.GetLayout(graphic, size, anchorType, x, y, zIndex);
        // Rotation from draw:transform is applied to the layout only after it has been built from
        // position and size.
        FormatReaderUtility.RotateLayout(layout, transform);
    }

    /// <summary>
    /// Returns the first draw:formula value, or an empty string when the element has none, so each
    /// equation adds exactly one entry to Formulas.
    /// </summary>
    private static string ReadDrawEquation(OdtXmlTextReader reader)
    {
        foreach (var item in reader.GetAttributes())
        {
            if (item.Key == "draw:formula")
            {
                return item.Value;
            }
        }
        return string.Empty;
    }

    /// <summary>
    /// Keeps all attributes unparsed and gathers the equation formulas in document order; the shape
    /// type is then worked out from those formulas.
    /// </summary>
    private static OdtEnhancedGeometry ReadEnhancedGeometry(OdtXmlTextReader reader)
    {
        var geometry = new OdtEnhancedGeometry
        {
            Attributes = reader.GetAttributes().ToList(),
            Formulas = [],
        };
        var result = reader.ReadChildren();
        foreach (var item in result)
        {
            if (item == "draw:equation")
            {
                geometry.Formulas.Add(ReadDrawEquation(reader));
            }
        }
        if (geometry.Formulas.Count == 0)
        {
            geometry.ShapeType = ShapeType.Rectangle;  // HCK 装飾オブジェクト（四角形）
            return geometry;
        }
        // A known shape matches only when its formula list equals the read list element by element
        // and in the same order; with no match, FirstOrDefault gives a default pair whose Value is
        // null, and the type becomes Custom.
        var drawFormula = OdtDrawFormulas.DrawFormulas.FirstOrDefault(x => x.Value.SequenceEqual(geometry.Formulas));
        geometry.ShapeType = (drawFormula.Value == null) ? ShapeType.Custom : drawFormula.Key;
        return geometry;
    }

    /// <summary>
    /// Returns null when xlink:href is missing or the context cannot resolve it to picture data;
    /// any other attribute is only reported as skipped.
    /// </summary>
    private static PictureData? ReadImage(OdtXmlTextReader reader, OdtReaderContext context)
    {
        string? path = null;
        PictureData pictureData;
        foreach (var item in reader.GetAttributes())
        {
            switch (item.Key)
            {
                case "xlink:href":
                    path = item.Value;
                    break;
                default:
                    item.Key.PrintSkippedAttributeInfo();
                    break;
            }
        }
        if (!context.TryGetPictureData(path, out pictureData))
        {
            return null;
        }
        return pictureData;
    }

    /// <summary>
    /// Builds a text box from the block content under the reader; vertical alignment and internal
    /// margin are set only when the style supplies them, and otherwise the TextBox defaults stay.
    /// </summary>
    private static TextBox ReadTextBox(OdtXmlTextReader reader, OdtReaderContext context, OdtGraphicProperties graphic, Layout layout)
    {
        var result = BlockContentReader.ReadBlocks(reader, context).Select(x => x.Block);
        var textBox = new TextBox(context.Document, layout, result);
        VerticalAlignment? verticalAlignment = graphic?.DrawTextareaVerticalAlign?.ToVerticalAlignment();
        if (verticalAlignment.HasValue)
        {
            textBox.TextBoxFormat.VerticalAlignment = verticalAlignment.Value;
        }
        if (graphic != null)
        {
            if (graphic.FoPadding.HasValue)
            {
                textBox.TextBoxFormat.InternalMargin = graphic.FoPadding.Value;
            }
        }
        return textBox;
    }

    /// <summary>
    /// Registers a named picture in FillImages so that a later custom shape whose style has a
    /// matching FillImageName becomes a Picture; unknown attributes are ignored without being
    /// reported.
    /// </summary>
    public static void ReadFillImage(OdtXmlTextReader reader, OdtReaderContext context)
    {
        string? name = null;
        string? path = null;

        foreach (var item in reader.GetAttributes())
        {
            switch (item.Key)
            {
                case "draw:name":
                    name = item.Value;
                    break;
                case "xlink:href":
                    path = item.Value;
                    break;
            }
        }
        if (!context.TryGetPictureData(path, out var pictureData))
        {
            return;
        }
        // A second fill image with the same name replaces the first one.
        context.FillImages[name] = pictureData;
    }

    /// <summary>
    /// Always produces a Line shape; stroke width, colour and opacity come from the resolved style,
    /// and the title and description come from the child elements.
    /// </summary>
    public static Shape ReadConnector(OdtXmlTextReader reader, OdtReaderContext context)
    {
        ReadGraphicAttributes(reader, context, out var layout, out var graphic);
        var line = new Shape(context.Document, ShapeType.Line, layout);
        // Not ODF 1.3 attribute:
        // draw:line-skew
        var result = reader.ReadChildren();
        if (graphic?.SvgStrokeWidth != null)
        {
            line.Outline.Width = graphic.SvgStrokeWidth.Value;
        }
        if (graphic?.SvgStrokeColor != null)
        {
            var color = graphic.SvgStrokeColor.Value;
            if (graphic?.SvgStrokeOpacity != null)
            {
                // Opacity is a fraction scaled to a byte, so 0.5 gives (byte)127.5, which is 127,
                // and this is passed to Color with the stroke colour.
                color = new Color((byte)(graphic.SvgStrokeOpacity.Value * 255), color);
            }
            line.Outline.Fill.SetSolid(color);
        }
        // draw:marker-end
        // draw:marker-end-width
        // draw:marker-start
        // draw:marker-start-width
        foreach (var item in result)
        {
            switch (item)
            {
                case "svg:title":
                    line.Metadata.Title = reader.ReadInnerText();
                    break;
                case "svg:desc":
                    line.Metadata.Description = reader.ReadInnerText();
                    break;
            }
        }
        return line;
    }

    /// <summary>
    /// Returns null when no draw:enhanced-geometry child is present, so callers must handle a
    /// custom shape that produces nothing.
    /// </summary>
    public static Shape? ReadCustomShape(OdtXmlTextReader reader, OdtReaderContext context)
    {
        ReadGraphicAttributes(reader, context, out var layout, out var graphic);
        // Not ODF 1.3 element:
        // text:p
        string? title = null;
        string? description = null;
        OdtEnhancedGeometry? geometry = null;
        var result = reader.ReadChildren();
        foreach (var item in result)
        {
            switch (item)
            {
                case "svg:title":
                    title = reader.ReadInnerText();
                    break;
                case "svg:desc":
                    description = reader.ReadInnerText();
                    break;
                case "draw:enhanced-geometry":
                    geometry = ReadEnhancedGeometry(reader);
                    break;
            }
        }
        if (geometry == null)
        {
            return null;
        }
        var shapeType = geometry.ShapeType;
        Shape shape;
        // graphic needs no null check here, because ReadGraphicAttributes always supplies
        // properties.
        if (graphic.FillImageName != null && context.FillImages.TryGetValue(graphic.FillImageName, out var pictureData))
        {
            shape = new Picture(context.Document, pictureData, layout, ShapeType.Rectangle); // ShapeType を正しくしない限り、あらゆる作業ができなくなるので記入
            // Not ODF 1.3 attribute:
            // draw:fill-image-height
            // draw:fill-image-width
        }
        else
        {
            shape = new Shape(context.Document, ShapeType.Rectangle, layout); // ShapeType を正しくしない限り、あらゆる作業ができなくなるので記入
        }
        // The real type from the geometry is set only after the shape has been built as a
        // rectangle.
        shape.SetShapeTypeUnsafe(shapeType);  // HCK ShapeType の変更
        if (shapeType == ShapeType.Custom)
        {
            // For unrecognised geometry, the raw attributes and formulas are kept on the shape so
            // that they are still available later.
            shape.Tag = geometry;
        }
        FormatReaderUtility.FillShape(shape, graphic);
        shape.Metadata.Title = title;
        shape.Metadata.Description = description;
        return shape;
    }

    /// <summary>
    /// Builds a picture or a text box from the frame's children; when several are present, the last
    /// recognised child decides the shape.
    /// </summary>
    public static Shape? ReadFrame(OdtXmlTextReader reader, OdtReaderContext context)
    {
        ReadGraphicAttributes(reader, context, out var layout, out var graphic);
        // draw:caption-id
        // draw:chain-next-name
        // draw:class-names
        // draw:copy-of
        // draw:name
        // draw:style-name
        // Not ODF 1.3 attribute:
        // draw:layer
        // draw:text-style-name
        // draw:z-index
        Shape? shape = null;
        var result = reader.ReadChildren();
        foreach (var item in result)
        {
            switch (item)
            {
                // Not ODF 1.3 element:
                // draw:contour-polygon
                // draw:contour-path
                // draw:glue-point
                case "draw:image":
                    var picture = ReadImage(reader, context);
                    // An image that cannot be resolved leaves shape unchanged, so the frame may
                    // still end as the placeholder picture below.
                    if (!picture.HasValue)
                    {
                        break;
                    }
                    var data = picture.Value;
                    var pictureShape = new Picture(context.Document, data) { Layout = layout, AdjustValues = [] };
                    // draw:filter-name
                    // draw:end-guide
                    // draw:horizontal-angle
                    // draw:vertical-angle
                    // draw:horizontal-frame-size
                    // draw:vertical-frame-size
                    if (graphic != null)
                    {
                        if (graphic.FoClip != null)
                        {
                            // The clip is converted into relative crop padding against the image
                            // size read from its data stream.
                            pictureShape.cropValue = graphic.FoClip.Value.ToRelativePadding(data.GetSizeFromStream());
                        }
                        // draw:color-inversion
                        // draw:color-mode
                        // draw:contrast
                        // draw:gamma
                        // draw:image-opacity
                        // draw:luminance
                        // draw:red
                        // draw:green
                        // draw:blue
                        // Not ODF 1.3 attribute:
                        // draw:recolor
                        // style:mirror
                        // style:repeat
                    }
                    shape = pictureShape;
                    break;
                case "draw:text-box":
                    shape = ReadTextBox(reader, context, graphic, layout);
                    break;
            }
        }
        // A frame with no usable image or text box still returns a placeholder picture at the
        // frame's layout rather than null.
        if (shape == null)
        {
            shape = new Picture(context.Document, PictureData.missingImage) { Layout = layout };
        }
        // Not ODF 1.3 element:
        // draw:param
        FormatReaderUtility.FillShape(shape, graphic);
        // Each frame shape's graphic properties are kept in the context, keyed by the shape, for
        // later lookups.
        context.ShapeGraphicStyles[shape] = graphic;
        return shape;
    }

    /// <summary>
    /// Groups read their own attributes instead of using ReadGraphicAttributes, so they have no
    /// size or position of their own; an unknown style name leaves graphic null.
    /// </summary>
    public static Group ReadGroup(OdtXmlTextReader reader, OdtReaderContext context)
    {
        var group = new Group(context.Document);
        int? zIndex = null;
        string anchorType = null;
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
                    if (!context.GraphicStyles.TryGetValue(item.Value, out var graphicStyle))
                    {
                        break;
                    }
                    graphic = graphicStyle.Properties;
                    break;
                case "text:anchor-type":
                    anchorType = item.Value;
                    break;
            }
        }
        // The layout uses an empty size and null coordinates, with only the anchor type, z-index
        // and style properties from the group element.
        group.Layout = FormatReaderUtility.GetLayout(graphic, new Size(), anchorType, null, null, zIndex);

        // Children are read as inline content, and only the inlines that are DrawingElement
        // instances are kept in the group; everything else is dropped.
        var inlines = InlineContentReader.ReadInlines(reader, context);
        foreach (var inline in inlines)
        {
            if (inline.Inline is DrawingElement drawing)
            {
                group.DrawingsInternal.Add(drawing);
            }
        }
        return group;
    }
}
