/*
 * Converts a VML picture element into the library's drawing model: shapes, text boxes, text-path
 * text, pictures and groups. Read creates a reader bound to a context, and ReadPict sorts the
 * children, queues their work and then runs it in document order. ReadShape gathers shapetype,
 * attribute and style values into a VmlShapeState, applies child elements such as fill, stroke,
 * wrap, textbox and imagedata, and then builds the result from that state. Shapetype definitions
 * are cached in the context's VmlShapeTypes, and their state is copied into each shape that refers
 * to them. Markup that is not mapped to the model is collected as keyed preservation entries and
 * attached as the element's Tag when the context preserves unsupported features.
 */
namespace RalsaLin.Office.Document.OpenXml.Drawing
{
    using System;
    using System.Collections.Generic;
    using System.Globalization;
    using System.Text;
    using RalsaLin.Office.Document.Drawing;
    using RalsaLin.Office.Document.OpenXml.Preservation;
    using RalsaLin.Office.OpenXml;
    using RalsaLin.Office.OpenXml.Xml;
    using System.Text.RegularExpressions;

    /// <summary>
    /// Holds no fields of its own; all per-shape data travels in VmlShapeState objects passed
    /// between the methods, and everything shared lives in the context held by the base class.
    /// </summary>
    internal sealed class VmlReader : DrawingReader
    {
        /// <summary>
        /// Private so readers are only created through Read; the methods use the context for the
        /// document, relationships, the shapetype cache and the preservation switch.
        /// </summary>
        private VmlReader(IDrawingReaderContext context) : base(context)
        {
        }

        /// <summary>
        /// Bundles the result of ReadLineStrokeSettings so a stroke child can supply the pen and
        /// both arrowheads in one value; ReadShape copies its three parts onto the shape only when
        /// a stroke child was present.
        /// </summary>
        private class Outline
        {
            public Pen Pen
            {
                get;
                set;
            }

            public LineEndProperties HeadEnd
            {
                get;
                set;
            }

            public LineEndProperties TailEnd
            {
                get;
                set;
            }
        }

        /// <summary>
        /// Reads the specified VML element as RalsaLin.Office.Document.Drawing object tree.
        /// </summary>
        public static DrawingElement Read(XElement pict, IDrawingReaderContext context)
        {
            // Each call builds a fresh reader, so nothing carries over between pictures except
            // what is stored in the context, such as VmlShapeTypes.
            return new VmlReader(context).ReadPict(pict);
        }

        private static void AddOperation(List<System.Action> operations, XElement element, Action<XElement> operation)
        {
            // The element's markup is captured as a string now and re-parsed later by
            // XElement.Root inside the deferred action, so the queued work holds only the text and
            // not the element being enumerated.
            string xml = element.Xml;
            operations.Add(() => XElement.Root(xml, operation));
        }

        private DrawingElement ReadPict(XElement pict)
        {
            // One state object is shared by every shape or group queued below, so fill, stroke and
            // preservation entries set while reading one child stay visible to the next;
            // drawingElement ends up as the result of the last shape or group that ran.
            VmlShapeState state = new VmlShapeState();
            DrawingElement drawingElement = null;
            // RalsaLin.Office.Document.Drawing.Shape requires RalsaLin.Office.Document.Drawing.Shapetype object.
            // Contrary to the normal order (shapetype will be defined before shape) some documents define shape over shapetype.
            List<System.Action> operations = new List<System.Action>();
            // The loop only sorts children and queues work; an unrecognised child name makes the
            // whole picture return null before any queued operation runs, so no shapetype is
            // registered and nothing is built.
            foreach (XElement child in pict.Elements)
            {
                switch (child.Name)
                {
                    case "shapetype":
                        AddOperation(operations, child, ReadShapetype);
                        break;
                    case "arc":
                    case "curve":
                    case "line":
                    case "oval":
                    case "polyline":
                    case "rect":
                    case "roundrect":
                    case "shape":
                        AddOperation(operations, child, (XElement element) => drawingElement = ReadShape(element, state));
                        break;
                    case "group":
                        AddOperation(operations, child, (XElement element) => drawingElement = ReadGroup(element, state));
                        break;
                    case "image":
                    case "OLEObject":
                        // Images and OLE objects are not converted; their markup is kept under the
                        // OLEObject key, and a later image or OLEObject child overwrites an
                        // earlier one.
                        state.preservationData["OLEObject"] = child.Xml;
                        break;
                    default:
                        return null;
                }
            }

            // Operations run in document order, so a shapetype listed before a shape is registered
            // in VmlShapeTypes before ReadShape looks it up.
            foreach (System.Action operation in operations)
            {
                operation();
            }

            // Preservation is attached only when a drawing was produced and the context asks for
            // unsupported features to be kept; otherwise the collected entries are dropped.
            if (drawingElement != null && context.PreserveUnsupportedFeatures)
            {
                drawingElement.Tag = state.preservationData;
                DocumentPreservationData preservationData = context.Document.Tag as DocumentPreservationData;
                if (preservationData != null)
                {
                    foreach (var element in state.preservationData.elements)
                    {
                        // Only entries that can hold raw markup are scanned: the OLE or image
                        // markup, the copied shapetype and child elements stored with the element/
                        // prefix. Each relationship ID found in them that resolves in
                        // context.Relationships is registered against the drawing; IDs that do not
                        // resolve are skipped.
                        if (element.Key == "OLEObject" || element.Key == "shapetype" || element.Key.StartsWith("element/", StringComparison.Ordinal))
                        {
                            OpenXmlReaderHelper.ReadElementRelationshipIds(element.Value, (elementName, relationshipId) =>
                            {
                                Relationship relationship;
                                if (context.Relationships.TryGetValue(relationshipId, out relationship))
                                {
                                    preservationData.AddPreservedElementRelationship(drawingElement, relationshipId, relationship);
                                }
                            });
                        }
                    }
                }
            }
            return drawingElement;
        }

