/*
 * Turns one drawing element into a WordprocessingML w:drawing element, written in schema order to
 * an XWriter. The static Write creates a single-use instance. WriteDrawing wraps the element in a
 * State built from its Tag. WriteAnchorInline then writes either a floating anchor or an inline
 * frame, and WriteGraphicData switches on the element type to the shape, picture, group or chart
 * writer. Groups recurse through WriteDrawingAsPartOfGroup, which gives each child its own State.
 * Preserved XML fragments whose Key matches DrawingMLConvert.PreservationKey are replayed
 * verbatim; when a fragment is missing, built-in defaults are written instead. The context hands
 * out drawing ids, saves picture streams and writes text box content and charts.
 */
namespace RalsaLin.Office.Document.OpenXml.Drawing
{
    using System.IO;
    using RalsaLin.Office.Document.Drawing;
    using RalsaLin.Office.OpenXml;
    using RalsaLin.Office.OpenXml.Xml;

    /// <summary>
    /// Sealed writer with a private constructor, so the static Write is the only way in. The
    /// `context` used throughout is reached through the base class, which receives it in the
    /// constructor.
    /// </summary>
    internal sealed class DrawingMLWriter : DrawingWriter
    {
        /// <summary>
        /// Only Write calls this, once per drawing, so an instance never outlives a single
        /// serialization.
        /// </summary>
        private DrawingMLWriter(IDrawingWriterContext context) : base(context)
        {
        }

        /// <summary>
        /// The XML is emitted at the writer's current position. Each call uses a fresh instance,
        /// but drawing ids still come from the shared context, so ids keep increasing across calls.
        /// </summary>
        public static void Write(XWriter writer, DrawingElement drawingElement, IDrawingWriterContext context)
        {
            new DrawingMLWriter(context).WriteDrawing(writer, drawingElement);
        }

