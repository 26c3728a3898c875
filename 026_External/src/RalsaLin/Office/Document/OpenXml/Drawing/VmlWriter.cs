/*
 * Serializes drawing elements into legacy VML markup inside a pict element. Write opens the
 * wrapper and hands a shape or group to WritePict. WritePict builds a State holding that element's
 * preserved markup, or a shared fragment, and emits a default shapetype before any shape.
 * WriteShape writes each shape's attributes first (id, preserved or chosen type, generated style,
 * fill and stroke colours) and its child elements after (stroke, textbox, imagedata, preserved
 * elements). Style strings come from WriteStyleAttribute and WriteTextBoxStyleAttribute, which can
 * rewrite a preserved textbox style to match the current format. Every element write is guarded by
 * the boolean result of WriteStartElement, and its end element is written only inside that guard.
 */
using System;
using External.Xml;
using External.OpenXml;
using RalsaLin.Office.Document.Drawing;
using Shape = RalsaLin.Office.Document.Drawing.Shape;

namespace RalsaLin.Office.Document.OpenXml.Drawing
{
    /// <summary>
    /// (mostly) based on: 
    ///   Part 4 of OOXML 2007 SP2 (pages 4768 .. 4774, for VML Schema)
    ///   Part 4 of OOXML 2008 translational (pages 3831..3834) (errata might and probably do exists)
    ///   http://msdn.microsoft.com/en-us/library/ms376734.aspx (for VML Schema)
    ///   http://msdn.microsoft.com/en-us/library/ms379841.aspx (for VML Schema)
    ///   http://msdn.microsoft.com/en-us/library/dd341369.aspx (for shape masters)
    /// </summary>
    internal sealed partial class VmlWriter : DrawingWriter
    {
        /// <summary>
        /// Per-call holder for the preserved markup of the top-level shape or group. The same
        /// instance is passed to the shapetype, textbox and image writers for every shape written
        /// in that call. So the textbox and image output of a group's children reads the group's
        /// data, not the child's.
        /// </summary>
        private sealed class State
        {
            /// <summary>
            /// Shared fragment used when an element carries no context, so code reading
            /// preservationData never meets null.
            /// </summary>
            private static readonly PreservedOpenXmlFragment DefaultPreservationData = new PreservedOpenXmlFragment();

            public readonly PreservedOpenXmlFragment preservationData;