        private void ReadShapetype(XElement shapetype)
        {
            string id = shapetype["id"];
            string sptValue = shapetype["spt"];
            int sptCode = 0;
            // The spt value is used only if it parses as an invariant-culture integer; for example
            // spt="202" stores code 202, while a missing or non-numeric spt stores null.
            bool replace = sptValue != null && int.TryParse(sptValue, NumberStyles.Integer, CultureInfo.InvariantCulture, out sptCode);
            string xml = shapetype.Xml;
            // Only the first definition of an id is cached; a later shapetype with the same id, or
            // one without an id, is ignored, so shapes keep resolving to the first definition.
            if (id != null && (!context.VmlShapeTypes.ContainsKey(id)))
            {
                VmlShapeState state = new VmlShapeState();
                // Attributes are read into a separate state from the markup copy, with empty
                // position and size, as a closed custom shape; the returned layout, metadata and
                // cell flag are discarded, and only the state matters here.
                XElement.Root(xml, (root) =>
                {
                    DrawingMetadata metadata;
                    bool visible;
                    ReadShapeAttributes(root, state, new Point(), new Size(), true, ShapeType.Custom, out metadata, out visible);
                });
                // The cached entry keeps the markup, the parsed code or null, and the state that
                // ReadShape later copies into each shape referencing this id.
                context.VmlShapeTypes.Add(id, new VmlShapeType(xml, replace ? (int?)sptCode : null, state));
            }
        }

        private Shape ReadShape(XElement shape, VmlShapeState state, bool isPartOfGroup = false)
        {
            // A custom result marks an element name with no direct mapping; the name is then
            // stored under the empty key so it can be written back.
            ShapeType shapeType = VmlConvert.ToShapeType(shape.Name);
            if (shapeType == ShapeType.Custom)
            {
                state.preservationData[string.Empty] = shape.Name;
            }
            Point position = default(Point);
            Size size = default(Size);
            // Lines take their box from the from and to attributes instead of the style; fill is
            // cleared and the stroke weight set to 0.75 before the shapetype and attributes are
            // applied, so either can still override them.
            if (shapeType == ShapeType.Line)
            {
                state.fillColor = Color.Empty;
                state.strokeWeight = 0.75d;
                string from = shape["from"];
                string to = shape["to"];
                // Inside a group every letter is removed from the point strings, so unit suffixes
                // are dropped before parsing; for example "10pt,20pt" becomes "10,20".
                if (isPartOfGroup)
                {
                    from = from == null ? null : Regex.Replace(from, "[a-zA-Z]", "");
                    to = to == null ? null : Regex.Replace(to, "[a-zA-Z]", "");
                }

                Point p1 = VmlConvert.ReadPoint(from, new Point(0, 0));
                Point p2 = VmlConvert.ReadPoint(to, new Point(10, 10, LengthUnit.Pixel));
                // The box is the rectangle spanned by the two points whichever end comes first:
                // from (5,30) and to (25,10) give position (5,10) and size (20,20). A missing from
                // is 0,0 and a missing to is 10,10 pixels.
                position = new Point(Math.Min(p1.X, p2.X), Math.Min(p1.Y, p2.Y));
                size = new Size(Math.Abs(p2.X - p1.X), Math.Abs(p2.Y - p1.Y));
            }
            int shapeTypeCode = -1;
            // The type attribute names a shapetype by id, usually with a leading #, which is
            // stripped before the cache lookup; for example "#t1" looks up "t1".
            string type = shape["type"];
            if (type != null)
            {
                if (type.StartsWith("#", StringComparison.Ordinal))
                {
                    type = type.Substring(1);
                }
                VmlShapeType shapeElement;
                if (context.VmlShapeTypes.TryGetValue(type, out shapeElement))
                {
                    // The shapetype's state is copied into this shape's state before
                    // ReadShapeAttributes runs, so the shape's own attributes override the
                    // inherited values; the shapetype markup and id are also kept for write-back.
                    shapeElement.State.SetFromShapeType(state);
                    state.preservationData["shapetype/id"] = type;
                    state.preservationData["shapetype"] = shapeElement.Xml;
                }
                // ToShapeTypeCode is called even when the lookup failed, with a null shapetype;
                // when it yields -1, the shape's own spt attribute is tried next.
                shapeTypeCode = VmlConvert.ToShapeTypeCode(type, shapeElement);
            }
            if (shapeTypeCode == -1)
            {
                int shapeTypeCodeValue;
                // int.TryParse returns false for a missing attribute, so shapeTypeCode stays -1
                // and the switch below leaves shapeType unchanged.
                if (int.TryParse(shape["spt"], out shapeTypeCodeValue))
                {
                    shapeTypeCode = shapeTypeCodeValue;
                }
            }
            // A few known codes override the type derived from the element name, and some also
            // reset fill and stroke; these resets come before the attributes are read, so explicit
            // fillcolor, stroked or strokeweight attributes still win.
            switch (shapeTypeCode)
            {
                case 202: // Text Box
                    shapeType = ShapeType.Rectangle;
                    break;
                case 75: // Picture Frame
                    shapeType = ShapeType.Rectangle;
                    state.fillColor = Color.Empty;
                    state.strokeColor = Color.Empty;
                    state.strokeWeight = 0.0;
                    break;
                case 32: // Vertical Line
                    shapeType = ShapeType.Line;
                    state.fillColor = Color.Empty;
                    state.strokeWeight = 0.75d;
                    break;
                case 136: // PowerPlusWaterMarkObject
                    shapeType = ShapeType.TextPath;
                    break;
            }
            // Closedness comes from the element name and decides whether the style's left, top,
            // width and height are used. A null layout means there was no style attribute or the
            // style gave no usable size, and the shape is dropped.
            Layout layout = ReadShapeAttributes(shape, state, position, size, VmlConvert.IsShapeClosed(shape.Name), shapeType, out DrawingMetadata metadata, out bool layoutInCell);
            if (layout == null)
            {
                return null;
            }

            // newTextBox stays true unless a child produced the content, and then a plain Shape is
            // created after the loop. An imagedata child clears it even when no picture could be
            // read, in which case result stays null and null is returned.
            bool newTextBox = true;
            Shape result = null;
            Brush fill = null;
            Outline outline = null;
            // Cases that continue are fully handled; cases that break, and any unlisted child,
            // reach the preservation line below keyed by element name, so a repeated child name
            // keeps only its last markup. A textpath on a shape that is not a text path is
            // preserved rather than read.
            foreach (XElement item in shape.Elements)
            {
                switch (item.Name)
                {
                    case "textbox":
                        result = ReadTextBox(item, state);
                        newTextBox = result == null;
                        continue;
                    case "imagedata":
                        newTextBox = false;
                        result = ReadImageData(item, state);
                        continue;
                    case "textpath":
                        if (shapeType == ShapeType.TextPath)
                        {
                            newTextBox = false;
                            result = ReadTextpath(item, state);
                            continue;
                        }
                        else
                        {
                            break;
                        }
                    case "wrap":
                        // A wrap child can turn an inline layout into a floating one, and
                        // anchorlock only acts on a layout that is already floating, so an
                        // anchorlock placed before the wrap has no effect.
                        layout = ReadTextWrapping(item, layout);
                        continue;
                    case "fill":
                        fill = ReadShapeFillProperties(item, state);
                        continue;
                    case "stroke":
                        outline = ReadLineStrokeSettings(item, state);
                        continue;
                    case "anchorlock":
                        if (layout != null && layout.IsFloating)
                        {
                            ((FloatingLayout)layout).AnchorLock = true;
                        }
                        continue;

                }
                state.preservationData["element/" + item.Name] = item.Xml;
            }

            if (newTextBox)
            {
                result = new Shape(context.Document);
            }
            if (result != null)
            {
                result.Layout = layout ?? new InlineLayout(new Size(1, 1, LengthUnit.Inch));
                // LayoutInCell only applies to floating layouts; it is true unless an allowincell
                // attribute said otherwise.
                if (result.Layout.IsFloating)
                {
                    ((FloatingLayout)result.Layout).LayoutInCell = layoutInCell;
                }
                // The shape type is forced after construction, so a TextBox or Picture result also
                // carries the type chosen above, together with the adjust values gathered from
                // arcsize.
                result.SetShapeTypeUnsafe(shapeType);
                result.AdjustValues = state.adjustValues;
                Brush brush = null;
                // Fill precedence: a fill child wins; otherwise filled="t" with a colour gives a
                // solid brush with the opacity attribute or 0xff, filled="t" without a colour
                // leaves the brush null, filled="f" gives an empty brush, and with neither flag
                // set the default brush is used.
                if (fill != null)
                {
                    brush = fill;
                }
                else if (state.fillOn)
                {
                    if (!state.fillColor.IsEmpty)
                    {
                        brush = new SolidColorBrush { Color = new Color(state.fillOpacity ?? 0xff, state.fillColor) };
                    }
                }
                else if (state.fillOff)
                {
                    brush = new Brush(BrushType.Empty);
                }
                else
                {
                    brush = new Brush(BrushType.Default);
                }

                // For text-path shapes the fill becomes the font colour of every run and special
                // character in the first paragraph instead of the shape fill; with no brush the
                // colour is Auto.
                if (result is TextBox textBox && textBox.ShapeType == ShapeType.TextPath)
                {
                    Color color = (brush != null) ? brush.PrimaryColor : Color.Auto;
                    foreach (Inline inline in textBox.Blocks.Cast<Paragraph>(0).Inlines)
                    {
                        if (inline is Run run)
                        {
                            run.CharacterFormat.FontColor = color;
                        }
                        else if (inline is SpecialCharacter specialCharacter)
                        {
                            specialCharacter.CharacterFormat.FontColor = color;
                        }
                    }
                }
                else
                {
                    result.Fill = brush;
                }
                // A stroke child supplies the whole outline, arrowheads included. Without one, the
                // pen comes from the state: width from strokeweight or the defaults set above, a
                // solid fill in the stroke colour when strokeOn is set and a colour is known, and
                // no fill when strokeOn is false.
                if (outline != null)
                {
                    result.Outline = outline.Pen;
                    result.HeadEnd = outline.HeadEnd;
                    result.TailEnd = outline.TailEnd;
                }
                else
                {
                    Pen pen = new Pen { Width = state.strokeWeight, RoundLineJoin = false };
                    if (state.strokeOn)
                    {
                        if (!state.strokeColor.IsEmpty)
                        {
                            pen.Fill = new SolidColorBrush { Color = state.strokeColor };
                        }
                    }
                    else
                    {
                        pen.Fill = null;
                    }
                    result.Outline = pen;
                }
                // Metadata from the alt attribute replaces the existing one only when present;
                // visibility:hidden from the style then marks it hidden.
                if (metadata != null)
                {
                    result.Metadata = metadata;
                }
                if (state.hidden)
                {
                    result.Metadata.Hidden = true;
                }
                if (state.horizontalRule.HasValue)
                {
                    result.HorizontalRule = state.horizontalRule.Value;
                }
                // Text box formatting applies only to TextBox results, which covers both textbox
                // children and text paths; the direction is always set from the state, while wrap,
                // inset, vertical anchor and fit-to-text are set only when the markup gave them.
                if (result.ElementType == ElementType.TextBox)
                {
                    TextBoxFormat format = ((TextBox)result).TextBoxFormat;
                    if (state.wrap.HasValue)
                    {
                        format.WrapText = state.wrap.Value;
                    }
                    format.TextDirection = state.textBoxDirection;
                    if (state.internalMargin.HasValue)
                    {
                        format.InternalMargin = state.internalMargin.Value;
                    }
                    if (state.verticalAlignment.HasValue)
                    {
                        format.VerticalAlignment = state.verticalAlignment.Value;
                    }
                    if (state.resizeShapeToFitText.HasValue)
                    {
                        format.AutoFit = state.resizeShapeToFitText.Value ? TextAutoFit.ResizeShapeToFitText : TextAutoFit.None;
                    }
                }
                result.IsWatermark = state.isWatermark;
            }
            return result;
        }