        /// <summary>
        /// Writes the w:drawing wrapper around exactly one wp:anchor or wp:inline child.
        /// </summary>
        private void WriteDrawing(XWriter writer, DrawingElement drawingElement)
        {
            // A Tag that is not a PreservedOpenXmlFragment, or one with a foreign key, makes State
            // fall back to its shared empty fragment, so every preserved lookup below finds
            // nothing and defaults apply.
            var state = new State(drawingElement.Tag as PreservedOpenXmlFragment);

            writer.WriteStartElement("w:drawing");
            WriteAnchorInline(writer, drawingElement, state);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes the anchor or inline frame with its children in this order: simplePos, positionH
        /// and positionV (anchor only), extent, effectExtent, wrap (anchor only), docPr,
        /// cNvGraphicFramePr, graphic, and finally sizeRelH and sizeRelV. Changing the order of
        /// calls changes the element order in the output.
        /// </summary>
        private void WriteAnchorInline(XWriter writer, DrawingElement drawingElement, State state)
        {
            var layout = drawingElement.Layout;
            // IsFloating picks the element name here and also decides, below, whether the
            // anchor-only attributes and children are written.
            writer.WriteStartElement($"wp:{(layout.IsFloating ? "anchor" : "inline")}");
            FloatingLayout? floatingLayout = null;
            if (layout.IsFloating)
            {
                // The cast assumes that any layout reporting IsFloating is a FloatingLayout; any
                // other type throws InvalidCastException here.
                floatingLayout = (FloatingLayout)layout;
                var distanceFromText = floatingLayout.DistanceFromText;
                writer.WriteAttribute("distT", DrawingMLConvert.FromPoint(distanceFromText.Top));
                writer.WriteAttribute("distB", DrawingMLConvert.FromPoint(distanceFromText.Bottom));
                writer.WriteAttribute("distL", DrawingMLConvert.FromPoint(distanceFromText.Left));
                writer.WriteAttribute("distR", DrawingMLConvert.FromPoint(distanceFromText.Right));
                // simplePos is always false and allowOverlap is always true; neither comes from
                // the model.
                writer.WriteAttribute("simplePos", false);
                // When RelativeHeight has no value, a fixed built-in value is written in its
                // place.
                writer.WriteAttribute("relativeHeight", floatingLayout.RelativeHeight.GetValueOrDefault(251659264));
                writer.WriteAttribute("behindDoc", floatingLayout.BehindText);
                writer.WriteAttribute("locked", floatingLayout.AnchorLock);
                writer.WriteAttribute("layoutInCell", floatingLayout.LayoutInCell);
                writer.WriteAttribute("allowOverlap", true);

                // The simplePos child is always written at 0,0. Because the simplePos attribute is
                // false, these coordinates do not drive placement; the positionH and positionV
                // elements that follow do.
                WriteSimplePosition(writer, "wp:simplePos");
                WriteHorizontalPosition(writer, floatingLayout.HorizontalPosition);
                WriteVerticalPosition(writer, floatingLayout.VerticalPosition);
            }
            // The extent comes from Layout.Size and is written for both inline and floating
            // drawings.
            WriteSize(writer, "wp:extent", layout.Size);
            // effectExtent is omitted entirely when the padding is empty.
            if (!layout.EffectPadding.IsEmpty)
            {
                WriteEffectPadding(writer, layout.EffectPadding);
            }
            if (layout.IsFloating)
            {
                // floatingLayout is non-null here because the same IsFloating test assigned it
                // above. The polygon is either the preserved wrap/wrapPolygon fragment or a
                // built-in closed polygon, and WriteWrap only emits it for Tight and Through
                // wrapping.
                WriteWrap(writer, floatingLayout!.WrappingStyle, floatingLayout.WrapText, state.preservationData["wrap/wrapPolygon"] ?? "<wp:wrapPolygon edited=\"0\"><wp:start x=\"0\" y=\"0\"/><wp:lineTo x=\"0\" y=\"21600\"/><wp:lineTo x=\"21600\" y=\"21600\"/><wp:lineTo x=\"21600\" y=\"0\"/><wp:lineTo x=\"0\" y=\"0\"/></wp:wrapPolygon>");
            }
            // Each call takes a new id from the context. Metadata is passed only when HasMetadata
            // is true, so that Metadata is not read otherwise.
            WriteNonVisualDrawingProperties(writer, "wp:docPr", drawingElement.ElementType, drawingElement.HasMetadata ? drawingElement.Metadata : null);
            // Because the frame properties are written only when LockAspectRatio is true,
            // noChangeAspect is only ever written as true.
            if (layout.LockAspectRatio)
            {
                WriteCommonNonVisualDrawingProperties(writer, layout.LockAspectRatio);
            }
            WriteGraphic(writer, drawingElement, state);
            // A negative Horizontal or Vertical value means that axis has no relative size, so
            // only values of zero or more produce wp14 elements. These elements come after the
            // graphic.
            var relativeSize = drawingElement.Layout.RelativeSize;
            if (relativeSize != null)
            {
                if (relativeSize.Horizontal.Value >= 0)
                {
                    WriteHorizontalRelativeSize(writer, relativeSize.Horizontal);
                }
                if (relativeSize.Vertical.Value >= 0)
                {
                    WriteVerticalRelativeSize(writer, relativeSize.Vertical);
                }
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// Always writes x=0 and y=0, whatever the layout.
        /// </summary>
        private static void WriteSimplePosition(XWriter writer, string name)
        {
            writer.WriteStartElement(name);
            writer.WriteAttribute("x", 0);
            writer.WriteAttribute("y", 0);
            writer.WriteEndElement();
        }

        /// <summary>
        /// A position of type Value becomes a posOffset converted from points. Every other position
        /// type becomes a named wp:align value. relativeFrom is written in both cases.
        /// </summary>
        private static void WriteHorizontalPosition(XWriter writer, HorizontalPosition positionH)
        {
            writer.WriteStartElement("wp:positionH");
            writer.WriteAttribute("relativeFrom", DrawingMLConvert.FromHorizontalPositionAnchor(positionH.RelativeTo));
            if (positionH.PositionType == NamedRelativePositionType.Value)
                writer.WriteElement("wp:posOffset", DrawingMLConvert.FromPoint(positionH.Value));
            else
                writer.WriteElement("wp:align", DrawingMLConvert.FromHorizontalPositionType(positionH.PositionType));
            writer.WriteEndElement();
        }

        /// <summary>
        /// Value is treated as a fraction and scaled by 100000 with rounding, so 0.5 becomes
        /// pctWidth 50000 and 0.333333 becomes 33333.
        /// </summary>
        private static void WriteHorizontalRelativeSize(XWriter writer, HorizontalPosition sizeRelH)
        {
            writer.WriteStartElement("wp14:sizeRelH");
            writer.WriteAttribute("relativeFrom", DrawingMLConvert.FromHorizontalPositionAnchor(sizeRelH.RelativeTo));
            writer.WriteElement("wp14:pctWidth", (int)System.Math.Round(sizeRelH.Value * 100000));
            writer.WriteEndElement();
        }

        /// <summary>
        /// Mirrors WriteHorizontalPosition for the vertical axis: an offset for Value, otherwise a
        /// named alignment.
        /// </summary>
        private static void WriteVerticalPosition(XWriter writer, VerticalPosition positionV)
        {
            writer.WriteStartElement("wp:positionV");
            writer.WriteAttribute("relativeFrom", DrawingMLConvert.FromVerticalPositionAnchor(positionV.RelativeTo));
            if (positionV.PositionType == NamedRelativePositionType.Value)
                writer.WriteElement("wp:posOffset", DrawingMLConvert.FromPoint(positionV.Value));
            else
                writer.WriteElement("wp:align", DrawingMLConvert.FromVerticalPositionType(positionV.PositionType));
            writer.WriteEndElement();
        }

        /// <summary>
        /// Same scaling as the horizontal case: a Value of 0.25 becomes pctHeight 25000.
        /// </summary>
        private static void WriteVerticalRelativeSize(XWriter writer, VerticalPosition sizeRelV)
        {
            writer.WriteStartElement("wp14:sizeRelV");
            writer.WriteAttribute("relativeFrom", DrawingMLConvert.FromVerticalPositionAnchor(sizeRelV.RelativeTo));
            writer.WriteElement("wp14:pctHeight", (int)System.Math.Round(sizeRelV.Value * 100000));
            writer.WriteEndElement();
        }

        /// <summary>
        /// Convenience overload that unpacks a Size; used for wp:extent and a:ext.
        /// </summary>
        private static void WriteSize(XWriter writer, string name, Size size)
        {
            WriteSize(writer, name, size.Width, size.Height);
        }

        /// <summary>
        /// Writes cx and cy, both converted from points by DrawingMLConvert.FromPoint.
        /// WriteTransform also uses this for a:chExt with group child extents.
        /// </summary>
        private static void WriteSize(XWriter writer, string name, double width, double height)
        {
            writer.WriteStartElement(name);
            writer.WriteAttribute("cx", DrawingMLConvert.FromPoint(width));
            writer.WriteAttribute("cy", DrawingMLConvert.FromPoint(height));
            writer.WriteEndElement();
        }

        /// <summary>
        /// Attributes are written in the order l, t, r, b, each converted from points.
        /// </summary>
        private static void WriteEffectPadding(XWriter writer, Padding padding)
        {
            writer.WriteStartElement("wp:effectExtent");
            writer.WriteAttribute("l", DrawingMLConvert.FromPoint(padding.Left));
            writer.WriteAttribute("t", DrawingMLConvert.FromPoint(padding.Top));
            writer.WriteAttribute("r", DrawingMLConvert.FromPoint(padding.Right));
            writer.WriteAttribute("b", DrawingMLConvert.FromPoint(padding.Bottom));
            writer.WriteEndElement();
        }
        /// <summary>
        /// BehindText and InFrontOfText both become wrapNone, and behindDoc on the anchor tells
        /// them apart. Square carries only wrapText. Tight and Through also embed the polygon. Any
        /// other wrapping style writes no wrap element at all.
        /// </summary>
        private static void WriteWrap(XWriter writer, TextWrappingStyle wrappingStyle, WrapTextType wrapText, string wrapPolygon)
        {
            switch (wrappingStyle)
            {
                case TextWrappingStyle.BehindText:
                case TextWrappingStyle.InFrontOfText:
                    writer.WriteElement("wp:wrapNone");
                    break;

                case TextWrappingStyle.Square:
                    writer.WriteElement("wp:wrapSquare", "wrapText", DrawingMLConvert.FromWrapTextType(wrapText));
                    break;

                case TextWrappingStyle.TopAndBottom:
                    writer.WriteElement("wp:wrapTopAndBottom");
                    break;
                case TextWrappingStyle.Tight:
                case TextWrappingStyle.Through:
                    writer.WriteStartElement("wp:" + (wrappingStyle == TextWrappingStyle.Tight ? "wrapTight" : "wrapThrough"));
                    writer.WriteAttribute("wrapText", DrawingMLConvert.FromWrapTextType(wrapText));
                    // The polygon string is inserted verbatim, so it has to be well-formed XML
                    // using the wp prefix.
                    writer.WriteRaw(wrapPolygon);
                    writer.WriteEndElement();
                    break;
            }
        }

        /// <summary>
        /// Used for wp:docPr, wps:cNvPr, wpg:cNvPr and pic:cNvPr. The id is taken from the context
        /// on every call, so each element gets its own id. Without metadata, or when metadata has
        /// no Name, the name is the descriptive type name, a space and the id. descr and title are
        /// written only when non-empty, and hidden only when true.
        /// </summary>
        private void WriteNonVisualDrawingProperties(XWriter writer, string elementName, ElementType elementType, DrawingMetadata? metadata)
        {
            writer.WriteStartElement(elementName);
            var id = context.GetNextAvailableDrawingId();
            writer.WriteAttribute("id", id);
            // A Name that is null falls through to the generated name; an empty Name does not,
            // because only null triggers the ?? operator.
            writer.WriteAttribute("name", metadata?.Name ?? $"{DrawingMLConvert.ToDescriptiveName(elementType)} {id}");
            if (metadata != null)
            {
                if (!string.IsNullOrEmpty(metadata.Description))
                {
                    writer.WriteAttribute("descr", metadata.Description);
                }
                if (!string.IsNullOrEmpty(metadata.Title))
                {
                    writer.WriteAttribute("title", metadata.Title);
                }
                if (metadata.Hidden)
                {
                    writer.WriteAttribute("hidden", true);
                }
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// Called only when the aspect ratio is locked, so lockAspectRatio is always true here.
        /// </summary>
        private static void WriteCommonNonVisualDrawingProperties(XWriter writer, bool lockAspectRatio)
        {
            writer.WriteStartElement("wp:cNvGraphicFramePr");
            writer.WriteStartElement("a:graphicFrameLocks");
            // Declares the a: prefix on the element itself, as WriteGraphic and WriteChart also do
            // for their prefixes.
            writer.WriteAttribute("xmlns:a", "http://schemas.openxmlformats.org/drawingml/2006/main");
            writer.WriteAttribute("noChangeAspect", lockAspectRatio);
            writer.WriteEndElement();
            writer.WriteEndElement();
        }

        /// <summary>
        /// Wraps the graphicData in a:graphic and binds the a: prefix for the whole subtree.
        /// </summary>
        private void WriteGraphic(XWriter writer, DrawingElement drawingElement, State state)
        {
            writer.WriteStartElement("a:graphic");
            writer.WriteAttribute("xmlns:a", "http://schemas.openxmlformats.org/drawingml/2006/main");
            WriteGraphicData(writer, drawingElement, state);
            writer.WriteEndElement();
        }




        // http://www.datypic.com/sc/ooxml/e-a_graphicData-1.html
        private void WriteGraphicData(XWriter writer, DrawingElement drawingElement, State state)
        {
            // The uri is derived from the element type, and the switch below writes the matching
            // payload. An element type not listed leaves graphicData empty apart from its uri.
            writer.WriteStartElement("a:graphicData");
            writer.WriteAttribute("uri", DrawingMLConvert.ToNamespaceUri(drawingElement.ElementType));
            switch (drawingElement.ElementType)
            {
                // Top-level elements pass isPartOfAGroup false, so they skip the inner cNvPr (the
                // frame's docPr already names them) and get a 0,0 offset.
                case ElementType.Shape:
                case ElementType.TextBox:
                    WriteShape(writer, (Shape)drawingElement, state, isPartOfAGroup: false);
                    break;

                case ElementType.Picture:
                    WritePicture(writer, (Picture)drawingElement, state, isPartOfAGroup: false);
                    break;

                case ElementType.Group:
                    WriteGroup(writer, (Group)drawingElement, state, isPartOfAGroup: false);
                    break;

                case ElementType.Chart:
                    WriteChart(writer, (Chart)drawingElement);
                    break;
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes the child elements in this order: cNvPr (only inside a group), then the connector
        /// or shape non-visual properties, spPr, style, and finally either txbx followed by bodyPr
        /// for text boxes, or the preserved or default bodyPr for other shapes.
        /// </summary>
        private void WriteShape(XWriter writer, Shape shape, State state, bool isPartOfAGroup)
        {
            writer.WriteStartElement("wps:wsp");
            if (isPartOfAGroup)
            {
                WriteNonVisualDrawingProperties(writer, "wps:cNvPr", ElementType.Shape, shape.HasMetadata ? shape.Metadata : null);
            }
            // Lines get wps:cNvCnPr instead of wps:cNvSpPr, so the txBox flag is never written for
            // a line.
            if (shape.ShapeType == ShapeType.Line)
            {
                writer.WriteElement("wps:cNvCnPr");
            }
            else
            {
                // txBox is true only for text boxes.
                writer.WriteElement("wps:cNvSpPr", "txBox", shape.ElementType == ElementType.TextBox);
            }
            WriteShapeProperties(writer, shape, state, isPartOfAGroup);
            // A null or empty result means no style is written, which happens for open custom
            // shapes that have no preserved style.
            var shapeTag = state.GetPreservedOrDefaultShapeStyle(shape);
            if (!string.IsNullOrEmpty(shapeTag))
                writer.WriteRaw(shapeTag!);
            // The cast to TextBox relies on every element typed TextBox being a TextBox instance.
            if (shape.ElementType == ElementType.TextBox)
            {
                var textBox = (TextBox)shape;
                // txbx goes before bodyPr, matching the required element order inside wps:wsp.
                WriteShapeTextualContent(writer, textBox);
                WriteBodyProperties(writer, textBox.TextBoxFormat);
            }
            else
            {
                var shapeBody = state.GetPreservedOrDefaultBodyProperties(shape);
                if (!string.IsNullOrEmpty(shapeBody))
                    writer.WriteRaw(shapeBody!);
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes nvPicPr, blipFill and spPr in that order. The picture is passed as a Shape to
        /// WriteShapeProperties, so Picture derives from Shape and uses the same transform,
        /// geometry, fill and outline path.
        /// </summary>
        private void WritePicture(XWriter writer, Picture picture, State state, bool isPartOfAGroup)
        {
            writer.WriteStartElement("pic:pic");
            writer.WriteAttribute("xmlns:pic", "http://schemas.openxmlformats.org/drawingml/2006/picture");
            WriteNonVisualPictureProperties(writer);
            WritePictureFill(writer, picture);
            WriteShapeProperties(writer, picture, state, isPartOfAGroup);
            writer.WriteEndElement();
        }

        /// <summary>
        /// The prefix comes from the element type, so this writes either wps:spPr or pic:spPr.
        /// After the transform, geometry, fill and outline, it appends every preserved spPr/
        /// fragment except geometry ones, because WriteGeometry has already written the geometry.
        /// </summary>
        private static void WriteShapeProperties(XWriter writer, Shape shape, State state, bool isPartOfAGroup)
        {
            writer.WriteStartElement(DrawingMLConvert.ToNamespacePrefix(shape.ElementType) + ":spPr");
            // Inside a group, a floating child is offset by its own horizontal and vertical
            // position values. Top-level drawings use 0,0 because the anchor or inline frame
            // places them.
            var lastPosition =
                isPartOfAGroup && shape.Layout is FloatingLayout ?
                    new Point(((FloatingLayout)(shape.Layout)).HorizontalPosition.Value, ((FloatingLayout)(shape.Layout)).VerticalPosition.Value):
                    new Point(0, 0);
            // Transform is called without child layout data, so shapes never get chOff or chExt.
            WriteTransform(writer, shape.Layout.Transform, lastPosition, shape.Layout.Size);
            WriteGeometry(writer, shape.ShapeType, shape.AdjustValues, state.preservationData);
            // Fill and outline are written only when the shape reports having them.
            if (shape.HasFill)
            {
                WriteFill(writer, shape.Fill);
            }
            if (shape.HasOutline)
            {
                WriteOutline(writer, shape.Outline, shape.HeadEnd, shape.TailEnd);
            }
            // Fragments whose key contains "Geom" are skipped to avoid a second geometry element.
            // The rest are written in the order GetWithPrefix returns them.
            foreach (var attribute in state.preservationData.GetWithPrefix("spPr/"))
            {
                if (attribute.Key.Contains("Geom"))
                {
                    continue;
                }
                writer.WriteRaw(attribute.Value);
            }
            writer.WriteEndElement(); // wps:spPr or pic:spPr
        }

        /// <summary>
        /// The id attribute is written only when StoryId has a value. The paragraph content itself
        /// is written by the context from the text box's blocks.
        /// </summary>
        private void WriteShapeTextualContent(XWriter writer, TextBox textBox)
        {
            writer.WriteStartElement("wps:txbx");
            if (textBox.StoryId.HasValue)
            {
                writer.WriteAttribute("id", textBox.StoryId.Value);
            }
            context.WriteTextBoxContentBlocks(writer, textBox.Blocks);
            writer.WriteEndElement();
        }

        // http://www.datypic.com/sc/ooxml/e-a_bodyPr.html
        private static void WriteBodyProperties(XWriter writer, TextBoxFormat textBoxFormat)
        {
            writer.WriteStartElement("wps:bodyPr");
            writer.WriteAttribute("vert", DrawingMLConvert.FromTextDirection(textBoxFormat.TextDirection));
            writer.WriteAttribute("wrap", textBoxFormat.WrapText ? "square" : "none");
            writer.WriteAttribute("lIns", DrawingMLConvert.FromPoint(textBoxFormat.InternalMargin.Left));
            writer.WriteAttribute("tIns", DrawingMLConvert.FromPoint(textBoxFormat.InternalMargin.Top));
            writer.WriteAttribute("rIns", DrawingMLConvert.FromPoint(textBoxFormat.InternalMargin.Right));
            writer.WriteAttribute("bIns", DrawingMLConvert.FromPoint(textBoxFormat.InternalMargin.Bottom));
            writer.WriteAttribute("anchor", DrawingMLConvert.FromVerticalAlignment(textBoxFormat.VerticalAlignment));
            // upright is written only when true.
            if (textBoxFormat.DoNotRotateText)
            {
                writer.WriteAttribute("upright", true);
            }
            // A fragment with a key other than PreservationKey is discarded, so it is treated
            // exactly like no fragment.
            var framentData = textBoxFormat.Tag as PreservedOpenXmlFragment;
            if (framentData != null && framentData.Key != DrawingMLConvert.PreservationKey)
                framentData = null;
            if (framentData == null)
            {
                writer.WriteAttribute("vertOverflow", "overflow");
                writer.WriteAttribute("horzOverflow", "overflow");
                writer.WriteAttribute("compatLnSpc", "1");
            }
            else
            {
                foreach (var attribute in framentData.GetWithPrefix("attribute/"))
                {
                    writer.WriteAttribute(attribute.Key, attribute.Value);
                }
            }
            if (framentData != null)
            {
                framentData.WriteRaw(writer, "prstTxWarp");
            }
            // An AutoFit value outside these three cases writes no autofit element.
            switch (textBoxFormat.AutoFit)
            {
                case TextAutoFit.None:
                    writer.WriteElement("a:noAutofit");
                    break;

                case TextAutoFit.ShrinkTextOnOverflow:
                    writer.WriteStartElement("a:normAutofit");
                    // Scaled by 100000 and truncated, not rounded: 0.625 becomes fontScale 62500.
                    // lnSpcReduction below is converted the same way.
                    if (textBoxFormat.AutoFitShrinkTextFontScaleInternal.HasValue)
                        writer.WriteAttribute("fontScale", (int)(textBoxFormat.AutoFitShrinkTextFontScaleInternal.Value * 100000));
                    if (textBoxFormat.AutoFitShrinkTextLineSpaceReductionInternal.HasValue)
                        writer.WriteAttribute("lnSpcReduction", (int)(textBoxFormat.AutoFitShrinkTextLineSpaceReductionInternal.Value * 100000));
                    writer.WriteEndElement();
                    break;

                // spAutoFit tells consumers to grow the shape so it fits its text.
                case TextAutoFit.ResizeShapeToFitText:
                    writer.WriteElement("a:spAutoFit");
                    break;
            }
            if (framentData != null)
            {
                framentData.WriteRaw(writer, "scene3d", "sp3d", "flatTx", "extLst");
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// The picture's cNvPr always uses a generated name and takes a new id from the context,
        /// because no metadata is passed.
        /// </summary>
        private void WriteNonVisualPictureProperties(XWriter writer)
        {
            writer.WriteStartElement("pic:nvPicPr");
            WriteNonVisualDrawingProperties(writer, "pic:cNvPr", ElementType.Picture, null);
            writer.WriteElement("pic:cNvPicPr");
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes blip, an optional srcRect crop, the fill mode and an optional tile, in that
        /// order. dpi and rotWithShape come from the preservation data when present.
        /// </summary>
        private void WritePictureFill(XWriter writer, Picture picture)
        {
            var picturePreservationData = picture.PictureTag as Document.OpenXml.Preservation.PicturePreservationData;

            writer.WriteStartElement("pic:blipFill");
            writer.WriteAttribute("dpi", picturePreservationData?.DPISetting);
            writer.WriteAttribute("rotWithShape", picturePreservationData?.RotateWithShape);
            WriteBlip(writer, picture, picturePreservationData);
            // Crop fractions are scaled by 100000 and truncated: a Left of 0.25 becomes l=25000.
            // Nothing is written when the crop equals RelativePadding.None.
            if (picture.cropValue != RelativePadding.None )
            {
                writer.WriteStartElement("a:srcRect");
                writer.WriteAttribute("l", (int)(picture.cropValue.Left * 100000));
                writer.WriteAttribute("t", (int)(picture.cropValue.Top * 100000));
                writer.WriteAttribute("r", (int)(picture.cropValue.Right * 100000));
                writer.WriteAttribute("b", (int)(picture.cropValue.Bottom * 100000));
                writer.WriteEndElement();
            }
            // http://www.datypic.com/sc/ooxml/g-a_EG_FillModeProperties.html
            if (picturePreservationData != null)
            {
                // With preservation data, only the preserved stretch fragment is emitted. The
                // default a:stretch with fillRect is written only when there is no preservation
                // data.
                writer.WriteRaw(picturePreservationData.BlipFillXmlFragment["stretch"]);
            }
            else
            {
                writer.WriteStartElement("a:stretch");
                writer.WriteElement("a:fillRect");
                writer.WriteEndElement();
            }
            writer.WriteRaw(picturePreservationData?.BlipFillXmlFragment["tile"]);
            writer.WriteEndElement();
        }

        // http://www.datypic.com/sc/ooxml/e-pic_blipFill.html
        private void WriteBlip(XWriter writer, Picture picture, Document.OpenXml.Preservation.PicturePreservationData? picturePreservationData)
        {
            // cstate defaults to "print" when there is no preservation data. The relationship id
            // comes from context.SavePictureStream. After it come the blip effect fragments and
            // then the extension list.
            writer.WriteStartElement("a:blip");
            writer.WriteAttribute("cstate", picturePreservationData == null ? "print" : picturePreservationData.CompressionState);
            bool isSvgPictureFormat = picture.Format == PictureFormat.Svg;

            if (isSvgPictureFormat) // Svg is higher resolution img format but not supported by all viewers, therfore the blip is fetched in two format and appended.
            {
                // Substitute order: an existing bitmap, then a rasterized copy of the SVG, then
                // the invalid-image placeholder if rasterizing fails, then the missing-image
                // placeholder when there is no stream at all.
                PictureData substitute;

                if (picture.bitmapData.Stream != null)
                {
                    substitute = picture.bitmapData;
                }
                else if (picture.PictureStream != null)
                {
                    Stream? stream = null;
                    if (External.Rendering.Svg.SvgDocumentFactory.TryRasterizeSvg(picture.PictureStream, out stream))
                    {
                        // The cast requires TryRasterizeSvg to return a MemoryStream; any other
                        // stream type throws here.
                        substitute = PictureData.Create((MemoryStream)stream!, PictureFormat.Png);
                    }
                    else
                    {
                        substitute = PictureData.Create(PictureData.invalidImage, PictureFormat.Png);
                    }
                }
                else
                {
                    substitute = PictureData.Create(PictureData.missingImage, PictureFormat.Png);
                }
                // Wrapping the substitute in a new Picture lets the context save it like any other
                // picture. The original SVG is saved separately by WriteExtSvgBlip.
                var pictureSubstitute = new Picture(picture.Document, substitute);
                writer.WriteAttribute("r:embed", context.SavePictureStream(pictureSubstitute));
            }
            else
            {
                // A non-empty Link produces an external r:link; otherwise the picture is embedded
                // with r:embed.
                writer.WriteAttribute(
                    !string.IsNullOrEmpty(picture.Link) ? "r:link" : "r:embed",
                    context.SavePictureStream(picture)
                );
            }
            // Effects are replayed in this fixed order. Each lookup is null when there is no
            // preservation data.
            writer.WriteRaw(picturePreservationData?.BlipXmlFragment["alphaBiLevel"]);
            writer.WriteRaw(picturePreservationData?.BlipXmlFragment["alphaCeiling"]);
            writer.WriteRaw(picturePreservationData?.BlipXmlFragment["alphaFloor"]);
            writer.WriteRaw(picturePreservationData?.BlipXmlFragment["alphaInv"]);
            writer.WriteRaw(picturePreservationData?.BlipXmlFragment["alphaMod"]);
            writer.WriteRaw(picturePreservationData?.BlipXmlFragment["alphaModFix"]);
            writer.WriteRaw(picturePreservationData?.BlipXmlFragment["alphaRepl"]);
            writer.WriteRaw(picturePreservationData?.BlipXmlFragment["biLevel"]);
            writer.WriteRaw(picturePreservationData?.BlipXmlFragment["blur"]);
            writer.WriteRaw(picturePreservationData?.BlipXmlFragment["clrChange"]);
            writer.WriteRaw(picturePreservationData?.BlipXmlFragment["clrRepl"]);
            writer.WriteRaw(picturePreservationData?.BlipXmlFragment["duotone"]);
            writer.WriteRaw(picturePreservationData?.BlipXmlFragment["fillOverlay"]);
            writer.WriteRaw(picturePreservationData?.BlipXmlFragment["grayscl"]);
            writer.WriteRaw(picturePreservationData?.BlipXmlFragment["hsl"]);
            writer.WriteRaw(picturePreservationData?.BlipXmlFragment["lum"]);
            writer.WriteRaw(picturePreservationData?.BlipXmlFragment["tint"]);
            // The extension list always comes last inside a:blip.
            WriteExtLst(writer, picture, picturePreservationData, isSvgPictureFormat, picture.OnlineVideo);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes nothing unless there are preserved extensions, an SVG picture or an online video.
        /// Otherwise it writes preserved entries first, then the svgBlip extension, then the video
        /// extension.
        /// </summary>
        private void WriteExtLst(XWriter writer, Picture picture, Document.OpenXml.Preservation.PicturePreservationData? picturePreservationData, bool isSvgPictureFormat, OnlineVideo? onlineVideo)
        {
            if (picturePreservationData?.BlipExtLst == null && !isSvgPictureFormat && onlineVideo == null)
            {
                return;
            }
            writer.WriteStartElement("a:extLst");
            if (picturePreservationData?.BlipExtLst != null)
            {
                foreach (var xml in picturePreservationData.BlipExtLst)
                {
                    // Each preserved entry is written as raw XML, unchanged.
                    writer.WriteRaw(xml!);
                }
            }
            if (isSvgPictureFormat)
            {
                WriteExtSvgBlip(writer, picture);
            }
            if (onlineVideo != null)
            {
                WriteOnlineVideo(writer, onlineVideo);
            }
            writer.WriteEndElement();
        }

        // Extension
        private void WriteExtSvgBlip(XWriter writer, Picture picture)
        {
            writer.WriteStartElement("a:ext");
            writer.WriteAttribute("uri", "{96DAC541-7B7A-43D3-8B79-37D633B846F1}");
            writer.WriteStartElement("asvg:svgBlip");
            writer.WriteNamespace("asvg", "http://schemas.microsoft.com/office/drawing/2016/SVG/main");
            writer.WriteAttribute(
                !string.IsNullOrEmpty(picture.Link) ? "r:link" : "r:embed",
                context.SavePictureStream(picture)
            );
            writer.WriteEndElement();
            writer.WriteEndElement();
        }

        // Extension
        private static void WriteOnlineVideo(XWriter writer, OnlineVideo onlineVideo)
        {
            writer.WriteStartElement("a:ext");
            writer.WriteAttribute("uri", "{C809E66F-F1BF-436E-b5F7-EEA9579F0CBA}");
            writer.WriteStartElement("wp15:webVideoPr");
            writer.WriteNamespace("wp15", "http://schemas.microsoft.com/office/word/2012/wordprocessingDrawing");
            if (!string.IsNullOrEmpty(onlineVideo.EmbeddedHtml))
                writer.WriteAttribute("embeddedHtml", onlineVideo.EmbeddedHtml);
            if (onlineVideo.Width > 0)
                writer.WriteAttribute("w", onlineVideo.Width);
            if (onlineVideo.Height > 0)
                writer.WriteAttribute("h", onlineVideo.Height);
            writer.WriteEndElement();
            writer.WriteEndElement();
        }

        /// <summary>
        /// rot is omitted for a zero angle, and flipH and flipV are written only when true. chOff
        /// and chExt are added only when child layout data is passed, which only
        /// WriteGroupProperties does.
        /// </summary>
        private static void WriteTransform(XWriter writer, Transform transform, Point offset, Size size, LayoutData? chLayout = null, string elementName = "a:xfrm")
        {
            writer.WriteStartElement(elementName);
            // When exactly one flip is set, a nonzero rotation is mirrored. Rotation 30 with only
            // flipH becomes 330, written as rot=19800000 (330 × 60000). With both flips set, or
            // neither, 30 stays 30 and is written as 1800000.
            var rotAngle = transform.FlipHorizontal != transform.FlipVertical && transform.Rotation != 0
                ? 360 - transform.Rotation
                : transform.Rotation;
            if (rotAngle != 0)
            {
                writer.WriteAttribute("rot", (int)System.Math.Round(rotAngle * 60000));
            }
            if (transform.FlipHorizontal)
            {
                writer.WriteAttribute("flipH", transform.FlipHorizontal);
            }
            if (transform.FlipVertical)
            {
                writer.WriteAttribute("flipV", transform.FlipVertical);
            }
            WriteOffset(writer, "a:off", offset.X, offset.Y);
            WriteSize(writer, "a:ext", size);
            if (chLayout != null)
            {
                WriteOffset(writer, "a:chOff", chLayout.Left, chLayout.Top);
                WriteSize(writer, "a:chExt", chLayout.Width, chLayout.Height);
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes x and y converted from points; used for both a:off and a:chOff.
        /// </summary>
        private static void WriteOffset(XWriter writer, string elementName, double offsetX, double offsetY)
        {
            writer.WriteStartElement(elementName);
            writer.WriteAttribute("x", DrawingMLConvert.FromPoint(offsetX));
            writer.WriteAttribute("y", DrawingMLConvert.FromPoint(offsetY));
            writer.WriteEndElement();
        }

        /// <summary>
        /// Non-custom shapes always get a preset geometry named after their ShapeType. A custom
        /// shape gets a preset only if a preserved spPr/prstGeom/prst name exists; otherwise it
        /// gets a custom geometry rebuilt from preserved fragments.
        /// </summary>
        private static void WriteGeometry(XWriter writer, ShapeType shapeType, System.Collections.Generic.IDictionary<string, double>? adjustValues, PreservedOpenXmlFragment preservationData)
        {
            if (shapeType == ShapeType.Custom)
            {
                // Use custom geometry when possible, but fall back to a preset geometry if the preserved data is unavailable (e.g., we loaded a is a Binary File Format document)
                var preset = preservationData["spPr/prstGeom/prst"];
                if (string.IsNullOrEmpty(preset))
                    WriteCustomGeometry(writer, adjustValues, preservationData);
                else
                    WritePresetGeometry(writer, shapeType, preset, adjustValues);
            }
            else
            {
                WritePresetGeometry(writer, shapeType, null, adjustValues);
            }
        }

        /// <summary>
        /// prst is only used, and only needs to be non-null, when shapeType is Custom;
        /// WriteGeometry passes it only after checking it is non-empty. Adjust values are written
        /// by DrawingMLConvert inside the element.
        /// </summary>
        private static void WritePresetGeometry(XWriter writer, ShapeType shapeType, string? prst, System.Collections.Generic.IDictionary<string, double>? adjustValues)
        {
            writer.WriteStartElement("a:prstGeom");
            writer.WriteAttribute("prst", shapeType == ShapeType.Custom ? prst! : DrawingMLConvert.FromShapeType(shapeType));
            DrawingMLConvert.WriteShapeAdjustValues(writer, adjustValues);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Adjust values are written first, then every preserved spPr/custGeom/ fragment verbatim.
        /// With no preserved data, the element holds only the adjust values.
        /// </summary>
        private static void WriteCustomGeometry(XWriter writer, System.Collections.Generic.IDictionary<string, double>? adjustValues, PreservedOpenXmlFragment preservationData)
        {
            writer.WriteStartElement("a:custGeom");
            DrawingMLConvert.WriteShapeAdjustValues(writer, adjustValues);
            foreach (var attribute in preservationData.GetWithPrefix("spPr/custGeom/"))
            {
                writer.WriteRaw(attribute.Value);
            }
            writer.WriteEndElement(); // a:custGeom
        }

        /// <summary>
        /// A preserved brush is replayed only when its fragment key matches. Empty becomes noFill,
        /// and GroupFill becomes grpFill, which inherits the enclosing group's fill. Any other
        /// brush type writes nothing.
        /// </summary>
        private static void WriteFill(XWriter writer, Brush brush)
        {
            switch (brush.BrushType)
            {
                case BrushType.Preserved:
                    var data = ((PreservedBrush)brush).Tag as PreservedOpenXmlFragment;
                    if (data != null && data.Key == DrawingMLConvert.PreservationKey)
                        writer.WriteRaw(data[string.Empty]);
                    break;

                case BrushType.SolidColor:
                    WriteSolidFill(writer, (SolidColorBrush)brush);
                    break;

                case BrushType.Empty:
                    writer.WriteElement("a:noFill");
                    break;

                case BrushType.GroupFill:
                    writer.WriteElement("a:grpFill");
                    break;
            }
        }

        // http://www.datypic.com/sc/ooxml/e-a_solidFill-1.html
        private static void WriteSolidFill(XWriter writer, SolidColorBrush brush)
        {
            if (brush.Color.IsEmpty)
            {
                return;
            }
            writer.WriteStartElement("a:solidFill");
            WriteRgbHexColor(writer, brush.Color);
            writer.WriteEndElement();
        }
        // http://www.datypic.com/sc/ooxml/e-a_ln.html
        private static void WriteOutline(XWriter writer, Pen pen, LineEndProperties? headEnd, LineEndProperties? tailEnd)
        {
            if (pen.IsDefault)
            {
                return;
            }
            writer.WriteStartElement("a:ln");
            if (pen.Width != 0)
            {
                writer.WriteAttribute("w", DrawingMLConvert.FromPoint(pen.Width));
            }
            if (pen.CompoundType != PenCompoundType.Simple)
            {
                writer.WriteAttribute("cmpd", DrawingMLConvert.FromPenCompoundType(pen.CompoundType));
            }
            var penTag = pen.Tag as PreservedOpenXmlFragment;
            // A fragment with a foreign key is discarded, so none of its attributes or children
            // are replayed.
            if (penTag != null && penTag.Key != DrawingMLConvert.PreservationKey)
                penTag = null;
            if (penTag != null)
            {
                foreach (var attribute in penTag.GetWithPrefix("attribute/"))
                {
                    writer.WriteAttribute(attribute.Key, attribute.Value);
                }
            }
            // The pen's own brush goes through the same WriteFill switch used for shape fills.
            WriteFill(writer, pen.Fill);
            // http://www.datypic.com/sc/ooxml/g-a_EG_LineDashProperties.html
            // http://www.datypic.com/sc/ooxml/e-a_prstDash-1.html
            if (penTag != null)
            {
                penTag.WriteRaw(writer, "prstDash", "custDash", "round", "bevel", "miter");
            }
            WriteLineEndProperties(writer, headEnd, "a:headEnd");
            WriteLineEndProperties(writer, tailEnd, "a:tailEnd");
            if (penTag != null)
            {
                penTag.WriteRaw(writer, "extLst");
            }
            writer.WriteEndElement(); // a:ln
        }

        // http://www.datypic.com/sc/ooxml/e-a_headEnd-1.html
        // http://www.datypic.com/sc/ooxml/e-a_tailEnd-1.html
        private static void WriteLineEndProperties(XWriter writer, LineEndProperties? lineEndProperties, string elementName)
        {
            // A null end writes nothing, so headEnd and tailEnd are each optional.
            if (lineEndProperties == null)
            {
                return;
            }
            writer.WriteStartElement(elementName);
            writer.WriteAttribute("type", DrawingMLConvert.FromLineEndType(lineEndProperties.Type));
            writer.WriteAttribute("len", DrawingMLConvert.FromLineEndLength(lineEndProperties.Length));
            writer.WriteAttribute("w", DrawingMLConvert.FromLineEndWidth(lineEndProperties.Width));
            writer.WriteEndElement();
        }

        /// <summary>
        /// The colour is written as hex by OpenXmlConvert.FromColor, with fifthChar false. Any
        /// transparency goes into a child a:alpha element.
        /// </summary>
        private static void WriteRgbHexColor(XWriter writer, Color color)
        {
            writer.WriteStartElement("a:srgbClr");
            writer.WriteAttribute("val", OpenXmlConvert.FromColor(color, fifthChar: false));
            WriteColorTransforms(writer, color);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Alpha is scaled from 0–255 to 0–100000 and rounded: A=128 gives 128 × 100000 / 255 =
        /// 50196.08, written as 50196. A fully opaque colour (A=255) writes no alpha element.
        /// </summary>
        private static void WriteColorTransforms(XWriter writer, Color color)
        {
            // http://www.datypic.com/sc/ooxml/g-a_EG_ColorTransform.html
            if (color.A != 255)
            {
                writer.WriteElement("a:alpha", "val", (int)System.Math.Round((double)color.A * 100000 / 255));
            }
        }

        /// <summary>
        /// A nested group is written as wpg:grpSp with its own cNvPr. The top-level group is
        /// wpg:wgp without one, because the frame's docPr already names it. Both then write
        /// cNvGrpSpPr, the group properties, and each child in DrawingsInternal order.
        /// </summary>
        private void WriteGroup(XWriter writer, Group group, State state, bool isPartOfAGroup)
        {
            if (isPartOfAGroup)
            {
                writer.WriteStartElement("wpg:grpSp");
                WriteNonVisualDrawingProperties(writer, "wpg:cNvPr", ElementType.Group, group.HasMetadata ? group.Metadata : null);
            }
            else
            {
                // http://www.datypic.com/sc/ooxml/e-wpg_wgp.html
                writer.WriteStartElement("wpg:wgp"); // 2010 WordProcessingGroup Namespace
            }
            writer.WriteElement("wpg:cNvGrpSpPr");
            WriteGroupProperties(writer, group, state, isPartOfAGroup);
            foreach (var drawing in group.DrawingsInternal)
            {
                WriteDrawingAsPartOfGroup(writer, drawing);
            }
            writer.WriteEndElement();
        }

        // http://www.datypic.com/sc/ooxml/e-wpg_grpSpPr.html
        private void WriteGroupProperties(XWriter writer, Group group, State state, bool isPartOfAGroup)
        {
            // The transform includes chOff and chExt from the children's layout data, which sets
            // the child coordinate space. Fill and every preserved spPr/ fragment follow, with no
            // geometry filter here.
            writer.WriteStartElement("wpg:grpSpPr");
            // As with shapes, only a nested floating group is offset by its own position; a
            // top-level group uses 0,0.
            var lastPosition =
                isPartOfAGroup && group.Layout is FloatingLayout ?
                    new Point(((FloatingLayout)(group.Layout)).HorizontalPosition.Value, ((FloatingLayout)(group.Layout)).VerticalPosition.Value) :
                    new Point(0, 0);
            WriteTransform(writer, group.Layout.Transform, lastPosition, group.Layout.Size, group.DrawingsInternal.LayoutData);
            WriteFill(writer, group.Fill);
            foreach (var attribute in state.preservationData.GetWithPrefix("spPr/"))
            {
                writer.WriteRaw(attribute.Value);
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// Children are written at the current position inside the group. A PreservedDrawingElement
        /// writes its string Tag raw and writes nothing when the Tag is not a string.
        /// </summary>
        private void WriteDrawingAsPartOfGroup(XWriter writer, DrawingElement drawingElement)
        {
            if (drawingElement is PreservedDrawingElement)
            {
                var preservedData = drawingElement.Tag as string;
                if (preservedData != null)
                    writer.WriteRaw(preservedData);
                return;
            }
            // Each child gets a State from its own Tag, so preserved data is never inherited from
            // the parent group.
            var state = new State(drawingElement.Tag as PreservedOpenXmlFragment);
            switch (drawingElement.ElementType)
            {
                case ElementType.Shape:
                case ElementType.TextBox:
                    WriteShape(writer, (Shape)drawingElement, state, isPartOfAGroup: true);
                    break;

                case ElementType.Picture:
                    WritePicture(writer, (Picture)drawingElement, state, isPartOfAGroup: true);
                    break;

                case ElementType.Group:
                    WriteGroup(writer, (Group)drawingElement, state, isPartOfAGroup: true);
                    break;

                case ElementType.Chart:
                    WriteChart(writer, (Chart)drawingElement);
                    break;
            }
        }
        /// <summary>
        /// The chart element only references the chart through a relationship id returned by
        /// context.WriteExcelChart. It binds the c and r prefixes locally.
        /// </summary>
        private void WriteChart(XWriter writer, Chart chart)
        {
            writer.WriteStartElement("c:chart");
            writer.WriteAttribute("xmlns:c", "http://schemas.openxmlformats.org/drawingml/2006/chart");
            writer.WriteAttribute("xmlns:r", "http://schemas.openxmlformats.org/officeDocument/2006/relationships");
            writer.WriteAttribute("r:id", context.WriteExcelChart(chart));
            writer.WriteEndElement();
        }

        /// <summary>
        /// Carries the preserved fragment for one drawing element, plus defaults for the style and
        /// body-properties fallbacks. A new State is built for each top-level drawing and for each
        /// group child.
        /// </summary>
        private sealed class State
        {
            public readonly PreservedOpenXmlFragment preservationData;

            public State(PreservedOpenXmlFragment? preservationData)
            {
                // A null fragment, or one whose Key differs from PreservationKey, is replaced by
                // the shared empty fragment, so preservationData is never null.
                this.preservationData = preservationData != null && preservationData.Key == DrawingMLConvert.PreservationKey ? preservationData : DefaultPreservationData;
            }

            /// <summary>
            /// A non-empty preserved style wins. Otherwise text boxes, closed shapes and open
            /// preset shapes each get their own built-in style. An open custom shape gets null, and
            /// no style element is written.
            /// </summary>
            public string? GetPreservedOrDefaultShapeStyle(Shape shape)
            {
                var preservedData = this.preservationData["style"];
                if (!string.IsNullOrEmpty(preservedData))
                    return preservedData;
                if (shape.ElementType == ElementType.TextBox)
                {
                    return "<wps:style><a:lnRef idx=\"0\"><a:schemeClr val=\"accent1\"/></a:lnRef><a:fillRef idx=\"0\"><a:schemeClr val=\"accent1\"/></a:fillRef><a:effectRef idx=\"0\"><a:schemeClr val=\"accent1\"/></a:effectRef><a:fontRef idx=\"minor\"><a:schemeClr val=\"dk1\"/></a:fontRef></wps:style>";
                }
                else
                {
                    if (shape.IsShapeClosed)
                    {
                        return "<wps:style><a:lnRef idx=\"2\"><a:schemeClr val=\"accent1\"><a:shade val=\"50000\"/></a:schemeClr></a:lnRef><a:fillRef idx=\"1\"><a:schemeClr val=\"accent1\"/></a:fillRef><a:effectRef idx=\"0\"><a:schemeClr val=\"accent1\"/></a:effectRef><a:fontRef idx=\"minor\"><a:schemeClr val=\"lt1\"/></a:fontRef></wps:style>";
                    }
                    else if (shape.ShapeType != ShapeType.Custom)
                    {
                        return "<wps:style><a:lnRef idx=\"1\"><a:schemeClr val=\"accent1\"/></a:lnRef><a:fillRef idx=\"0\"><a:schemeClr val=\"accent1\"/></a:fillRef><a:effectRef idx=\"0\"><a:schemeClr val=\"accent1\"/></a:effectRef><a:fontRef idx=\"minor\"><a:schemeClr val=\"tx1\"/></a:fontRef></wps:style>";
                    }
                    return null;
                }
            }

            /// <summary>
            /// Used only for shapes that are not text boxes. A non-empty preserved bodyPr wins.
            /// Otherwise closed shapes get a full default body, open preset shapes get an empty
            /// wps:bodyPr, and open custom shapes get null, so no bodyPr is written.
            /// </summary>
            public string? GetPreservedOrDefaultBodyProperties(Shape shape)
            {
                var preservedData = this.preservationData["bodyPr"];
                if (!string.IsNullOrEmpty(preservedData))
                    return preservedData;
                if (shape.IsShapeClosed)
                {
                    return "<wps:bodyPr rot=\"0\" spcFirstLastPara=\"0\" vertOverflow=\"overflow\" horzOverflow=\"overflow\" vert=\"horz\" wrap=\"square\" lIns=\"91440\" tIns=\"45720\" rIns=\"91440\" bIns=\"45720\" numCol=\"1\" spcCol=\"0\" rtlCol=\"0\" fromWordArt=\"0\" anchor=\"ctr\" anchorCtr=\"0\" forceAA=\"0\" compatLnSpc=\"1\"><a:prstTxWarp prst=\"textNoShape\"><a:avLst/></a:prstTxWarp><a:noAutofit/></wps:bodyPr>";
                }
                else if (shape.ShapeType != ShapeType.Custom)
                {
                    return "<wps:bodyPr/>";
                }
                return null;
            }

            /// <summary>
            /// One static instance is shared by every State that has no matching fragment.
            /// </summary>
            private static readonly PreservedOpenXmlFragment DefaultPreservationData = new PreservedOpenXmlFragment();
        }
    }
}
