/*
 * Writes one drawing element as a w:pict block of VML. Each call builds a State from the element's
 * Tag, writes the preserved shapetype once per id through the context's VmlShapeTypes map, then
 * writes a group or a shape. Groups recurse through WriteDrawingAsPartOfGroup, so every child gets
 * its own State and the isPartOfGroup flag. Shapes merge model values (layout, fill, outline,
 * metadata) with preserved attributes and elements. Each style string is built as a list of
 * properties, followed either by the preserved style text or by trimming its last character.
 */
using System;
using System.Globalization;
using System.Linq;
using RalsaLin.Document.Drawing;
using RalsaLin.OpenXml;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.OpenXml.Drawing
{
    internal sealed class VmlWriter : DrawingWriter
    {
        private sealed class State
        {
            public readonly PreservedOpenXmlFragment preservationData;

            public State(PreservedOpenXmlFragment preservationData)
            {
                // A fragment is used only when it is a PreservedOpenXmlFragment carrying the VML
                // key. Anything else falls back to one static default instance shared by every
                // State, so later lookups never run on null.
                this.preservationData = preservationData != null && preservationData.Key == VmlConvert.PreservationKey
                    ? preservationData
                    : DefaultPreservationData;
            }

            private static readonly PreservedOpenXmlFragment DefaultPreservationData = new PreservedOpenXmlFragment();
        }

        private VmlWriter(IDrawingWriterContext context)
            : base(context)
        {
        }

        /// <summary>
        /// A new writer is built per call, and the context carries what must outlive it, such as
        /// the shapetype ids already written.
        /// </summary>
        public static void Write(XWriter writer, DrawingElement drawingElement, IDrawingWriterContext context)
        {
            new VmlWriter(context).WritePict(writer, drawingElement);
        }

        private void WritePict(XWriter writer, DrawingElement drawingElement)
        {
            // A Tag that is not a PreservedOpenXmlFragment turns into null here, and State then
            // substitutes the default fragment.
            var state = new State(drawingElement.Tag as PreservedOpenXmlFragment);

            writer.WriteStartElement("w:pict");

            this.WriteShapetype(writer, state);

            // Every non-Group element is cast straight to Shape, so any other element type throws
            // InvalidCastException.
            if (drawingElement is Group)
            {
                this.WriteGroup(writer, (Group)drawingElement, state, false);
            }
            else
            {
                this.WriteShape(writer, (Shape)drawingElement, state, false);
            }

            writer.WriteEndElement();
        }

        private void WriteShapetype(XWriter writer, State state)
        {
            string id = state.preservationData["shapetype/id"];

            // The raw shapetype XML is written only the first time its id is seen in this context.
            // Later drawings with the same id write nothing, and the ContainsKey check keeps Add
            // from throwing on a duplicate.
            if (id != null && !this.context.VmlShapeTypes.ContainsKey(id))
            {
                string xml = state.preservationData["shapetype"];

                writer.WriteRaw(xml);
                this.context.VmlShapeTypes.Add(id, xml);
            }
        }

        private void WriteShape(XWriter writer, Shape shape, State state, bool isPartOfGroup)
        {
            // A preserved element name, stored under the empty key, takes precedence over the name
            // mapped from ShapeType. That one name is used both for the v: tag and for the
            // closed-shape test.
            string shapeType = state.preservationData[String.Empty] ?? VmlConvert.FromShapeType(shape.ShapeType);
            // The closed flag decides whether WriteStyleAttribute emits width, height and offset
            // properties; open shapes such as lines carry their geometry in from/to instead.
            bool isShapeClosed = VmlConvert.IsShapeClosed(shapeType);

            writer.WriteStartElement("v:" + shapeType);

            string preservedStyle = null;
            Layout layout = shape.Layout;
            FloatingLayout floatingLayout = layout.IsFloating ? (FloatingLayout)layout : null;

            switch (shape.ShapeType)
            {
                case ShapeType.Line:
                    // from/to are written only when the element is really v:line, so a Line shape
                    // preserved under another element name gets neither attribute.
                    if (shapeType == "line")
                    {
                        Point from;
                        Point to;

                        if (floatingLayout != null)
                        {
                            // Only absolute position values count, and aligned positions use 0.
                            // For example, a floating line at (10,20) sized 100x0 gets from
                            // (10,20) and to (110,20).
                            double x = floatingLayout.HorizontalPosition.PositionType == HorizontalPositionType.PositionValue
                                ? floatingLayout.HorizontalPosition.Value
                                : 0;
                            double y = floatingLayout.VerticalPosition.PositionType == VerticalPositionType.PositionValue
                                ? floatingLayout.VerticalPosition.Value
                                : 0;

                            from = new Point(x, y);
                        }
                        else
                        {
                            from = new Point();
                        }

                        to = new Point(from.X + layout.Size.Width, from.Y + layout.Size.Height);

                        writer.WriteAttribute("from", VmlConvert.WritePoint(from, isPartOfGroup));
                        writer.WriteAttribute("to", VmlConvert.WritePoint(to, isPartOfGroup));
                    }
                    break;

                case ShapeType.RoundedRectangle:
                    double arcsize;

                    // A missing or NaN adj value falls back to 16667, which divided by 100000
                    // passes 0.16667 to FromPercent.
                    if (!shape.AdjustValues.TryGetValue("adj", out arcsize) || Double.IsNaN(arcsize))
                    {
                        arcsize = 16667;
                    }

                    writer.WriteAttribute("arcsize", VmlConvert.FromPercent(arcsize / 100000));
                    break;
            }

            if (shape.HorizontalRule)
            {
                writer.WriteAttribute("id", "_x0000_i1025");
                writer.WriteAttribute("o:hralign", "center");
                writer.WriteAttribute("o:hrstd", "t");
                writer.WriteAttribute("o:hr", "t");

                // To avoid overwrite of some vml horizontal rule properties
                state.preservationData.Remove("attribute/id");
                state.preservationData.Remove("attribute/o:hralign");
                state.preservationData.Remove("attribute/o:hrstd");
                state.preservationData.Remove("attribute/o:hr");
            }

            // A preserved style is held back so it can be merged into the generated style.
            // wrapcoords is kept only for floating Tight or Through wrapping, so its coordinates
            // are dropped once the wrapping changes. Every other preserved attribute is copied as
            // is.
            foreach (var attr in state.preservationData.GetWithPrefix("attribute/"))
            {
                switch (attr.Key)
                {
                    case "style":
                        preservedStyle = attr.Value;
                        break;

                    case "wrapcoords":
                        if (floatingLayout != null
                            && (floatingLayout.WrappingStyle == TextWrappingStyle.Tight
                            || floatingLayout.WrappingStyle == TextWrappingStyle.Through))
                        {
                            writer.WriteAttribute(attr.Key, attr.Value);
                        }
                        break;

                    default:
                        writer.WriteAttribute(attr.Key, attr.Value);
                        break;
                }
            }

            if (shape.IsWatermark)
            {
                // The generated id is the fixed prefix plus a new GUID, so it differs on every
                // save. It is only written when no id was preserved.
                if (state.preservationData["attribute/id"] == null)
                {
                    writer.WriteAttribute("id", "PowerPlusWaterMarkObject" + Guid.NewGuid().ToString());
                }

                if (state.preservationData["attribute/type"] == null && shape is TextBox)
                {
                    writer.WriteAttribute("type", "#_x0000_t136");
                }
            }

            var textBox = shape.ElementType == ElementType.TextBox ? (TextBox)shape : null;

            writer.WriteAttribute("style", WriteStyleAttribute(layout, textBox?.TextBoxFormat, shape.HasMetadata ? shape.Metadata.Hidden : false, isShapeClosed, preservedStyle, isPartOfGroup));

            Brush fill = shape.ResolvedFill;
            // A text path is filled with the font colour of its first run, or with Color.Empty
            // when it has no run, instead of the shape's resolved fill.
            if (textBox != null && textBox.ShapeType == ShapeType.TextPath)
            {
                fill = new SolidColorBrush
                {
                    Color = textBox.GetChildElements(true, ElementType.Run).FirstOrDefault() is Run run ? run.CharacterFormat.FontColor : Color.Empty
                };
            }

            // Empty writes filled=false. Default and SolidColor write fillcolor, plus opacity when
            // alpha is below 255; for example, alpha 128 adds FromOpacity(128). Preserved and
            // other brush types add no attribute here, and WriteShapeFillProperties handles them.
            switch (fill.BrushType)
            {
                case BrushType.Empty:
                    writer.WriteAttribute("filled", false);
                    break;

                case BrushType.Default:
                case BrushType.SolidColor:
                    Color color = fill.PrimaryColor;
                    if (!color.IsEmpty)
                    {
                        writer.WriteAttribute("fillcolor", VmlConvert.FromColor(color));
                        if (color.A != 255)
                        {
                            writer.WriteAttribute("opacity", VmlConvert.FromOpacity(color.A));
                        }
                    }
                    break;
            }

            Pen stroke = shape.ResolvedOutline;
            // stroked=false is written for an empty outline, and also for a default outline on a
            // watermark. strokeweight follows in both cases.
            if (stroke.Fill.BrushType == BrushType.Empty || (stroke.IsDefault && shape.IsWatermark))
            {
                writer.WriteAttribute("stroked", false);
            }

            writer.WriteAttribute("strokeweight", VmlConvert.FromPoint(stroke.Width));

            switch (stroke.Fill.BrushType)
            {
                case BrushType.Default:
                case BrushType.SolidColor:
                    Color color = stroke.Fill.PrimaryColor;
                    if (!color.IsEmpty)
                    {
                        writer.WriteAttribute("strokecolor", VmlConvert.FromColor(color));
                    }
                    break;
            }

            if (shape.HasMetadata)
            {
                string metadata = VmlConvert.WriteMetadata(shape.Metadata);
                if (!String.IsNullOrEmpty(metadata))
                {
                    writer.WriteAttribute("alt", metadata);
                }
            }

            // allowincell is written only when LayoutInCell is false, and never for inline
            // layouts.
            if (floatingLayout != null && floatingLayout.LayoutInCell == false)
            {
                writer.WriteAttribute("allowincell", false);
            }

            // Child elements start here, so every attribute of the shape must already be written.
            // The order is fill, stroke, preserved elements, content, then wrapping.
            WriteShapeFillProperties(writer, fill);
            WriteLineStrokeSettings(writer, stroke);

            foreach (var elem in state.preservationData.GetWithPrefix("element/"))
            {
                writer.WriteRaw(elem.Value);
            }

            // Only text boxes and pictures get content children; other shapes write none.
            switch (shape.ElementType)
            {
                case ElementType.TextBox:
                    if (textBox.ShapeType == ShapeType.TextPath)
                    {
                        WriteTextPath(writer, textBox, state);
                    }
                    else
                    {
                        WriteTextBox(writer, textBox, state);
                    }
                    break;

                case ElementType.Picture:
                    WriteImageData(writer, (Picture)shape, state);
                    break;
            }

            if (layout.IsFloating)
            {
                WriteTextWrapping(writer, floatingLayout.WrappingStyle, floatingLayout.WrapText);

                if (floatingLayout.AnchorLock)
                {
                    writer.WriteElement("w10:anchorlock");
                }
            }

            writer.WriteEndElement();

            // The preserved OLE object is written after the shape closes, as its sibling inside
            // the enclosing w:pict or v:group.
            string oleObjectXml = state.preservationData["OLEObject"];

            if (oleObjectXml != null)
            {
                writer.WriteRaw(oleObjectXml);
            }
        }

        private void WriteTextPath(XWriter writer, TextBox textBox, State state)
        {
            writer.WriteStartElement("v:textpath");

            // Font name and size come from the first run, or from a new CharacterFormat when there
            // is no run. The preserved textbox/style text is appended after them.
            string styleAttribute = WriteTextPathStyleAttribute(textBox.GetChildElements(true, ElementType.Run).FirstOrDefault() is Run run ? run.CharacterFormat : new CharacterFormat(), state.preservationData["textbox/style"]);

            if (!String.IsNullOrEmpty(styleAttribute))
            {
                writer.WriteAttribute("style", styleAttribute);
            }

            // The string is built from the paragraph that Blocks.Cast<Paragraph>(0) returns.
            writer.WriteAttribute("string", ConstructTextPathString(textBox.Blocks.Cast<Paragraph>(0)));

            foreach (var attr in state.preservationData.GetWithPrefix("textpath/attributes/"))
            {
                writer.WriteAttribute(attr.Key, attr.Value);
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// Concatenates the text of the runs and turns line-break characters into "\n", ignoring
        /// every other inline. For example, Run "A", LineBreak, Run "B" gives "A\nB", and an empty
        /// paragraph gives "".
        /// </summary>
        private static string ConstructTextPathString(Paragraph paragraph)
        {
            string text = "";
            foreach (var inline in paragraph.Inlines)
            {
                if (inline is Run runInline)
                {
                    text += runInline.Text;
                }
                if (inline is SpecialCharacter specialCharacter && specialCharacter.CharacterType == SpecialCharacterType.LineBreak)
                {
                    text += "\n";
                }
            }

            return text;
        }

        private static string WriteTextPathStyleAttribute(CharacterFormat characterFormat, string preservedStyle)
        {
            var result = new System.Text.StringBuilder();

            VmlConvert.AppendStyleProperty(result, "font-family", "\"" + characterFormat.FontName + "\"");
            VmlConvert.AppendStyleProperty(result, "font-size", VmlConvert.FromPoint(characterFormat.Size));

            // When there is preserved style text, it follows the generated properties directly.
            // Without it, the last character left by the final AppendStyleProperty call is
            // trimmed. An empty builder stays empty.
            if (preservedStyle != null)
            {
                result.Append(preservedStyle);
            }
            else if (result.Length > 0)
            {
                result.Length--;
            }

            return result.ToString();
        }

        private static string WriteStyleAttribute(Layout layout, TextBoxFormat textBoxFormat, bool hidden, bool isShapeClosed, string preservedStyle, bool isPartOfGroup)
        {
            var result = new System.Text.StringBuilder();

            Size size = layout.Size;

            if (isShapeClosed)
            {
                VmlConvert.AppendStyleProperty(result, "width", VmlConvert.FromPoint(size.Width, isPartOfGroup));
                VmlConvert.AppendStyleProperty(result, "height", VmlConvert.FromPoint(size.Height, isPartOfGroup));
            }

            if (layout.IsFloating)
            {
                var flowLayout = (FloatingLayout)layout;

                VmlConvert.AppendStyleProperty(result, "position", "absolute");

                HorizontalPosition horizontalPosition = flowLayout.HorizontalPosition;
                VmlConvert.AppendStyleProperty(result, "mso-position-horizontal-relative", VmlConvert.FromHorizontalPositionAnchor(horizontalPosition.RelativeTo));

                // An absolute value becomes left in group coordinates inside a group, or
                // margin-left otherwise, and only for closed shapes. Aligned positions become
                // mso-position-horizontal instead.
                if (horizontalPosition.PositionType == HorizontalPositionType.PositionValue)
                {
                    if (isShapeClosed)
                    {
                        if (isPartOfGroup)
                        {
                            VmlConvert.AppendStyleProperty(result, "left", VmlConvert.FromPoint(horizontalPosition.Value, true));
                        }
                        else
                        {
                            VmlConvert.AppendStyleProperty(result, "margin-left", VmlConvert.FromPoint(horizontalPosition.Value));
                        }
                    }
                }
                else
                {
                    VmlConvert.AppendStyleProperty(result, "mso-position-horizontal", VmlConvert.FromHorizontalPositionType(horizontalPosition.PositionType));
                }

                VerticalPosition verticalPosition = flowLayout.VerticalPosition;
                VmlConvert.AppendStyleProperty(result, "mso-position-vertical-relative", VmlConvert.FromVerticalPositionAnchor(verticalPosition.RelativeTo));

                if (verticalPosition.PositionType == VerticalPositionType.PositionValue)
                {
                    if (isShapeClosed)
                    {
                        if (isPartOfGroup)
                        {
                            VmlConvert.AppendStyleProperty(result, "top", VmlConvert.FromPoint(verticalPosition.Value, true));
                        }
                        else
                        {
                            VmlConvert.AppendStyleProperty(result, "margin-top", VmlConvert.FromPoint(verticalPosition.Value));
                        }
                    }
                }
                else
                {
                    VmlConvert.AppendStyleProperty(result, "mso-position-vertical", VmlConvert.FromVerticalPositionType(verticalPosition.PositionType));
                }

                if (textBoxFormat != null)
                {
                    VmlConvert.AppendStyleProperty(result, "mso-wrap-style", textBoxFormat.WrapText ? "square" : "none");
                }

                Padding distances = flowLayout.DistanceFromText;
                VmlConvert.AppendStyleProperty(result, "mso-wrap-distance-left", VmlConvert.FromPoint(distances.Left, isPartOfGroup));
                VmlConvert.AppendStyleProperty(result, "mso-wrap-distance-top", VmlConvert.FromPoint(distances.Top, isPartOfGroup));
                VmlConvert.AppendStyleProperty(result, "mso-wrap-distance-right", VmlConvert.FromPoint(distances.Right, isPartOfGroup));
                VmlConvert.AppendStyleProperty(result, "mso-wrap-distance-bottom", VmlConvert.FromPoint(distances.Bottom, isPartOfGroup));

                // Behind-text shapes whose RelativeHeight is null or non-negative get the fixed
                // z-index; otherwise a set RelativeHeight is written as is. For example,
                // BehindText true with RelativeHeight -3 fails the first test and writes "-3", and
                // BehindText false with a null RelativeHeight writes no z-index.
                if (flowLayout.BehindText && (flowLayout.RelativeHeight == null || flowLayout.RelativeHeight.Value >= 0))
                {
                    VmlConvert.AppendStyleProperty(result, "z-index", "-251657216");
                }
                else if (flowLayout.RelativeHeight != null)
                {
                    VmlConvert.AppendStyleProperty(result, "z-index", flowLayout.RelativeHeight.Value.ToString(CultureInfo.InvariantCulture));
                }
            }

            if (textBoxFormat != null)
            {
                VmlConvert.AppendStyleProperty(result, "mso-wrap-style", textBoxFormat.WrapText ? "square" : "none");
                VmlConvert.AppendStyleProperty(result, "v-text-anchor", VmlConvert.FromVerticalAlignment(textBoxFormat.VerticalAlignment));
            }

            // visibility is always written; rotation and flip appear only when their converters
            // return non-null.
            VmlConvert.AppendStyleProperty(result, "visibility", hidden ? "hidden" : "visible");
            var rotation = VmlConvert.WriteRotation(layout.Transform.Rotation);
            if (rotation != null)
            {
                VmlConvert.AppendStyleProperty(result, "rotation", rotation);
            }

            var flip = VmlConvert.WriteFlip(layout.Transform.FlipHorizontal, layout.Transform.FlipVertical);
            if (flip != null)
            {
                VmlConvert.AppendStyleProperty(result, "flip", flip);
            }

            if (preservedStyle != null)
            {
                result.Append(preservedStyle);
            }
            else if (result.Length > 0)
            {
                result.Length--;
            }

            return result.ToString();
        }

        private static void WriteShapeFillProperties(XWriter writer, Brush fill)
        {
            if (fill.BrushType == BrushType.Preserved)
            {
                // A preserved brush carrying the VML key writes its stored fragment verbatim and
                // stops there. A preserved brush with another key writes nothing.
                if (((PreservedBrush)fill).Tag is PreservedOpenXmlFragment tag && tag.Key == VmlConvert.PreservationKey)
                {
                    writer.WriteRaw(tag[String.Empty]);
                    return;
                }
            }
            else
            {
                Color color = fill.PrimaryColor;
                // A non-preserved fill gets a v:fill child only to carry opacity when the colour
                // is set and translucent.
                if (!color.IsEmpty && color.A != 255)
                {
                    writer.WriteStartElement("v:fill");
                    writer.WriteAttribute("opacity", VmlConvert.FromOpacity(fill.PrimaryColor.A));
                    writer.WriteEndElement();
                }
            }
        }

        private static void WriteLineStrokeSettings(XWriter writer, Pen stroke)
        {
            var tag = stroke.Tag as PreservedOpenXmlFragment;
            var color = stroke.Fill.PrimaryColor;

            // v:stroke is opened for a preserved VML tag or for a translucent colour. In the
            // second case the tag's attributes and elements are still written whenever a tag
            // exists, whatever its key.
            if ((tag != null && tag.Key == VmlConvert.PreservationKey) || (!color.IsEmpty && color.A != 255))
            {
                writer.WriteStartElement("v:stroke");

                if (stroke.Fill.BrushType == BrushType.Empty)
                {
                    writer.WriteAttribute("on", false);
                }

                writer.WriteAttribute("weight", VmlConvert.FromPoint(stroke.Width));

                bool colorMatch = false;

                switch (stroke.Fill.BrushType)
                {
                    case BrushType.Default:
                    case BrushType.SolidColor:
                        // colorMatch becomes true for Default and SolidColor even when the colour
                        // is empty. The preserved color, opacity and filltype are then skipped,
                        // and the model decides them.
                        colorMatch = true;
                        if (!color.IsEmpty)
                        {
                            writer.WriteAttribute("color", VmlConvert.FromColor(color));
                            if (color.A != 255)
                            {
                                writer.WriteAttribute("opacity", VmlConvert.FromOpacity(color.A));
                            }
                        }
                        break;
                }

                if (tag != null)
                {
                    foreach (var attr in tag.GetWithPrefix("attribute/"))
                    {
                        switch (attr.Key)
                        {
                            case "color":
                            case "opacity":
                            case "filltype":
                                if (!colorMatch)
                                {
                                    writer.WriteAttribute(attr.Key, attr.Value);
                                }
                                break;

                            default:
                                writer.WriteAttribute(attr.Key, attr.Value);
                                break;
                        }
                    }

                    foreach (var element in tag.GetWithPrefix("element/"))
                    {
                        writer.WriteRaw(element.Value);
                    }
                }

                writer.WriteEndElement();
            }
        }

        private void WriteTextBox(XWriter writer, TextBox textBox, State state)
        {
            writer.WriteStartElement("v:textbox");

            // The textbox/style key is shared with WriteTextPath, and a shape uses only one of the
            // two.
            string styleAttribute = WriteTextBoxStyleAttribute(textBox.TextBoxFormat, state.preservationData["textbox/style"]);

            if (!String.IsNullOrEmpty(styleAttribute))
            {
                writer.WriteAttribute("style", styleAttribute);
            }

            // inset is written only when the margin differs from the default, and its content is
            // rendered by the context's WriteTextBoxContentBlocks.
            if (!textBox.TextBoxFormat.IsDefaultInternalMargin)
            {
                writer.WriteAttribute("inset", VmlConvert.FromInternalMargin(textBox.TextBoxFormat.InternalMargin));
            }

            this.context.WriteTextBoxContentBlocks(writer, textBox.Blocks);

            writer.WriteEndElement();
        }

        private void WriteImageData(XWriter writer, Picture picture, State state)
        {
            writer.WriteStartElement("v:imagedata");

            // The relationship id comes from saving the picture stream through the context, so
            // each call stores the picture once more.
            writer.WriteAttribute("r:id", this.context.SavePictureStream(picture));

            foreach (var attr in state.preservationData.GetWithPrefix("imagedata/"))
            {
                writer.WriteAttribute(attr.Key, attr.Value);
            }

            // blacklevel and gain are written only for non-zero brightness and contrast, after any
            // preserved imagedata attributes.
            if (picture.Brightness != 0)
            {
                writer.WriteAttribute("blacklevel", VmlConvert.FromBrightness(picture.Brightness));
            }

            if (picture.Contrast != 0)
            {
                writer.WriteAttribute("gain", VmlConvert.FromContrast(picture.Contrast));
            }

            writer.WriteEndElement();
        }

        private static void WriteTextWrapping(XWriter writer, TextWrappingStyle wrappingStyle, WrapTextType wrapText)
        {
            writer.WriteStartElement("w10:wrap");

            writer.WriteAttribute("type", VmlConvert.FromTextWrappingStyle(wrappingStyle));
            writer.WriteAttribute("side", VmlConvert.FromWrapTextType(wrapText));

            writer.WriteEndElement();
        }

        private static string WriteTextBoxStyleAttribute(TextBoxFormat textBoxFormat, string preservedStyle)
        {
            var result = new System.Text.StringBuilder();

            // Rotate90 maps to layout-flow and Rotate270 to mso-layout-flow-alt; other directions
            // add nothing.
            if (textBoxFormat.TextDirection == TextDirection.Rotate90)
            {
                VmlConvert.AppendStyleProperty(result, "layout-flow", "vertical");
            }
            else if (textBoxFormat.TextDirection == TextDirection.Rotate270)
            {
                VmlConvert.AppendStyleProperty(result, "mso-layout-flow-alt", "bottom-to-top");
            }

            if (textBoxFormat.AutoFit == TextAutoFit.ResizeShapeToFitText)
            {
                VmlConvert.AppendStyleProperty(result, "mso-fit-shape-to-text", "t");
            }

            if (preservedStyle != null)
            {
                result.Append(preservedStyle);
            }
            else if (result.Length > 0)
            {
                result.Length--;
            }

            return result.ToString();
        }

        private void WriteGroup(XWriter writer, Group group, State state, bool isPartOfGroup)
        {
            writer.WriteStartElement("v:group");

            string preservedStyle = null;

            Layout layout = group.Layout;

            // Preserved attributes other than style are written as is. The style is merged into
            // the generated one, which is always treated as closed so size and offsets are
            // included.
            foreach (var attr in state.preservationData.GetWithPrefix("attribute/"))
            {
                if (attr.Key == "style")
                {
                    preservedStyle = attr.Value;
                }
                else
                {
                    writer.WriteAttribute(attr.Key, attr.Value);
                }
            }

            writer.WriteAttribute("style", WriteStyleAttribute(layout, null, group.HasMetadata && group.Metadata.Hidden, true, preservedStyle, isPartOfGroup));

            // Child coordinates are written culture-invariant. For example, LayoutData Left 0, Top
            // 0, Width 1000 and Height 500 give coordsize "1000,500" and coordorigin "0,0".
            writer.WriteAttribute("coordsize", group.DrawingsInternal.LayoutData.Width.ToString(CultureInfo.InvariantCulture) + "," + group.DrawingsInternal.LayoutData.Height.ToString(CultureInfo.InvariantCulture));
            writer.WriteAttribute("coordorigin", group.DrawingsInternal.LayoutData.Left.ToString(CultureInfo.InvariantCulture) + "," + group.DrawingsInternal.LayoutData.Top.ToString(CultureInfo.InvariantCulture));

            foreach (DrawingElement drawing in group.DrawingsInternal)
            {
                // Children are always written with isPartOfGroup true, and no shapetype is emitted
                // for them.
                this.WriteDrawingAsPartOfGroup(writer, drawing);
            }

            var flowLayout = layout as FloatingLayout;
            if (flowLayout != null)
            {
                // Wrapping and the anchor lock come after all children, as the last elements of
                // v:group.
                WriteTextWrapping(writer, flowLayout.WrappingStyle, flowLayout.WrapText);

                if (flowLayout.AnchorLock)
                {
                    writer.WriteElement("w10:anchorlock");
                }
            }

            writer.WriteEndElement();
        }

        private void WriteDrawingAsPartOfGroup(XWriter writer, DrawingElement drawing)
        {
            // Each child builds its own State from its own Tag, so the group's preserved data
            // never leaks into its children.
            var state = new State(drawing.Tag as PreservedOpenXmlFragment);

            if (drawing is Group group)
            {
                this.WriteGroup(writer, group, state, true);
            }
            else if (drawing is PreservedDrawingElement preservedDrawingElement)
            {
                // The Tag of a preserved drawing is cast directly to string and written raw, so a
                // Tag of another type throws InvalidCastException.
                writer.WriteRaw((string)preservedDrawingElement.Tag);
            }
            else
            {
                this.WriteShape(writer, (Shape)drawing, state, true);
            }
        }
    }
}