        private static Layout ReadShapeAttributes(XElement shape, VmlShapeState state, Point position, Size size, bool isShapeClosed, ShapeType shapeType, out DrawingMetadata metadata, out bool layoutInCell)
        {
            // Metadata stays null unless an alt attribute is present, and ReadShape then keeps the
            // shape's existing metadata.
            metadata = null;
            layoutInCell = true; // Word shapes will not move outside a table cell in the default state
            Layout layout = null;
            // Attributes are handled in markup order, which the horizontal-rule and watermark
            // cases below depend on; any attribute without a case is preserved under attribute/
            // plus its name.
            foreach (KeyValuePair<string, string> pair in shape.Attributes)
            {
                switch (pair.Key)
                {
                    case "style":
                        // A style that yields no layout ends the scan at once and returns null, so
                        // later attributes are not read; with no style attribute at all the loop
                        // finishes with a null layout, which ReadShape also treats as a dropped
                        // shape.
                        Layout newLayout = ReadStyleAttribute(pair.Value, state, position, size, isShapeClosed, out string preservedStyle);
                        if (newLayout == null)
                        {
                            return null;
                        }
                        layout = newLayout;
                        if (!string.IsNullOrEmpty(preservedStyle))
                        {
                            state.preservationData["attribute/" + pair.Key] = preservedStyle;
                        }
                        break;
                    case "filled":
                        // Both flags are set on every filled attribute: "t" or "true" sets only
                        // fillOn, "f" or "false" sets only fillOff, and any other value clears
                        // both, which ReadShape turns into the default brush.
                        state.fillOn = (pair.Value == "t" || pair.Value == "true");
                        state.fillOff = (pair.Value == "f" || pair.Value == "false");
                        break;
                    case "fillcolor":
                        // The current colour, possibly inherited from a shapetype or reset by a
                        // shape code, is passed to ToColor as its second argument.
                        state.fillColor = VmlConvert.ToColor(pair.Value, state.fillColor);
                        break;
                    case "opacity":
                        state.fillOpacity = VmlConvert.ToOpacity(pair.Value);
                        break;
                    case "stroked":
                        state.strokeOn = pair.Value == "t" || pair.Value == "true";
                        break;
                    case "strokecolor":
                        state.strokeColor = VmlConvert.ToColor(pair.Value, state.strokeColor);
                        break;
                    case "strokeweight":
                        state.strokeWeight = VmlConvert.ToLengthValue(pair.Value, LengthUnit.Emu, 1);
                        break;
                    case "alt":
                        metadata = VmlConvert.ReadMetadata(pair.Value);
                        break;
                    case "allowincell":
                    case "o:allowincell":
                        // Both the plain and the o:-prefixed spelling set the cell flag; any value
                        // other than "t" or "true" turns it off.
                        layoutInCell = pair.Value == "t" || pair.Value == "true";
                        break;
                    case "from":
                    case "to":
                        // This attribute is only used to determine position and size of a line and already applied
                        if (shapeType != ShapeType.Line)
                        {
                            state.preservationData["attribute/" + pair.Key] = pair.Value;
                        }
                        break;
                    case "arcsize":
                        if (shapeType == ShapeType.RoundedRectangle)
                        {
                            // arcsize is stored only for rounded rectangles, as the adj value
                            // scaled by 100000, with 0.2 as the second argument to ToPercent; a
                            // result of 0.2 gives adj 20000.
                            state.adjustValues.Add("adj", VmlConvert.ToPercent(pair.Value, 0.2d) * 100000);
                        }
                        break;
                    case "o:hr":
                        // Only o:hr="t" or "true" stops later o:hrstd, o:hralign and id entries
                        // from being preserved; the removals run for any o:hr value, so entries
                        // read before it are dropped even when it is false.
                        state.horizontalRule = (pair.Value == "t" || pair.Value == "true");
                        // If o:hr attribute is found, that defines horizontal rule. We can safely ignore other attribute.
                        state.preservationData.Remove("attribute/o:hrstd");
                        state.preservationData.Remove("attribute/o:hralign");
                        state.preservationData.Remove("attribute/id");
                        break;
                    case "o:hrstd":
                    case "o:hralign":
                    case "id":
                        // The watermark check is case-insensitive on the value, so an id such as
                        // "MyWaterMark2" marks the shape as a watermark; the value is still
                        // preserved unless a true o:hr came earlier.
                        var value = pair.Value;
                        if (value.ToLower(CultureInfo.InvariantCulture).Contains("watermark"))
                        {
                            state.isWatermark = true;
                        }
                        if (state.horizontalRule != true)
                        {
                            state.preservationData["attribute/" + pair.Key] = value;
                        }
                        break;
                    case "o:gfxdata":
                        // Group data is treated separately
                        break;
                    default:
                        state.preservationData["attribute/" + pair.Key] = pair.Value;
                        break;
                }
            }
            return layout;
        }