            public State(
                PreservedOpenXmlFragment preservationData
              )
            {
                this.preservationData = preservationData ?? DefaultPreservationData;
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Write(XWriter writer, DrawingElement drawingElement, IDrawingWriterContext context)
        {
            // The pict element is closed only when it was actually started. A drawing element that
            // is neither a Shape nor a Group yields an empty pict element, because WritePict
            // writes nothing for it.
            if (writer.WriteStartElement(Namespaces.Vml, "pict"))
            {
                new VmlWriter(context, null).WritePict(writer, drawingElement);
                writer.WriteEndElement();
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void WritePict(XWriter writer, DrawingElement drawingElement)
        {
            // Shapes and groups each get a State built from their own context; a null context
            // makes the State fall back to the shared fragment.
            if (drawingElement is Shape)
            {
                var shape = (Shape)drawingElement;
                VmlWriter.State state = new State(shape.Context != null ? shape.Context.preservationData : null);
                WriteShapetype(writer, state);
                WriteShape(writer, shape, state);
            }
            else if (drawingElement is Group)
            {
                var group = (Group)drawingElement;
                VmlWriter.State state = new State(group.Context != null ? group.Context.preservationData : null);
                // The shapetype is written before the group, so closed shapes inside, whose type
                // attribute points at "#_x0000_t202", find it earlier in the output.
                WriteShapetype(writer, state);

                if (writer.WriteStartElement(Namespaces.Vml, "group"))
                {
                    writer.WriteAttributeString(null, "id", null, "Group" + group.Id);
                    // The group uses the same 21600 by 21600 coordinate space as the default
                    // shapetype.
                    writer.WriteAttributeString(null, "coordsize", null, "21600,21600");
                    writer.WriteAttributeString(null, "type", null, "_0000");
                    writer.WriteAttributeString(null, "o", null, "spt", "201");

                    // Every child is written with the group's State, while each child's own
                    // context still decides its attributes and preserved elements in WriteShape.
                    foreach (Shape child in group.Shapes)
                    {
                        WriteShape(writer, child, state);
                    }
                    writer.WriteEndElement();
                }
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void WriteShapetype(XWriter writer, State state)
        {
            // The default shapetype is emitted when there is no preserved markup or when the
            // preserved "shape" attribute reads "rect"; any other preserved value suppresses it.
            bool hasDefaultShapeType = state.preservationData.IsEmpty ||
                "rect".Equals(GetOpenXmlString(state.preservationData.Attributes, Namespaces.Vml, "shape"));

            if (hasDefaultShapeType && writer.WriteStartElement(Namespaces.Vml, "shapetype"))
            {
                writer.WriteAttributeString(null, "id", null, "_x0000_t202");
                writer.WriteAttributeString(null, "coordsize", null, "21600,21600");
                writer.WriteAttributeString(null, "o", null, "spt", "202");
                writer.WriteAttributeString(null, "path", null, "m,l,21600r21600,l21600,xe");

                if (writer.WriteStartElement(Namespaces.Vml, "stroke"))
                {
                    writer.WriteAttributeString(null, "joinstyle", null, "miter");
                    writer.WriteEndElement();
                }

                if (writer.WriteStartElement(Namespaces.Vml, "path"))
                {
                    writer.WriteAttributeString(null, "gradientshapeok", null, "t");
                    writer.WriteAttributeString(null, "o", null, "connecttype", "rect");
                    writer.WriteEndElement();
                }

                writer.WriteEndElement();
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void WriteShape(XWriter writer, Shape shape, State state)
        {
            // A shape counts as preserved only when it has a context whose fragment is not empty.
            bool hasPreservedShape = shape.Context != null && !shape.Context.preservationData.IsEmpty;

            // Shapes with no preserved markup, no text box and no fill brush produce no element at
            // all, even if they have a pen or a picture.
            if (!hasPreservedShape && shape.TextBox == null && shape.FromBrush == null)
            {
                return; // nothing to write
            }

            bool hasPreservedTextbox = shape.Context != null && !shape.Context.textBoxPreservationData.IsEmpty;
            // A text box is written only when it has paragraphs or preserved textbox data exists.
            // An empty text box with nothing preserved is skipped, and its format is then not
            // passed to the style builder either.
            bool hasTextbox = shape.TextBox != null && (shape.TextBox.Paragraphs.Count > 0 || hasPreservedTextbox);
            // Only AutoShape counts as closed. Every other type is treated as a line, which
            // changes both the type reference and the z-index in the style.
            bool isShapeClosed = shape.Type == DrawingType.AutoShape;

            if (writer.WriteStartElement(Namespaces.Vml, "shape"))
            {
                writer.WriteAttributeString(null, "id", null, "z" + shape.Id);

                // A preserved shape gets no generated type attribute; only its preserved
                // attributes are written.
                if (hasPreservedShape)
                {
                    PreservedOpenXml.WriteXmlAttributes(writer, shape.Context.preservationData.Attributes);
                }
                else
                {
                    writer.WriteAttributeString("type", isShapeClosed ? "#_x0000_t202" : "#_x0000_t32"); // shapetype with id "_x0000_t202" or a standard
                }

                // A style is generated when there is no preserved markup or the preserved
                // attributes report no style attribute.
                if (!hasPreservedShape ||
                    !PreservedOpenXml.HasOpenXmlAttribute(shape.Context.preservationData.Attributes, "style"))
                {
                    // When the preserved attributes lack a style, the lookup still runs. Its null
                    // or empty result then makes the textbox style builder return its plain
                    // generated string.
                    string preservedStyle = hasPreservedShape ? GetOpenXmlString(shape.Context.preservationData.Attributes, null, "style") : null;
                    string styleAttribute = WriteStyleAttribute(shape.Layout, hasTextbox ? shape.TextBox.Format : null, shape.Hidden, isShapeClosed, preservedStyle);
                    writer.WriteAttributeString(null, "style", null, styleAttribute);
                }

                // Fill and stroke go out as attributes here, ahead of the textbox, imagedata and
                // preserved children, so all attribute writes on the shape come before its first
                // child element.
                if (shape.FromBrush != null)
                {
                    WriteShapeFillProperties(writer, shape.FromBrush);
                }

                if (shape.FromPen != null)
                {
                    WriteLineStrokeSettings(writer, shape.FromPen);
                }

                if (hasTextbox)
                {
                    WriteTextBox(writer, shape.TextBox, state);
                }

                if (shape.Picture != null)
                {
                    WriteImageData(writer, shape.Picture, state);
                }

                // Preserved child elements go last, after the generated textbox and imagedata.
                if (hasPreservedShape)
                {
                    PreservedOpenXml.WriteOpenXmlElements(writer, shape.Context.preservationData);
                }

                writer.WriteEndElement();
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static string WriteStyleAttribute(Layout layout, TextBoxFormat textBoxFormat, bool hidden, bool isShapeClosed, string preservedStyle)
        {
            // Three outcomes. A visible shape with a layout gets the full absolute-position style.
            // A hidden shape gets "display: none" whether or not it has a layout. A visible shape
            // without a layout gets "visibility: hidden".
            if (layout != null && !hidden)
            {
                // The "0" format rounds position and size to whole points, and the int cast
                // truncates rotation: X 10.4, Y 20.6 and rotation 45.9 give margin-left 10pt,
                // margin-top 21pt and rotation 45. The z-index adds one for shapes that are not
                // closed, so a line with Order 3 gets z-index 4. Visibility here comes from
                // layout.Visibility, separate from the hidden flag.
                return String.Format("position: absolute; left:0; text-align: left; z-index: {7}; margin-left: {0:0}pt; margin-top: {1:0}pt; width: {2:0}pt; height: {3:0}pt; rotation: {4}; {5}visibility: {6}",
                    layout.Position.X,
                    layout.Position.Y,
                    layout.Size.Width,
                    layout.Size.Height,
                    (int)layout.Rotation,
                    textBoxFormat != null ? WriteTextBoxStyleAttribute(textBoxFormat, preservedStyle) : null,
                    layout.Visibility == Visibility.Hidden ? "hidden" : "visible",
                    layout.Order + (isShapeClosed ? 0 : 1)); // line should always layout on top
            }
            if (hidden)
            {
                return "display: none";
            }
            return "visibility: hidden";
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static void WriteShapeFillProperties(XWriter writer, Brush fill)
        {
            // Only solid brushes are written; any other Brush leaves the shape without fill
            // attributes.
            var solidFill = fill as SolidBrush;
            if (solidFill != null)
            {
                writer.WriteAttributeString("fillcolor", GetFormattedColor(solidFill.Color));
                // Opacity is written only for translucent colours, as alpha divided by 255 with
                // invariant formatting and an "f" suffix; alpha 128 gives about 0.502 followed by
                // f.
                if (solidFill.Color.A != 255)
                {
                    double opacity = solidFill.Color.A / 255.0;
                    writer.WriteAttributeString("opacity", String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}f", opacity));
                }
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static void WriteLineStrokeSettings(XWriter writer, Pen stroke)
        {
            // A pen whose brush is not solid writes nothing, not even the stroke weight.
            var solid = stroke.Brush as SolidBrush;
            if (solid != null)
            {
                writer.WriteAttributeString("strokecolor", GetFormattedColor(solid.Color));
                writer.WriteAttributeString("strokeweight", GetFormattedPoints(stroke.Width));
                // Unlike fill opacity, stroke opacity goes into a child stroke element rather than
                // an attribute on the shape.
                if (solid.Color.A != 255)
                {
                    double opacity = solid.Color.A / 255.0;

                    if (writer.WriteStartElement(Namespaces.Vml, "stroke"))
                    {
                        writer.WriteAttributeString(null, "opacity", null, String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}f", opacity));
                        writer.WriteEndElement();
                    }
                }
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void WriteTextBox(XWriter writer, TextBox textBox, State state)
        {
            if (writer.WriteStartElement(Namespaces.Vml, "textbox"))
            {
                // The inset is written only for a fixed-size box with explicit margins, in left,
                // top, right, bottom order with invariant formatting; margins 1, 2, 3 and 4 give
                // "1pt,2pt,3pt,4pt".
                bool inset = (textBox.Format.AutoSize == TextBoxFormat.AutoSizeType.NoAutoSize) && textBox.Format.MarginsAreSet;
                if (inset)
                {
                    writer.WriteAttributeString(null, "inset", null, String.Format(
                        System.Globalization.CultureInfo.InvariantCulture, "{0}pt,{1}pt,{2}pt,{3}pt",
                        textBox.Format.MarginLeft,
                        textBox.Format.MarginTop,
                        textBox.Format.MarginRight,
                        textBox.Format.MarginBottom
                    ));
                }

                // The preserved style comes from the vml textbox element stored in the State,
                // which is the group's data when this shape belongs to a group.
                string preservedStyle = state.preservationData.IsEmpty ? null : GetOpenXmlString(state.preservationData.Elements, Namespaces.Vml, "textbox", "style");
                string styleAttribute = WriteTextBoxStyleAttribute(textBox.Format, preservedStyle);
                writer.WriteAttributeString(null, "style", null, styleAttribute);

                // Both loops walk the same preserved textbox entries in the same order. Non-key
                // entries are written before the generated content and key entries after it, so
                // the list is split around the text.
                if (!state.preservationData.IsEmpty && !state.preservationData.IsElementEmpty(Namespaces.Vml, "textbox"))
                {
                    foreach (var preservedElement in state.preservationData.Elements.RecuringElements(Namespaces.Vml, "textbox"))
                    {
                        if (!preservedElement.IsKeyElement)
                        {
                            PreservedOpenXml.WriteOpenXmlAttributes(writer, preservedElement.Attributes);
                            PreservedOpenXml.WriteOpenXmlElements(writer, preservedElement);
                        }
                    }
                }
                
                // Content is written through a context created from this writer for the text box's
                // own document.
                var context = ((IDrawingWriterContext)this).CreateContext(textBox.Document);
                // The | operator binds tighter than the conditional operator. Either an auto-sized
                // shape or first-and-last wrapping restricts the range to the first and last
                // paragraphs; anything else uses the body range. The blocks pass through
                // ListServices.RestartListsInBlores with that range before writing.
                var whiteList = textBox.Format.AutoSize == TextBoxFormat.AutoSizeType.AutoSizeShape | textBox.Format.WrapText == WrapTextType.FirstAndLast ? TextFlowContentRange.FirstParagraphOnly | TextFlowContentRange.LastParagraphOnly : TextFlowContentRange.Body;
                context.WriteTextBoxContentBlocks(writer, ListServices.RestartListsInBlores(textBox.Blocks, whiteList));

                if (!state.preservationData.IsEmpty && !state.preservationData.IsElementEmpty(Namespaces.Vml, "textbox"))
                {
                    foreach (var preservedElement in state.preservationData.Elements.RecuringElements(Namespaces.Vml, "textbox"))
                    {
                        if (!preservedElement.IsKeyElement)
                        {
                            continue;
                        }

                        PreservedOpenXml.WriteOpenXmlAttributes(writer, preservedElement.Attributes);
                        PreservedOpenXml.WriteOpenXmlElements(writer, preservedElement);
                    }
                }

                writer.WriteEndElement();
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void WriteImageData(XWriter writer, Picture picture, State state)
        {
            if (writer.WriteStartElement(Namespaces.Vml, "imagedata"))
            {
                // Brightness is centred on 0.5 and written as an offset only when it differs by
                // more than ImageAdjustmentThreshold; a brightness of 0.75 writes blacklevel 0.25.
                // The attribute has no namespace when the writer's wordprocessing namespace
                // already is Office2010Word; otherwise it is placed in that namespace.
                if (Math.Abs(picture.Brightness - 0.5f) > ImageAdjustmentThreshold)
                {
                    writer.WriteAttributeString(null, "blacklevel", object.Equals(Namespaces.Office2010Word, writer.Settings.WordprocessingNamespace) ? null : Namespaces.Office2010Word, (picture.Brightness - 0.5f).ToString(System.Globalization.CultureInfo.InvariantCulture));
                }
                // Gain is written only when contrast is below the threshold, and it holds the raw
                // contrast value.
                if (ImageAdjustmentThreshold > picture.Contrast)
                {
                    writer.WriteAttributeString(null, "gain", object.Equals(Namespaces.Office2010Word, writer.Settings.WordprocessingNamespace) ? null : Namespaces.Office2010Word, picture.Contrast.ToString(System.Globalization.CultureInfo.InvariantCulture));
                }

                // A null id from SavePictureStream falls back to the relationship id of a new
                // picture added through RelContext.
                string imageId = ((IDrawingWriterContext)this).SavePictureStream(picture);
                writer.WriteAttributeString(null, "id", Namespaces.Office2006Relationships, imageId ?? RelContext.AddNewPicture(picture).RelId);
                // A preserved o:title takes priority over the picture's alternative text; null or
                // empty alternative text writes no title.
                if (state.preservationData.Attributes.Contains(new XName(Namespaces.Vml, "o:title")))
                {
                    writer.WriteAttributeString(
                        null, 
                        "title", 
                        null,
                        PreservedOpenXml.GetOpenXmlAttributeValue(state.preservationData.Attributes, new XName(Namespaces.Vml, "o:title"))
                    );
                }
                else if (!String.IsNullOrEmpty(picture.AlternativeText))
                {
                    writer.WriteAttributeString(null, "title", null, picture.AlternativeText);
                }
                writer.WriteEndElement();
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static void WriteTextWrapping(XWriter writer, TextWrappingStyle wrappingStyle, WrapTextType wrapText)
        {
            // Maps the wrapping style onto the type of an o:wrap element. RightOnly and LeftOnly
            // become type none with a side, InFrontOfText also anchors both axes to the page, and
            // BothSides maps to topAndBottom. A style without a case writes no type.
            if (writer.WriteStartElement(Namespaces.Office, "wrap"))
            {
                switch (wrappingStyle)
                {
                    case TextWrappingStyle.Square:
                        writer.WriteAttributeString(null, "type", null, "square");
                        break;
                    case TextWrappingStyle.Tight:
                        writer.WriteAttributeString(null, "type", null, "tight");
                        break;
                    case TextWrappingStyle.Through:
                        writer.WriteAttributeString(null, "type", null, "through");
                        break;
                    case TextWrappingStyle.BothSides:
                        writer.WriteAttributeString(null, "type", null, "topAndBottom");
                        break;
                    case TextWrappingStyle.RightOnly:
                        writer.WriteAttributeString(null, "type", null, "none");
                        writer.WriteAttributeString(null, "side", null, "right");
                        break;
                    case TextWrappingStyle.LeftOnly:
                        writer.WriteAttributeString(null, "type", null, "none");
                        writer.WriteAttributeString(null, "side", null, "left");
                        break;
                    case TextWrappingStyle.InFrontOfText:
                        writer.WriteAttributeString(null, "type", null, "none");
                        writer.WriteAttributeString(null, "anchorx", null, "page");
                        writer.WriteAttributeString(null, "anchory", null, "page");
                        break;
                    case TextWrappingStyle.BehindText:
                        writer.WriteAttributeString(null, "type", null, "none");
                        break;
                    case TextWrappingStyle.Inline:
                        writer.WriteAttributeString(null, "type", null, "none");
                        break;
                }
                // A BothSides or Largest wrap-text value adds a side attribute after the
                // attributes derived from the wrapping style.
                switch (wrapText)
                {
                    case WrapTextType.BothSides:
                        writer.WriteAttributeString(null, "side", null, "both");
                        break;
                    case WrapTextType.Largest:
                        writer.WriteAttributeString(null, "side", null, "largest");
                        break;
                }
                writer.WriteEndElement();
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static string WriteTextBoxStyleAttribute(TextBoxFormat textBoxFormat, string preservedStyle)
        {
            // NoAutoSize and any unlisted value leave zoom null, which becomes an empty segment in
            // the joined string.
            string zoom = null;
            switch (textBoxFormat.AutoSize)
            {
                case TextBoxFormat.AutoSizeType.AutoSizeShape:
                    zoom = "mso-fit-shape-to-text:t";
                    break;
                case TextBoxFormat.AutoSizeType.ResizeToFit:
                    zoom = "mso-fit-shape-to-text:f";
                    break;
                case TextBoxFormat.AutoSizeType.NoAutoSize:
                    break;
            }

            // Alignment values without a case leave the anchor segment empty.
            string verticalAlignment = null;
            switch (textBoxFormat.VerticalAlignment)
            {
                case TextVerticalAlignment.Bottom:
                    verticalAlignment = "v-text-anchor:bottom";
                    break;
                case TextVerticalAlignment.Middle:
                    verticalAlignment = "v-text-anchor:middle";
                    break;
                case TextVerticalAlignment.Top:
                    verticalAlignment = "v-text-anchor:top";
                    break;
            }

            string mso_horizontal_alignment = null;
            // Only Right produces a horizontal alignment entry; centred, justified and left all
            // leave it empty.
            switch (textBoxFormat.HorizontalAlignment)
            {
                case TextHorizontalAlignment.Centered:
                    break;
                case TextHorizontalAlignment.Justified:
                    break;
                case TextHorizontalAlignment.Left:
                    break;
                case TextHorizontalAlignment.Right:
                    mso_horizontal_alignment = "mso-horizontal-alignment:right";
                    break;
            }

            string mso_rotate = null;
            // Downwards and Upwards both map to the same layout-flow value, so the direction
            // itself is not carried into the style.
            switch (textBoxFormat.BaseTextRotation)
            {
                case BaseTextRotation.Downwards:
                    mso_rotate = "layout-flow:vertical-ideographic";
                    break;
                case BaseTextRotation.Upwards:
                    mso_rotate = "layout-flow:vertical-ideographic";
                    break;
            }

            // Rewrites a preserved style to the current format: fit-to-text is forced to "t" unless
            // the format resizes to fit, and
            // existing layout-flow, anchor and horizontal alignment entries are replaced, or
            // removed where the format has no value.
            Func<string, string> wrapFindReplace = (s) =>
            {
                if (s != null)
                {
                    if (textBoxFormat.AutoSize != TextBoxFormat.AutoSizeType.ResizeToFit)
                    {
                        s = s.Replace("mso-fit-shape-to-text:f", "mso-fit-shape-to-text:t");
                    }
                    if (s.IndexOf("layout-flow:") > -1)
                    {
                        s = System.Text.RegularExpressions.Regex.Replace(s, "layout-flow:\\w+", mso_rotate ?? String.Empty);
                    }
                    if (s.IndexOf("v-text-anchor:") > -1)
                    {
                        s = System.Text.RegularExpressions.Regex.Replace(s, "v-text-anchor:\\w+", verticalAlignment ?? String.Empty);
                    }
                    if (s.IndexOf("mso-horizontal-alignment:") > -1)
                    {
                        s = System.Text.RegularExpressions.Regex.Replace(s, "mso-horizontal-alignment:\\w+", mso_horizontal_alignment ?? String.Empty);
                    }
                }
                return s;
            };

            // A preserved style is kept, after rewriting, unless its fit-to-text flag contradicts
            // the format. A ResizeToFit format needs ":f" in it and an AutoSizeShape format needs
            // ":t". When the flag contradicts, the generated string is returned instead.
            if (!String.IsNullOrEmpty(preservedStyle))
            {
                if ((textBoxFormat.AutoSize == TextBoxFormat.AutoSizeType.ResizeToFit && preservedStyle.IndexOf("mso-fit-shape-to-text:f") == -1) ||
                    (textBoxFormat.AutoSize == TextBoxFormat.AutoSizeType.AutoSizeShape && preservedStyle.IndexOf("mso-fit-shape-to-text:t") == -1))
                {
                    // ignore the preserved style
                    return zoom + ";" + verticalAlignment + ";" + mso_horizontal_alignment + ";" + mso_rotate;
                }
                else
                {
                    return wrapFindReplace(preservedStyle);
                }
            }

            // Null segments join as empty text; AutoSizeShape, Top, Left and no rotation give
            // "mso-fit-shape-to-text:t;v-text-anchor:top;;".
            return zoom + ";" + verticalAlignment + ";" + mso_horizontal_alignment + ";" + mso_rotate;
        }
    }
}