        private static Layout ReadStyleAttribute(string style, VmlShapeState state, Point position, Size size, bool isShapeClosed, out string preservedStyle)
        {
            StringBuilder unknownProperties = new StringBuilder();
            bool floating = false, behindText = false, flipHorizontal = false, flipVertical = false;
            int? zIndex = null;
            // Default left and right wrap distances are 0.32 cm in points, about 9.07 pt, with top
            // and bottom at zero; mso-wrap-distance values replace them.
            double leftMargin = LengthUnitConverter.Convert(0.32, LengthUnit.Centimeter, LengthUnit.Point);
            double topMargin = 0;
            double rightMargin = LengthUnitConverter.Convert(0.32, LengthUnit.Centimeter, LengthUnit.Point);
            double bottomMargin = 0;
            double rotation = 0;
            HorizontalPositionAnchor horizontalPositionAnchor = HorizontalPositionAnchor.Column;
            HorizontalPositionType horizontalPositionType = HorizontalPositionType.Absolute;
            VerticalPositionAnchor verticalPositionAnchor = VerticalPositionAnchor.Paragraph;
            VerticalPositionType verticalPositionType = VerticalPositionType.Absolute;
            // Position and size are value parameters starting at the caller's values, so offsets
            // add to them: a line boxed from its from and to keeps that box and only moves by
            // margin-left and margin-top, while left, top, width and height apply only to closed
            // shapes.
            foreach (KeyValuePair<string, string> pair in VmlConvert.GetStyleProperties(style, unknownProperties))
            {
                string propertyValue = pair.Value;
                switch (pair.Key)
                {
                    case "position":
                        // Both absolute and relative positioning give a floating layout; any other
                        // or absent value keeps the shape inline.
                        floating = (propertyValue == "absolute" || propertyValue == "relative");
                        break;
                    case "mso-position-horizontal-relative":
                        horizontalPositionAnchor = VmlConvert.ToHorizontalPositionAnchor(propertyValue);
                        break;
                    case "mso-position-horizontal":
                        horizontalPositionType = VmlConvert.ToHorizontalPositionType(propertyValue);
                        break;
                    case "left":
                        if (isShapeClosed)
                        {
                            position = position.SetX(position.X + VmlConvert.ToPoint(propertyValue, 0));
                        }
                        break;
                    case "margin-left":
                        position = position.SetX(position.X + VmlConvert.ToPoint(propertyValue, 0));
                        break;
                    case "mso-position-vertical-relative":
                        verticalPositionAnchor = VmlConvert.ToVerticalPositionAnchor(propertyValue);
                        break;
                    case "mso-position-vertical":
                        verticalPositionType = VmlConvert.ToVerticalPositionType(propertyValue);
                        break;
                    case "top":
                        if (isShapeClosed)
                        {
                            position = position.SetY(position.Y + VmlConvert.ToPoint(propertyValue, 0));
                        }
                        break;
                    case "margin-top":
                        position = position.SetY(position.Y + VmlConvert.ToPoint(propertyValue, 0));
                        break;
                    case "width":
                        // In case the shape is a line, attribute "from" and "to" will be used to determine size of the shape.
                        // Under certain situations, MS Word assigns width tag with a negative value, like width:-1.4pt, and
                        // this negative value will cause the RalsaLin.Office.Document.Drawing.Shape to be ignored. To avoid such cases, exclude zero
                        // and negative shape size while reading the RalsaLin.Office.Document.Drawing.Shape object.
                        if (isShapeClosed)
                        {
                            double newWidth = VmlConvert.ToPoint(propertyValue, 72);
                            if (newWidth <= 0)
                            {
                                break;
                            }
                            size = size.SetWidth(newWidth);
                        }
                        break;
                    case "height":
                        if (isShapeClosed)
                        {
                            double newHeight = VmlConvert.ToPoint(propertyValue, 72);
                            if (newHeight <= 0)
                            {
                                break;
                            }
                            size = size.SetHeight(newHeight);
                        }
                        break;
                    case "mso-wrap-distance-left":
                        leftMargin = VmlConvert.ToPoint(propertyValue, 0);
                        break;
                    case "mso-wrap-distance-top":
                        topMargin = VmlConvert.ToPoint(propertyValue, 0);
                        break;
                    case "mso-wrap-distance-right":
                        rightMargin = VmlConvert.ToPoint(propertyValue, 0);
                        break;
                    case "mso-wrap-distance-bottom":
                        bottomMargin = VmlConvert.ToPoint(propertyValue, 0);
                        break;
                    case "z-index":
                        zIndex = VmlConvert.ToZIndex(propertyValue);
                        // A negative z-index puts the floating shape behind text; zero, positive
                        // or unreadable values leave it in front. The parsed value also becomes
                        // RelativeHeight.
                        if (zIndex.HasValue)
                        {
                            behindText = zIndex.Value < 0;
                        }
                        break;
                    case "mso-wrap-style":
                        // An empty value or square turns wrapping inside the text box on; any
                        // other value, such as none, turns it off.
                        state.wrap = (string.IsNullOrEmpty(pair.Value) || (pair.Value == "square"));
                        break;
                    case "v-text-anchor":
                        state.verticalAlignment = VmlConvert.ToVerticalAlignment(pair.Value);
                        break;
                    case "visibility":
                        state.hidden = (pair.Value == "hidden");
                        break;
                    case "rotation":
                        rotation = VmlConvert.ReadRotation(pair.Value);
                        break;
                    case "flip":
                        string val = pair.Value;
                        // Letters are matched anywhere in the value, so "xy" or "x y" flips both
                        // ways.
                        if (val.IndexOf("x", StringComparison.OrdinalIgnoreCase) >= 0)
                        {
                            flipHorizontal = true;
                        }
                        if (val.IndexOf("y", StringComparison.OrdinalIgnoreCase) >= 0)
                        {
                            flipVertical = true;
                        }
                        break;
                    case "margin-right":
                        // Margin right and margin bottom are ignored.
                        break;
                    case "margin-bottom":
                        // Margin right and margin bottom are ignored.
                        break;
                    case "mso-left-percent":
                        // Left/top/width/height percentage attributes are ignored.
                        break;
                    case "mso-top-percent":
                        break;
                    case "mso-width-percent":
                        break;
                    case "mso-height-percent":
                        break;
                    case "mso-width-relative":
                        break;
                    case "mso-height-relative":
                        break;
                    default:
                        VmlConvert.AppendStyleProperty(unknownProperties, pair.Key, pair.Value);
                        break;
                }
            }
            // The collected properties each end with a semicolon, so the last one is trimmed and
            // the rest is handed back for preservation.
            if (unknownProperties.Length > 0)
            {
                unknownProperties.Length--; // Remove the final semicolon
            }
            preservedStyle = unknownProperties.ToString();
            // A size reported as empty means no usable width or height was found, and null tells
            // callers to drop the element.
            if (size.IsEmpty)
            {
                return null;
            }

            Layout layout;
            if (floating)
            {
                // Offsets are used only for absolute position types; any other type gets offset 0,
                // so the type alone places the shape.
                layout = new FloatingLayout(new HorizontalPosition(horizontalPositionAnchor, horizontalPositionType == HorizontalPositionType.Absolute ? position.X : 0, horizontalPositionType), new VerticalPosition(verticalPositionAnchor, verticalPositionType == VerticalPositionType.Absolute ? position.Y : 0, verticalPositionType), size);
                ((FloatingLayout)layout).WrappingStyle = behindText ? TextWrappingStyle.Behind : TextWrappingStyle.InFrontOfText;
                ((FloatingLayout)layout).DistanceFromText = new Padding(leftMargin, topMargin, rightMargin, bottomMargin);
                ((FloatingLayout)layout).RelativeHeight = zIndex;
            }
            else
            {
                layout = new InlineLayout(size);
            }
            // A transform is set only when there is a rotation or a flip; otherwise the layout's
            // transform is left untouched.
            if (rotation != 0 || flipHorizontal || flipVertical)
            {
                layout.Transform = new Transform { Rotation = rotation, FlipHorizontal = flipHorizontal, FlipVertical = flipVertical };
            }
            return layout;
        }

        private Brush ReadShapeFillProperties(XElement fill, VmlShapeState state)
        {
            string isFilled = fill["on"];
            // The fill child counts only if its own on attribute is not false and the shape's
            // fillOn flag is set, so a fill child on a shape without filled="t" yields an empty
            // brush.
            bool isOn = !(isFilled == "f" || isFilled == "false") && state.fillOn;
            if (!isOn)
            {
                return new Brush(BrushType.Empty);
            }
            string type = fill["type"];
            // Solid or untyped fills use the child's color, falling back to the shape fill colour;
            // opacity falls back to the shape opacity and then to 0xff. An empty colour gives a
            // solid brush with an empty colour, not a null brush.
            if (type == null || type == "solid")
            {
                Color color = VmlConvert.ToColor(fill["color"], state.fillColor);
                return new SolidColorBrush { Color = (color.IsEmpty) ? Color.Empty : new Color(VmlConvert.ToOpacity(fill["opacity"], state.fillOpacity ?? 0xff), color) };
            }
            else if (context.PreserveUnsupportedFeatures)
            {
                string xml = fill.Xml;
                if (type == "tile" || type == "frame")
                {
                    context.UnsupportPreservedRelationships(xml);
                }
                return new PreservedBrush { Tag = CreatePreservedFragment(xml) };
            }
            return null;
        }

        private Outline ReadLineStrokeSettings(XElement stroke, VmlShapeState state)
        {
            // Each value starts from the shape-level state, so an attribute missing on the stroke
            // child keeps the shape's value.
            PreservedOpenXmlFragment preservedData = CreatePreservedFragment();
            bool isOn = state.strokeOn;
            double strokeWeight = state.strokeWeight;
            Color strokeColor = state.strokeColor;
            byte strokeOpacity = 0xff;
            string fillType = null;
            LineEndType headEndType = LineEndType.None;
            LineEndLength headEndLength = LineEndLength.Medium;
            LineEndWidth headEndWidth = LineEndWidth.Medium;
            LineEndType tailEndType = LineEndType.None;
            LineEndLength tailEndLength = LineEndLength.Medium;
            LineEndWidth tailEndWidth = LineEndWidth.Medium;
            // Every attribute except on and weight is also recorded for preservation, including
            // the converted ones; endarrow settings describe the tail end and startarrow settings
            // the head end.
            foreach (KeyValuePair<string, string> pair in stroke.Attributes)
            {
                switch (pair.Key)
                {
                    case "on":
                        isOn = (pair.Value == "t" || pair.Value == "true");
                        break;
                    case "weight":
                        strokeWeight = VmlConvert.ToLengthValue(pair.Value, LengthUnit.Point, strokeWeight);
                        break;
                    case "color":
                        strokeColor = VmlConvert.ToColor(pair.Value, strokeColor);
                        preservedData["attribute/" + pair.Key] = pair.Value;
                        break;
                    case "opacity":
                        strokeOpacity = VmlConvert.ToOpacity(pair.Value);
                        preservedData["attribute/" + pair.Key] = pair.Value;
                        break;
                    case "filltype":
                        fillType = pair.Value;
                        preservedData["attribute/" + pair.Key] = pair.Value;
                        break;
                    case "endarrow":
                        tailEndType = VmlConvert.ToLineEndType(pair.Value);
                        preservedData["attribute/" + pair.Key] = pair.Value;
                        break;
                    case "endarrowlength":
                        tailEndLength = VmlConvert.ToLineEndLength(pair.Value);
                        preservedData["attribute/" + pair.Key] = pair.Value;
                        break;
                    case "endarrowwidth":
                        tailEndWidth = VmlConvert.ToLineEndWidth(pair.Value);
                        preservedData["attribute/" + pair.Key] = pair.Value;
                        break;
                    case "startarrow":
                        headEndType = VmlConvert.ToLineEndType(pair.Value);
                        preservedData["attribute/" + pair.Key] = pair.Value;
                        break;
                    case "startarrowlength":
                        headEndLength = VmlConvert.ToLineEndLength(pair.Value);
                        preservedData["attribute/" + pair.Key] = pair.Value;
                        break;
                    case "startarrowwidth":
                        headEndWidth = VmlConvert.ToLineEndWidth(pair.Value);
                        preservedData["attribute/" + pair.Key] = pair.Value;
                        break;

                    default:
                        preservedData["attribute/" + pair.Key] = pair.Value;
                        break;
                }
            }
            Pen pen = new Pen { Width = strokeWeight, RoundLineJoin = false };
            Brush strokeBrush;
            if (isOn)
            {
                // A filltype other than solid cannot be represented, so the pen gets an untagged
                // PreservedBrush; a missing or solid filltype gives a solid brush from colour and
                // opacity, with opacity at 0xff unless given.
                if (fillType != null && fillType != "solid")
                {
                    strokeBrush = new PreservedBrush();
                }
                else
                {
                    strokeBrush = new SolidColorBrush { Color = new Color(strokeOpacity, strokeColor) };
                }
            }
            else
            {
                strokeBrush = new Brush(BrushType.Empty);
            }
            pen.Fill = strokeBrush;
            LineEndProperties headEndProperties;
            // Arrowhead properties are created only when an arrow type was given; a length or
            // width without a type produces no line end.
            if (headEndType != LineEndType.None)
            {
                headEndProperties = new LineEndProperties();
                headEndProperties.Type = headEndType;
                headEndProperties.Length = headEndLength;
                headEndProperties.Width = headEndWidth;
            }
            else
            {
                headEndProperties = null;
            }
            LineEndProperties tailEndProperties;
            if (tailEndType != LineEndType.None)
            {
                tailEndProperties = new LineEndProperties();
                tailEndProperties.Type = tailEndType;
                tailEndProperties.Length = tailEndLength;
                tailEndProperties.Width = tailEndWidth;
            }
            else
            {
                tailEndProperties = null;
            }
            // Only when preserving does the pen receive the recorded attributes plus the markup of
            // each child of the stroke element, keyed by child name; otherwise its Tag is left
            // unset.
            if (context.PreserveUnsupportedFeatures)
            {
                string xml = stroke.Xml;
                if (fillType == "tile" || fillType == "frame")
                {
                    context.UnsupportPreservedRelationships(xml);
                }
                XElement.Root(xml, e =>
                {
                    foreach (XElement child in e.Elements)
                    {
                        preservedData["element/" + child.Name] = child.Xml;
                    }
                });
                pen.Tag = preservedData;
            }
            return new Outline { Pen = pen, HeadEnd = headEndProperties, TailEnd = tailEndProperties };
        }

        private TextBox ReadTextBox(XElement textbox, VmlShapeState state)
        {
            // The style is parsed first so text direction and fit-to-text land in the state, and
            // the leftover style text, or null, is kept for write-back. A non-empty inset becomes
            // the internal margin; the blocks are read by the context, and a null result makes
            // ReadShape fall back to a plain Shape.
            state.preservationData["textbox/style"] = ReadTextBoxStyleAttribute(textbox["style"], state);
            string inset = textbox["inset"];
            if (!string.IsNullOrEmpty(inset))
            {
                state.internalMargin = VmlConvert.ToInternalMargin(inset);
            }
            return context.ReadTextBoxBlocks(textbox);
        }

        private TextBox ReadTextpath(XElement textpath, VmlShapeState state)
        {
            // The style is read first because it sets textpathFontFamily and textpathFontSize,
            // which the character format below uses; a missing string attribute gives an empty
            // paragraph.
            state.preservationData["textpath/style"] = ReadTextpathStyleAttribute(textpath["style"], state);
            string path = textpath["string"] ?? "";
            // Only on and fitshape are kept from the attributes; apart from style and string, no
            // other attribute of the textpath is kept.
            foreach (var attribute in textpath.Attributes)
            {
                switch (attribute.Key)
                {
                    case "on":
                    case "fitshape":
                        state.preservationData["textpath/attributes/" + attribute.Key] = attribute.Value;
                        break;
                }
            }
            DocumentModel document = context.Document;
            TextBox textBox = new TextBox(document);
            textBox.SetShapeTypeUnsafe(ShapeType.TextPath);
            textBox.TextBoxFormat.InternalMargin = Padding.None;
            CharacterFormat characterFormat = new CharacterFormat();
            if (!string.IsNullOrEmpty(state.textpathFontFamily))
            {
                characterFormat.FontName = state.textpathFontFamily;
            }
            if (state.textpathFontSize != null)
            {
                characterFormat.Size = (double)state.textpathFontSize;
            }
            // The text becomes one centred paragraph with no internal margin; the string goes
            // through Run.EscapeSpecialCharacters, and ReadShape later colours both the runs and
            // the special characters this paragraph holds.
            Paragraph paragraph = new Paragraph(document, Run.EscapeSpecialCharacters(document, path, characterFormat));
            paragraph.ParagraphFormat.Alignment = HorizontalAlignment.Center;
            textBox.Blocks.Add(paragraph);
            return textBox;
        }

        private Picture ReadImageData(XElement imagedata, VmlShapeState state)
        {
            string pict = null, id = null;
            float brightness = 0, contrast = 0;
            double cropLeft = 0, cropTop = 0, cropRight = 0, cropBottom = 0;
            // Crop values are parsed as fractions with 0 as fallback and also preserved; gain and
            // blacklevel become contrast and brightness without being preserved, and r:pict and
            // r:id are used only to load the image.
            foreach (var pair in imagedata.Attributes)
            {
                switch (pair.Key)
                {
                    case "r:pict":
                        pict = pair.Value;
                        break;
                    case "r:id":
                        id = pair.Value;
                        break;
                    case "gain":
                        contrast = VmlConvert.ToContrast(pair.Value);
                        break;
                    case "blacklevel":
                        brightness = VmlConvert.ToBrightness(pair.Value);
                        break;
                    case "cropleft":
                        cropLeft = VmlConvert.ToPercent(pair.Value, 0);
                        state.preservationData["imagedata/" + pair.Key] = pair.Value;
                        break;
                    case "croptop":
                        cropTop = VmlConvert.ToPercent(pair.Value, 0);
                        state.preservationData["imagedata/" + pair.Key] = pair.Value;
                        break;
                    case "cropright":
                        cropRight = VmlConvert.ToPercent(pair.Value, 0);
                        state.preservationData["imagedata/" + pair.Key] = pair.Value;
                        break;
                    case "cropbottom":
                        cropBottom = VmlConvert.ToPercent(pair.Value, 0);
                        state.preservationData["imagedata/" + pair.Key] = pair.Value;
                        break;
                    default:
                        state.preservationData["imagedata/" + pair.Key] = pair.Value;
                        break;
                }
            }
            // The r:pict reference is tried before r:id; if neither loads a picture, null is
            // returned and ReadShape returns null for the shape.
            Picture picture = context.ReadPictureStream(pict) ?? context.ReadPictureStream(id);
            if (picture != null)
            {
                picture.Brightness = brightness;
                picture.Contrast = contrast;
                picture.cropValue = new RelativePadding(cropLeft, cropTop, cropRight, cropBottom);
            }
            return picture;
        }

        private static Layout ReadTextWrapping(XElement wrap, Layout layout)
        {
            // An inline or missing layout becomes a floating one at offset zero, anchored to
            // column and paragraph, keeping its size or using one inch square; an existing
            // floating layout is updated in place.
            if (!(layout is FloatingLayout floatingLayout))
            {
                floatingLayout = new FloatingLayout(new HorizontalPosition(HorizontalPositionAnchor.Column, 0, HorizontalPositionType.Absolute), new VerticalPosition(VerticalPositionAnchor.Paragraph, 0, VerticalPositionType.Absolute), layout?.Size ?? new Size(1, 1, LengthUnit.Inch));
            }
            // The current values are passed along, so a missing anchorx, anchory or type keeps the
            // earlier setting, while side is always re-read.
            floatingLayout.HorizontalPosition = floatingLayout.HorizontalPosition.SetRelativeTo(VmlConvert.ToHorizontalPositionAnchor(wrap["anchorx"], floatingLayout.HorizontalPosition.RelativeTo));
            floatingLayout.VerticalPosition = floatingLayout.VerticalPosition.SetRelativeTo(VmlConvert.ToVerticalPositionAnchor(wrap["anchory"], floatingLayout.VerticalPosition.RelativeTo));
            floatingLayout.WrappingStyle = VmlConvert.ToTextWrappingStyle(wrap["type"], floatingLayout.WrappingStyle);
            floatingLayout.WrapText = VmlConvert.ToWrapTextType(wrap["side"]);
            return floatingLayout;
        }

        private static string ReadTextBoxStyleAttribute(string style, VmlShapeState state)
        {
            // An empty style is returned unchanged and leaves textBoxDirection as it was in the
            // state.
            if (string.IsNullOrEmpty(style))
            {
                return style;
            }
            StringBuilder unknownProperties = new StringBuilder();
            TextDirection? primaryDirection = null;
            TextDirection? secondaryDirection = null;
            foreach (var pair in VmlConvert.GetStyleProperties(style, unknownProperties))
            {
                switch (pair.Key)
                {
                    case "layout-flow":
                        if (pair.Value == "vertical")
                        {
                            primaryDirection = TextDirection.Rotate90;
                        }
                        break;
                    case "mso-layout-flow-alt":
                        if (pair.Value == "bottom-to-top")
                        {
                            secondaryDirection = TextDirection.Rotate270;
                        }
                        break;
                    case "mso-fit-shape-to-text":
                        if (pair.Value == "t" || pair.Value == "true")
                        {
                            state.resizeShapeToFitText = true;
                        }
                        break;
                    default:
                        VmlConvert.AppendStyleProperty(unknownProperties, pair.Key, pair.Value);
                        break;
                }
            }
            // The alternate flow wins over layout-flow: layout-flow:vertical with
            // mso-layout-flow-alt:bottom-to-top gives Rotate270, layout-flow:vertical alone gives
            // Rotate90, and neither gives Horizontal.
            if (secondaryDirection != null)
            {
                state.textBoxDirection = (TextDirection)secondaryDirection;
            }
            else if (primaryDirection != null)
            {
                state.textBoxDirection = (TextDirection)primaryDirection;
            }
            else
            {
                state.textBoxDirection = TextDirection.Horizontal;
            }
            // The trailing semicolon is dropped from the leftover properties, and null is returned
            // when none were left over.
            return (unknownProperties.Length > 0) ? unknownProperties.ToString(0, unknownProperties.Length - 1) : null;
        }

        private static string ReadTextpathStyleAttribute(string style, VmlShapeState state)
        {
            if (string.IsNullOrEmpty(style))
            {
                return style;
            }
            StringBuilder unknownProperties = new StringBuilder();
            foreach (var pair in VmlConvert.GetStyleProperties(style, unknownProperties))
            {
                switch (pair.Key)
                {
                    case "font-family":
                        // Quotes are removed, so a quoted family such as "My Font" is stored as
                        // the bare name.
                        state.textpathFontFamily = pair.Value.Replace("\"", "");
                        break;
                    case "font-size":
                        state.textpathFontSize = VmlConvert.ToPoint(pair.Value, 1);
                        break;
                    default:
                        VmlConvert.AppendStyleProperty(unknownProperties, pair.Key, pair.Value);
                        break;
                }
            }
            return (unknownProperties.Length > 0) ? unknownProperties.ToString(0, unknownProperties.Length - 1) : null;
        }

        private Document.Drawing.Group ReadGroup(XElement groupElement, VmlShapeState state)
        {
            // The group needs a style with a usable size; without one, the group and all its
            // children are dropped.
            Layout layout = ReadGroupAttributes(groupElement, state, out LayoutData childLayout);
            if (layout == null)
            {
                return null;
            }
            Document.Drawing.Group group = new Document.Drawing.Group(context.Document, layout);
            group.DrawingsInternal.LayoutData = childLayout;
            // Children are read one by one, each with its own state; wrap and anchorlock adjust
            // the group's layout, and children that yield null are skipped.
            foreach (XElement item in groupElement.Elements)
            {
                switch (item.Name)
                {
                    case "wrap":
                        layout = ReadTextWrapping(item, layout);
                        break;
                    case "anchorlock":
                        if (layout != null && layout.IsFloating)
                        {
                            ((FloatingLayout)layout).AnchorLock = true;
                        }
                        break;
                    default:
                        DrawingElement childElement = ReadDrawingAsPartOfGroup(item);
                        if (childElement != null)
                        {
                            group.DrawingsInternal.Add(childElement);
                        }
                        break;
                }
            }
            return group;
        }

        private Layout ReadGroupAttributes(XElement group, VmlShapeState state, out LayoutData chLayout)
        {
            Layout layout = null;
            // The child coordinate space is 1000 by 1000 with origin 0,0 when coordsize or
            // coordorigin is absent.
            chLayout = new LayoutData { Width = 1000, Height = 1000 };
            foreach (var pair in group.Attributes)
            {
                switch (pair.Key)
                {
                    case "style":
                        // The group style is parsed like a closed shape from a zero origin, so
                        // left, top, width and height all count.
                        layout = ReadStyleAttribute(pair.Value, state, new Point(), new Size(), true, out string preservedStyle);
                        if (layout == null)
                        {
                            return null;
                        }
                        if (!string.IsNullOrEmpty(preservedStyle))
                        {
                            state.preservationData["attribute/" + pair.Key] = preservedStyle;
                        }
                        break;
                    case "coordsize":
                        // coordsize is split on commas and parsed with the invariant culture;
                        // "21600,21600" gives 21600 by 21600, while a single value such as "500"
                        // gives width 500 and height 1.
                        string[] coordsize = pair.Value.Split(',');
                        chLayout.Width = double.Parse(coordsize[0], CultureInfo.InvariantCulture);
                        chLayout.Height = coordsize.Length > 1 ? (double.Parse(coordsize[1], CultureInfo.InvariantCulture)) : 1;
                        break;
                    case "coordorigin":
                        string[] coordorigin = pair.Value.Split(',');
                        // An empty first part of coordorigin means 0, so ",-200" gives left 0 and
                        // top -200; a missing second part gives top 0.
                        chLayout.Left = string.IsNullOrEmpty(coordorigin[0]) ? 0 : double.Parse(coordorigin[0], CultureInfo.InvariantCulture);
                        chLayout.Top = coordorigin.Length > 1 ? double.Parse(coordorigin[1], CultureInfo.InvariantCulture) : 0;
                        break;
                    case "o:gfxdata":
                        // Grouping information will not be preserved.
                        break;
                    default:
                        state.preservationData["attribute/" + pair.Key] = pair.Value;
                        break;
                }
            }
            return layout;
        }

        private DrawingElement ReadDrawingAsPartOfGroup(XElement item)
        {
            // Unlike ReadPict, each group child gets its own state, so fill, stroke and
            // preservation entries do not leak between siblings.
            VmlShapeState state = new VmlShapeState();
            DrawingElement drawingElement = null;
            switch (item.Name)
            {
                case "shapetype":
                    // Shapetypes inside a group are registered at once, so only siblings after
                    // them in document order can resolve them.
                    ReadShapetype(item);
                    break;
                case "arc":
                case "curve":
                case "line":
                case "oval":
                case "polyline":
                case "rect":
                case "roundrect":
                case "shape":
                    drawingElement = ReadShape(item, state, true);
                    break;
                case "group":
                    drawingElement = ReadGroup(item, state);
                    break;
                case "image":
                case "OLEObject":
                    // Images and OLE objects in a group become preserved elements carrying their
                    // markup when preserving, and are skipped otherwise.
                    if (context.PreserveUnsupportedFeatures)
                    {
                        return new PreservedDrawingElement(context.Document) { Tag = item.Xml };
                    }
                    return null;
                default:
                    return null;
            }

            // The child's collected entries become its Tag only when the context preserves
            // unsupported features.
            if (drawingElement != null && context.PreserveUnsupportedFeatures)
            {
                drawingElement.Tag = state.preservationData;
            }

            return drawingElement;
        }
        #region Preservation Helper

        /// <summary>
        /// This overload starts empty and is filled entry by entry, as in ReadLineStrokeSettings;
        /// every fragment from this reader uses VmlConvert.PreservationKey.
        /// </summary>
        internal static PreservedOpenXmlFragment CreatePreservedFragment()
        {
            return new PreservedOpenXmlFragment(VmlConvert.PreservationKey);
        }

        private static PreservedOpenXmlFragment CreatePreservedFragment(string xml)
        {
            // This overload stores the whole markup under the String.Empty key, as used for
            // preserved fill brushes.
            return new PreservedOpenXmlFragment(VmlConvert.PreservationKey) { [String.Empty] = xml };
        }

        #endregion
    }
}
