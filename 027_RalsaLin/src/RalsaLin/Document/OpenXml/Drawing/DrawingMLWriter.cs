/*
 * Turns a DrawingElement tree into WordprocessingML drawing markup: a w:drawing holding a
 * wp:inline or a wp:anchor, then an a:graphic whose a:graphicData contains a shape, picture, group
 * or chart. The static Write creates one writer per call, and every Write* method appends to the
 * same XWriter in the order the elements must appear, so moving a call changes the output element
 * order. Each element's Tag may carry a PreservedOpenXmlFragment; the nested State keeps it only
 * when its key matches DrawingMLConvert.PreservationKey, and raw fragments from it are written
 * back for parts the model does not hold. Drawing ids, picture relationship ids, text box content
 * and chart parts all come from the IDrawingWriterContext. Groups recurse through
 * WriteDrawingAsPartOfGroup, which builds a fresh State for each child.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using External.Rendering.Svg;
using RalsaLin.Document;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.OpenXml.Preservation;
using RalsaLin.OpenXml;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.OpenXml.Drawing
{
    /// <summary>
    /// The constructor is private, so an instance exists only for the span of one static Write
    /// call, and the inherited context is the only state the helper methods share.
    /// </summary>
    internal sealed class DrawingMLWriter : DrawingWriter
    {
        #region Members

        /// <summary>
        /// Hands the context to the base DrawingWriter, which exposes it as the context field used
        /// here for drawing ids, picture streams, text box blocks and charts.
        /// </summary>
        private DrawingMLWriter(IDrawingWriterContext context)
            : base(context)
        {
        }

        #endregion

        #region Methods

        /// <summary>
        /// Writes one complete w:drawing for drawingElement at the writer's current position.
        /// Nothing about the drawing carries over to the next call except what the context keeps,
        /// such as the next free drawing id.
        /// </summary>
        public static void Write(XWriter writer, DrawingElement drawingElement, IDrawingWriterContext context)
        {
            new DrawingMLWriter(context).WriteDrawing(writer, drawingElement);
        }

        private void WriteDrawing(XWriter writer, DrawingElement drawingElement)
        {
            // The top-level State is built from the element's own Tag. A Tag that is not a
            // fragment, or a fragment with another key, falls back to the shared empty default, so
            // the preserved lookups below find nothing instead of failing.
            State state = new State(drawingElement.Tag as PreservedOpenXmlFragment);

            // Create a drawing element
            writer.WriteStartElement("w:drawing");

            // Write anchor or inline based on the drawing type
            WriteAnchorInline(writer, drawingElement, state);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Children are written in a fixed sequence: for floating layouts simplePos, positionH and
        /// positionV, then extent, optional effectExtent, the wrap element for floating layouts,
        /// docPr, optional cNvGraphicFramePr, graphic, and last the wp14 relative sizes. Inline
        /// layouts skip every floating-only step, including the dist, behindDoc and related
        /// attributes.
        /// </summary>
        private void WriteAnchorInline(XWriter writer, DrawingElement drawingElement, State state)
        {
            Layout layout = drawingElement.Layout;
            writer.WriteStartElement("wp:" + (layout.IsFloating ? "anchor" : "inline"));

            // Floating Layout
            FloatingLayout floatingLayout = null;
            if (layout.IsFloating)
            {
                // The cast relies on IsFloating being true only for FloatingLayout instances.
                // floatingLayout stays null for inline layouts and is read only inside the later
                // IsFloating branches.
                floatingLayout = (FloatingLayout)layout;
                Padding distanceFromText = floatingLayout.DistanceFromText;

                // Distances from text are stored in points and converted by
                // DrawingMLConvert.FromPoint, the same conversion this writer uses for every
                // length.
                writer.WriteAttribute("distT", DrawingMLConvert.FromPoint(distanceFromText.Top));
                writer.WriteAttribute("distB", DrawingMLConvert.FromPoint(distanceFromText.Bottom));
                writer.WriteAttribute("distL", DrawingMLConvert.FromPoint(distanceFromText.Left));
                writer.WriteAttribute("distR", DrawingMLConvert.FromPoint(distanceFromText.Right));

                // simplePos is always false and allowOverlap always true. The simplePos child
                // written below is a fixed zero placeholder, and the actual placement comes from
                // positionH and positionV. All attributes go out before the first child element.
                writer.WriteAttribute("simplePos", false);
                // When the layout has no RelativeHeight, a fixed fallback is written so the
                // attribute is never absent.
                writer.WriteAttribute("relativeHeight", floatingLayout.RelativeHeight ?? 251659264);
                writer.WriteAttribute("behindDoc", floatingLayout.BehindText);
                writer.WriteAttribute("locked", floatingLayout.AnchorLock);
                writer.WriteAttribute("layoutInCell", floatingLayout.LayoutInCell);
                writer.WriteAttribute("allowOverlap", true);

                WriteSimplePosition(writer, "wp:simplePos");
                WriteHorizontalPosition(writer, floatingLayout.HorizontalPosition);
                WriteVerticalPosition(writer, floatingLayout.VerticalPosition);
            }

            // wp:extent is written for both layout kinds, from the layout Size in points.
            WriteSize(writer, "wp:extent", layout.Size);

            // An empty padding leaves out effectExtent entirely rather than writing it with zeros.
            if (!layout.EffectPadding.IsEmpty)
            {
                WriteEffectPadding(writer, layout.EffectPadding);
            }

            if (layout.IsFloating)
            {
                // The wrap polygon comes from the preserved fragment. When that lookup yields
                // null, the fixed literal is used instead. WriteWrap emits it only for the Tight
                // and Through styles.
                string wrapPolygon = state.preservationData["wrap/wrapPolygon"] ??
                    "<wp:wrapPolygon edited=\"0\"><wp:start x=\"0\" y=\"0\"/><wp:lineTo x=\"0\" y=\"21600\"/><wp:lineTo x=\"21600\" y=\"21600\"/><wp:lineTo x=\"21600\" y=\"0\"/><wp:lineTo x=\"0\" y=\"0\"/></wp:wrapPolygon>";
                WriteWrap(writer, floatingLayout.WrappingStyle, floatingLayout.WrapText, wrapPolygon);
            }

            // docPr takes the next drawing id from the context. Metadata is passed only when the
            // element reports HasMetadata; otherwise a generated name is used.
            WriteNonVisualDrawingProperties(writer, "wp:docPr", drawingElement.ElementType, drawingElement.HasMetadata ? drawingElement.Metadata : null);

            // cNvGraphicFramePr is written only when the aspect ratio is locked, so its
            // noChangeAspect attribute is always true when it appears.
            if (layout.LockAspectRatio)
            {
                WriteCommonNonVisualDrawingProperties(writer, layout.LockAspectRatio);
            }

            // The graphic goes after docPr and the frame properties and before the wp14 relative
            // sizes, keeping the sequence of this method.
            WriteGraphic(writer, drawingElement, state);

            // Write sizeRelH and sizeRelV
            RelativeSize relativeSize = drawingElement.Layout.RelativeSize;
            if (relativeSize != null)
            {
                // Each axis is checked on its own. A negative value such as -1 skips only that
                // axis, so a drawing can carry sizeRelH without sizeRelV.
                if (relativeSize.Horizontal.Value >= 0) // nonNegativeDecimal
                {
                    WriteHorizontalRelativeSize(writer, relativeSize.Horizontal);
                }
                if (relativeSize.Vertical.Value >= 0) // nonNegativeDecimal
                {
                    WriteVerticalRelativeSize(writer, relativeSize.Vertical);
                }
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes the named position element with both coordinates fixed at zero. The only caller
        /// passes wp:simplePos.
        /// </summary>
        private static void WriteSimplePosition(XWriter writer, string name)
        {
            writer.WriteStartElement(name);
            // Always written as zero
            writer.WriteAttribute("x", 0);
            writer.WriteAttribute("y", 0);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes wp:positionH with exactly one child. An Absolute type writes posOffset from
        /// Value; any other type writes an align keyword derived from the type and ignores Value.
        /// </summary>
        private static void WriteHorizontalPosition(XWriter writer, HorizontalPosition positionH)
        {
            writer.WriteStartElement("wp:positionH");
            writer.WriteAttribute("relativeFrom", DrawingMLConvert.FromHorizontalPositionAnchor(positionH.RelativeTo));

            if (positionH.PositionType == HorizontalPositionType.Absolute)
            {
                writer.WriteElement("wp:posOffset", DrawingMLConvert.FromPoint(positionH.Value));
            }
            else
            {
                writer.WriteElement("wp:align", DrawingMLConvert.FromHorizontalPositionType(positionH.PositionType));
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes wp14:sizeRelH. Value is a fraction scaled by 100000 and rounded, so 0.4 becomes
        /// 40000 and 0.123456 becomes 12346. The same HorizontalPosition carries both the
        /// relativeFrom anchor and the fraction.
        /// </summary>
        private static void WriteHorizontalRelativeSize(XWriter writer, HorizontalPosition sizeRelH)
        {
            writer.WriteStartElement("wp14:sizeRelH");
            writer.WriteAttribute("relativeFrom", DrawingMLConvert.FromHorizontalPositionAnchor(sizeRelH.RelativeTo));
            writer.WriteElement("wp14:pctWidth", (int)Math.Round(sizeRelH.Value * 100000));
            writer.WriteEndElement();
        }

        /// <summary>
        /// Vertical counterpart of WriteHorizontalPosition: an Absolute type writes posOffset from
        /// Value, and any other type writes wp:align and ignores Value.
        /// </summary>
        private static void WriteVerticalPosition(XWriter writer, VerticalPosition positionV)
        {
            writer.WriteStartElement("wp:positionV");
            writer.WriteAttribute("relativeFrom", DrawingMLConvert.FromVerticalPositionAnchor(positionV.RelativeTo));

            if (positionV.PositionType == VerticalPositionType.Absolute)
            {
                writer.WriteElement("wp:posOffset", DrawingMLConvert.FromPoint(positionV.Value));
            }
            else
            {
                writer.WriteElement("wp:align", DrawingMLConvert.FromVerticalPositionType(positionV.PositionType));
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// Vertical counterpart of WriteHorizontalRelativeSize: 0.25 becomes pctHeight 25000 after
        /// scaling by 100000 and rounding.
        /// </summary>
        private static void WriteVerticalRelativeSize(XWriter writer, VerticalPosition sizeRelV)
        {
            writer.WriteStartElement("wp14:sizeRelV");
            writer.WriteAttribute("relativeFrom", DrawingMLConvert.FromVerticalPositionAnchor(sizeRelV.RelativeTo));
            writer.WriteElement("wp14:pctHeight", (int)Math.Round(sizeRelV.Value * 100000));
            writer.WriteEndElement();
        }

        /// <summary>
        /// Unpacks Size into width and height for the overload below.
        /// </summary>
        private static void WriteSize(XWriter writer, string name, Size size)
        {
            WriteSize(writer, name, size.Width, size.Height);
        }

        /// <summary>
        /// Writes cx and cy converted from points. It is used for wp:extent, a:ext and a:chExt.
        /// </summary>
        private static void WriteSize(XWriter writer, string name, double width, double height)
        {
            writer.WriteStartElement(name);
            writer.WriteAttribute("cx", DrawingMLConvert.FromPoint(width));
            writer.WriteAttribute("cy", DrawingMLConvert.FromPoint(height));
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes wp:effectExtent with attributes in l, t, r, b order, each converted from points.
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
        /// Maps the wrapping style to at most one wrap element. BehindText and InFrontOfText both
        /// become wrapNone, because the behindDoc attribute on the anchor already records which
        /// side the drawing is on. Tight and Through write their start tag, then wrapText, then the
        /// raw polygon as the only child. Any style not listed, including None, writes no wrap
        /// element.
        /// </summary>
        private static void WriteWrap(XWriter writer, TextWrappingStyle wrappingStyle, WrapTextType wrapText, string wrapPolygon)
        {
            switch (wrappingStyle)
            {
                default: // None case, just for removing warning
                    break;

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
                    // The polygon is written as raw markup without escaping, so the string has to
                    // be well-formed wp:wrapPolygon XML.
                    writer.WriteRaw(wrapPolygon);
                    writer.WriteEndElement();
                    break;
            }
        }

        /// <summary>
        /// Writes a non-visual properties element under the given name, such as docPr or cNvPr.
        /// Each call takes a fresh id from the context, so the docPr and every cNvPr of group
        /// children and pictures each get their own id.
        /// </summary>
        private void WriteNonVisualDrawingProperties(XWriter writer, string elementName, ElementType elementType, DrawingMetadata metadata)
        {
            writer.WriteStartElement(elementName);

            int id = context.GetNextAvailableDrawingId();
            writer.WriteAttribute("id", id);

            // Restore the original value for the purpose of round-tripping
            string name = metadata?.Name ?? DrawingMLConvert.ToDescriptiveName(elementType) + " " + id.ToString();
            // Without a preserved name, the name is the descriptive type name, a space, and the
            // id. For id 7 it is ToDescriptiveName(elementType) followed by " 7".
            writer.WriteAttribute("name", name);

            // descr and title are written only when non-empty, and hidden only when true, so
            // missing values add no attributes.
            if (metadata != null)
            {
                // Restore the original values for the purpose of round-tripping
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
        /// Writes wp:cNvGraphicFramePr holding a:graphicFrameLocks. The a namespace is declared on
        /// the locks element itself because it comes before a:graphic, which makes its own
        /// declaration.
        /// </summary>
        private static void WriteCommonNonVisualDrawingProperties(XWriter writer, bool lockAspectRatio)
        {
            writer.WriteStartElement("wp:cNvGraphicFramePr");
            writer.WriteStartElement("a:graphicFrameLocks");
            writer.WriteAttribute("xmlns:a", "http://schemas.openxmlformats.org/drawingml/2006/main");
            writer.WriteAttribute("noChangeAspect", lockAspectRatio);
            writer.WriteEndElement();
            writer.WriteEndElement();
        }

        /// <summary>
        /// Declares the a namespace on a:graphic so graphicData and everything below it can use the
        /// a prefix.
        /// </summary>
        private void WriteGraphic(XWriter writer, DrawingElement drawingElement, State state)
        {
            writer.WriteStartElement("a:graphic");
            writer.WriteAttribute("xmlns:a", "http://schemas.openxmlformats.org/drawingml/2006/main");
            WriteGraphicData(writer, drawingElement, state);
            writer.WriteEndElement();
        }

        /// <summary>
        /// The uri comes from the element type, and the switch picks the content writer. Every call
        /// here passes isPartOfAGroup as false. A PreservedDrawingElement, or any type not listed,
        /// leaves graphicData empty apart from its uri.
        /// </summary>
        private void WriteGraphicData(XWriter writer, DrawingElement drawingElement, State state)
        {
            writer.WriteStartElement("a:graphicData");
            writer.WriteAttribute("uri", DrawingMLConvert.ToNamespaceUri(drawingElement.ElementType));

            switch (drawingElement.ElementType)
            {
                case ElementType.Shape:
                case ElementType.TextBox:
                    WriteShape(writer, (Shape)drawingElement, state, false);
                    break;

                case ElementType.Picture:
                    WritePicture(writer, (Picture)drawingElement, state, false);
                    break;

                case ElementType.Group:
                    WriteGroup(writer, (Group)drawingElement, state, false);
                    break;

                case ElementType.Chart:
                    WriteChart(writer, (Chart)drawingElement);
                    break;

                case ElementType.PreservedDrawingElement:
                    break;
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes wps:wsp in this order: cNvPr when inside a group, the non-visual shape element,
        /// spPr, style, then either text box content plus bodyPr or the preserved or default raw
        /// bodyPr. A top-level shape has no cNvPr because the anchor's docPr already describes the
        /// drawing.
        /// </summary>
        private void WriteShape(XWriter writer, Shape shape, State state, bool isPartOfAGroup)
        {
            writer.WriteStartElement("wps:wsp");

            if (isPartOfAGroup)
            {
                WriteNonVisualDrawingProperties(writer, "wps:cNvPr", ElementType.Shape, shape.HasMetadata ? shape.Metadata : null);
            }

            // Lines get a connector non-visual element with no attributes. Every other shape gets
            // cNvSpPr, whose txBox flag is true only for text boxes.
            if (shape.ShapeType == ShapeType.Line)
            {
                writer.WriteElement("wps:cNvCnPr");
            }
            else
            {
                writer.WriteElement("wps:cNvSpPr", "txBox", shape.ElementType == ElementType.TextBox);
            }

            WriteShapeProperties(writer, shape, state, isPartOfAGroup);

            // The style is the preserved one when present, otherwise a default chosen by the kind
            // of shape. A null or empty result writes no style element.
            string shapeStyle = state.GetPreservedOrDefaultShapeStyle(shape);
            if (!string.IsNullOrEmpty(shapeStyle))
            {
                writer.WriteRaw(shapeStyle);
            }

            // Text boxes write txbx before bodyPr and build bodyPr from TextBoxFormat. Other
            // shapes use the preserved or default raw bodyPr, so an open custom shape with nothing
            // preserved ends with no bodyPr at all.
            if (shape.ElementType == ElementType.TextBox)
            {
                TextBox textBox = (TextBox)shape;

                WriteShapeTextualContent(writer, textBox);
                WriteBodyProperties(writer, textBox.TextBoxFormat);
            }
            else
            {
                string bodyProperties = state.GetPreservedOrDefaultBodyProperties(shape);
                if (!string.IsNullOrEmpty(bodyProperties))
                {
                    writer.WriteRaw(bodyProperties);
                }
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes pic:pic with children in the order nvPicPr, blipFill, spPr, and declares the pic
        /// namespace on the element.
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

        [SuppressMessage("Design", "CA1031:Do not catch general exception types", Justification = "Required for writing any document using external dependency")]
        private static void WriteShapeProperties(XWriter writer, Shape shape, State state, bool isPartOfAGroup)
        {
            // The spPr prefix comes from the element type. Children are written as transform,
            // geometry, optional fill, optional outline, then the preserved spPr entries.
            writer.WriteStartElement(DrawingMLConvert.ToNamespacePrefix(shape.ElementType) + ":spPr");

            // Only a shape inside a group uses its floating position as a:off. A top-level shape
            // is placed by the anchor's positionH and positionV, so its offset is 0,0. For
            // example, a grouped shape at 10 and 20 points gets off x FromPoint(10) and y
            // FromPoint(20).
            FloatingLayout floatingLayout = isPartOfAGroup ? shape.Layout as FloatingLayout : null;
            Point chOff = floatingLayout != null ? new Point(floatingLayout.HorizontalPosition.Value, floatingLayout.VerticalPosition.Value) : new Point(0, 0);
            WriteTransform(writer, shape.Layout.Transform, chOff, shape.Layout.Size);
            WriteGeometry(writer, shape.ShapeType, shape.AdjustValues, state.preservationData);

            // Fill and outline are each left out when the shape has none, and WriteOutline also
            // writes nothing for a default pen.
            if (shape.HasFill)
            {
                WriteFill(writer, shape.Fill);
            }
            if (shape.HasOutline)
            {
                WriteOutline(writer, shape.Outline, shape.HeadEnd, shape.TailEnd);
            }

            // Any extension typically goes after the Outline
            foreach (KeyValuePair<string, string> nameValuePair in state.preservationData.GetWithPrefix("spPr/"))
            {
                // Keys containing Geom are skipped because WriteGeometry has already written the
                // geometry from the same fragment; without the skip it would appear twice.
                if (nameValuePair.Key.Contains("Geom"))
                {
                    continue;
                }

                writer.WriteRaw(nameValuePair.Value);
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes wps:txbx, with the id attribute only when a story id is set. The context writes
        /// the block content.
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

        /// <summary>
        /// Builds wps:bodyPr from TextBoxFormat. Attributes come first: the mapped fields, upright
        /// only when text rotation is off, then either three fixed defaults when nothing is
        /// preserved or the preserved attributes. Children follow: preserved prstTxWarp, one
        /// autofit element, then preserved scene3d, sp3d, flatTx and extLst in that order.
        /// </summary>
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
            if (textBoxFormat.DoNotRotateText)
            {
                writer.WriteAttribute("upright", true);
            }


            PreservedOpenXmlFragment preservedBodyPr = textBoxFormat.Tag as PreservedOpenXmlFragment;
            // A fragment with a different key counts as nothing preserved, which selects the
            // default-attribute branch below.
            if (preservedBodyPr != null && preservedBodyPr.Key != DrawingMLConvert.PreservationKey)
            {
                preservedBodyPr = null;
            }

            bool isV2b = preservedBodyPr == null;
            if (isV2b)
            {
                writer.WriteAttribute("vertOverflow", "overflow");
                writer.WriteAttribute("horzOverflow", "overflow");
                writer.WriteAttribute("compatLnSpc", "1");
            }
            else
            {
                foreach (KeyValuePair<string, string> nameValuePair in preservedBodyPr.GetWithPrefix("attribute/"))
                {
                    writer.WriteAttribute(nameValuePair.Key, nameValuePair.Value);
                }
            }

            if (preservedBodyPr != null)
            {
                preservedBodyPr.WriteRaw(writer, "prstTxWarp");
            }

            // One autofit element is written for each of None, ShrinkTextOnOverflow and
            // ResizeShapeToFitText. Any other value writes none.
            switch (textBoxFormat.AutoFit)
            {
                case TextAutoFit.None:
                    writer.WriteElement("a:noAutofit");
                    break;

                case TextAutoFit.ShrinkTextOnOverflow:
                    writer.WriteStartElement("a:normAutofit");
                    if (textBoxFormat.AutoFitShrinkTextFontScaleInternal.HasValue)
                    {
                        // The fraction is scaled by 100000 and truncated, not rounded, so 0.5
                        // gives 50000 and 0.123456 gives 12345. fontScale and lnSpcReduction are
                        // each written only when set.
                        writer.WriteAttribute("fontScale", (int)(textBoxFormat.AutoFitShrinkTextFontScaleInternal.Value * 100000));
                    }
                    if (textBoxFormat.AutoFitShrinkTextLineSpaceReductionInternal.HasValue)
                    {
                        writer.WriteAttribute("lnSpcReduction", (int)(textBoxFormat.AutoFitShrinkTextLineSpaceReductionInternal.Value * 100000));
                    }
                    writer.WriteEndElement();
                    break;

                case TextAutoFit.ResizeShapeToFitText:
                    writer.WriteElement("a:spAutoFit");
                    break;
            }

            if (preservedBodyPr != null)
            {
                preservedBodyPr.WriteRaw(writer, "scene3d", "sp3d", "flatTx", "extLst");
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes pic:nvPicPr. The picture's cNvPr takes a new id from the context and no metadata,
        /// so its name is always the generated type name plus id.
        /// </summary>
        private void WriteNonVisualPictureProperties(XWriter writer)
        {
            writer.WriteStartElement("pic:nvPicPr");

            WriteNonVisualDrawingProperties(writer, "pic:cNvPr", ElementType.Picture, null);

            writer.WriteElement("pic:cNvPicPr");
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes pic:blipFill in this order: optional dpi and rotWithShape from preserved data,
        /// the blip, an optional source crop, stretch, then tile.
        /// </summary>
        private void WritePictureFill(XWriter writer, Picture picture)
        {
            PicturePreservationData picturePreservationData = picture.PictureTag as PicturePreservationData;

            writer.WriteStartElement("pic:blipFill");
            // Both attributes are written only when preservation data exists and holds a value for
            // them.
            if (picturePreservationData?.DPISetting.HasValue == true)
            {
                writer.WriteAttribute("dpi", picturePreservationData?.DPISetting.Value);
            }
            if (picturePreservationData?.RotateWithShape.HasValue == true)
            {
                writer.WriteAttribute("rotWithShape", picturePreservationData?.RotateWithShape.Value);
            }
            WriteBlip(writer, picture, picturePreservationData);

            // The crop is written only when it differs from RelativePadding.None. Each side is a
            // fraction scaled by 100000 and truncated, so a left crop of 0.25 gives l 25000.
            if (picture.cropValue != RelativePadding.None)
            {
                writer.WriteStartElement("a:srcRect");
                writer.WriteAttribute("l", (int)(picture.cropValue.Left * 100000));
                writer.WriteAttribute("t", (int)(picture.cropValue.Top * 100000));
                writer.WriteAttribute("r", (int)(picture.cropValue.Right * 100000));
                writer.WriteAttribute("b", (int)(picture.cropValue.Bottom * 100000));
                writer.WriteEndElement();
            }

            // With preservation data, its stored stretch fragment is written as is. Without it, a
            // stretch holding an empty fillRect is written.
            if (picturePreservationData != null)
            {
                writer.WriteRaw(picturePreservationData.BlipFillXmlFragment["stretch"]);
            }
            else
            {
                // Write default stretch
                writer.WriteStartElement("a:stretch");
                writer.WriteElement("a:fillRect");
                writer.WriteEndElement();
            }

            // The tile fragment follows stretch. Without preservation data the argument is null.
            writer.WriteRaw(picturePreservationData?.BlipFillXmlFragment["tile"]);

            writer.WriteEndElement();
        }

        [SuppressMessage("Performance", "CA1806:Do not ignore method results", Justification = "No use of result/object")]
        [SuppressMessage("Design", "CA1031:Do not catch general exception types", Justification = "No specific reason")]
        private void WriteBlip(XWriter writer, Picture picture, PicturePreservationData picturePreservationData)
        {
            writer.WriteStartElement("a:blip");

            // Use Print compression state if data is not preserved
            writer.WriteAttribute("cstate", picturePreservationData != null ? picturePreservationData.CompressionState : "print");

            // For SVG pictures, r:embed gets a raster fallback, and the SVG itself goes into the
            // extension written by WriteExtSvgBlip.
            bool isSvgPictureFormat = (picture.Format == PictureFormat.Svg);
            if (isSvgPictureFormat)
            {
                PictureData pictureData = picture.bitmapData;
                // When the bitmap data has no stream, the SVG is rasterized to PNG if a picture
                // stream is open. A failed rasterization uses the invalid-image placeholder, and
                // no stream at all uses the missing-image placeholder.
                if (pictureData.Stream == null) // Refers to file path case
                {
                    if (picture.PictureStream != null) // Stream is opened from a custom file path
                    {
                        // Try some rasterization
                        Stream svgRasterizedImage = null;
                        bool success = SvgDocumentFactory.TryRasterizeSvg(picture.PictureStream, ref svgRasterizedImage);

                        // On success the output is cast to MemoryStream for PictureData.Create, so
                        // the rasterizer has to hand back a MemoryStream.
                        if (success)
                        {
                            // Convert the rasterized output to a png image
                            pictureData = PictureData.Create((MemoryStream)svgRasterizedImage, PictureFormat.Png);
                        }
                        else
                        {
                            pictureData = PictureData.Create(PictureData.invalidImage, PictureFormat.Png);
                        }
                    }
                    else
                    {
                        // Assign missing case
                        pictureData = PictureData.Create(PictureData.missingImage, PictureFormat.Png);
                    }
                }

                // The fallback is saved as a separate Picture built from the chosen data, so
                // r:embed points to the raster image, not the SVG. When the bitmap data already
                // has a stream, that data is used unchanged.
                Picture newPicture = new Picture(picture.Document, pictureData);
                writer.WriteAttribute("r:embed", context.SavePictureStream(newPicture));
            }
            else
            {
                // Non-SVG pictures use r:link when a link is set and r:embed otherwise. The value
                // is whatever id SavePictureStream returns for the picture.
                writer.WriteAttribute(!string.IsNullOrEmpty(picture.Link) ? "r:link" : "r:embed", context.SavePictureStream(picture));
            }

            // Preserve unknown attributes/elements and rewrite known child elements in its schema order
            writer.WriteRaw(picturePreservationData?.BlipXmlFragment["alphaBiLevel"]);
            // Each effect is looked up by name and written separately, so this fixed list decides
            // their output order whatever their order in the preserved fragment. Without
            // preservation data every call passes null.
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

            // The extension list is the last child of the blip.
            WriteExtLst(writer, picture, picturePreservationData, isSvgPictureFormat, picture.OnlineVideo);

            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes a:extLst with the preserved blip extensions first, then the SVG extension, then
        /// the online video extension. When none of the three applies, the method returns before
        /// writing, so no empty extLst appears.
        /// </summary>
        private void WriteExtLst(XWriter writer, Picture picture, PicturePreservationData picturePreservationData, bool isSvgPictureFormat, OnlineVideo onlineVideo)
        {
            if ((picturePreservationData?.BlipExtLst == null) && !isSvgPictureFormat && (onlineVideo == null))
            {
                return;
            }

            writer.WriteStartElement("a:extLst");

            if (picturePreservationData?.BlipExtLst != null)
            {
                foreach (string blipExtension in picturePreservationData.BlipExtLst)
                {
                    writer.WriteRaw(blipExtension);
                }
            }

            // Write Svg extension
            if (isSvgPictureFormat)
            {
                WriteExtSvgBlip(writer, picture);
            }

            // Write Online video extension
            if (onlineVideo != null)
            {
                WriteOnlineVideo(writer, onlineVideo);
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// SavePictureStream is called again here with the original picture, so an SVG picture
        /// yields two saved streams: the raster fallback from WriteBlip and the SVG referenced by
        /// this svgBlip.
        /// </summary>
        private void WriteExtSvgBlip(XWriter writer, Picture picture)
        {
            // Write the SVG blip
            writer.WriteStartElement("a:ext");
            writer.WriteAttribute("uri", "{96DAC541-7B7A-43D3-8B79-37D633B846F1}");
            writer.WriteStartElement("asvg:svgBlip");
            writer.WriteNamespace("asvg", "http://schemas.microsoft.com/office/drawing/2016/SVG/main");
            writer.WriteAttribute(!string.IsNullOrEmpty(picture.Link) ? "r:link" : "r:embed", context.SavePictureStream(picture));
            writer.WriteEndElement();
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes the web video extension inside the blip's extLst. embeddedHtml is written only
        /// when non-empty, and w and h only when positive, so zero or negative sizes are left out.
        /// </summary>
        private static void WriteOnlineVideo(XWriter writer, OnlineVideo onlineVideo)
        {
            writer.WriteStartElement("a:ext");
            writer.WriteAttribute("uri", "{C809E66F-F1BF-436E-b5F7-EEA9579F0CBA}");
            writer.WriteStartElement("wp15:webVideoPr");
            writer.WriteNamespace("wp15", "http://schemas.microsoft.com/office/word/2012/wordprocessingDrawing");
            if (!string.IsNullOrEmpty(onlineVideo.EmbeddedHtml))
            {
                writer.WriteAttribute("embeddedHtml", onlineVideo.EmbeddedHtml);
            }
            if (onlineVideo.Width > 0)
            {
                writer.WriteAttribute("w", onlineVideo.Width);
            }
            if (onlineVideo.Height > 0)
            {
                writer.WriteAttribute("h", onlineVideo.Height);
            }
            writer.WriteEndElement();
            writer.WriteEndElement();
        }

        [SuppressMessage("Design", "CA1062:Validate arguments of public methods", Justification = "Parameter called internally only and is non-nullable")]
        private static void WriteTransform(XWriter writer, Transform transform, Point offset, Size size, LayoutData chLayout = null, string elementName = "a:xfrm")
        {
            writer.WriteStartElement(elementName);

            // Worked example: a rotation of 30 with only flipH becomes 330 and is written as
            // 19800000. With both flips or neither it stays 30 and is written as 1800000. A zero
            // rotation writes no rot attribute.
            double rotation = transform.Rotation;

            // A single flip reverses the direction of the rotation
            if (transform.FlipHorizontal != transform.FlipVertical &&
                rotation != 0)
            {
                rotation = 360 - rotation;
            }

            if (rotation != 0)
            {
                // Transform from degrees to 60000ths of a degree
                writer.WriteAttribute("rot", (int)Math.Round(rotation * 60000));
            }

            // Flips are written only when true, so an unflipped element carries no flip
            // attributes.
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

            // chOff and chExt give a group's child coordinate space, taken from the combined
            // layout data of its children.
            if (chLayout != null)
            {
                WriteOffset(writer, "a:chOff", chLayout.Left, chLayout.Top);
                WriteSize(writer, "a:chExt", chLayout.Width, chLayout.Height);
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes x and y converted from points. It is used for a:off and a:chOff.
        /// </summary>
        private static void WriteOffset(XWriter writer, string elementName, double offsetX, double offsetY)
        {
            writer.WriteStartElement(elementName);
            writer.WriteAttribute("x", DrawingMLConvert.FromPoint(offsetX));
            writer.WriteAttribute("y", DrawingMLConvert.FromPoint(offsetY));
            writer.WriteEndElement();
        }

        /// <summary>
        /// Chooses the geometry. Non-custom shape types always become a preset named from the shape
        /// type. A custom shape with a preserved preset name writes that preset; without one it
        /// becomes custGeom built from preserved data.
        /// </summary>
        private static void WriteGeometry(XWriter writer, ShapeType shapeType, IDictionary<string, double> adjustValues, PreservedOpenXmlFragment preservationData)
        {
            if (shapeType == ShapeType.Custom)
            {
                string prst = preservationData["spPr/prstGeom/prst"];

                // If custom geometry, write that else write a preset geometry
                if (string.IsNullOrEmpty(prst))
                {
                    WriteCustomGeometry(writer, adjustValues, preservationData);
                }
                else
                {
                    WritePresetGeometry(writer, shapeType, prst, adjustValues);
                }
            }
            else
            {
                WritePresetGeometry(writer, shapeType, null, adjustValues);
            }
        }

        /// <summary>
        /// prst comes from the shape type unless the type is Custom, in which case the preserved
        /// name passed in is used. DrawingMLConvert writes the adjust values inside the element.
        /// </summary>
        private static void WritePresetGeometry(XWriter writer, ShapeType shapeType, string prst, IDictionary<string, double> adjustValues)
        {
            writer.WriteStartElement("a:prstGeom");
            writer.WriteAttribute("prst", shapeType != ShapeType.Custom ? DrawingMLConvert.FromShapeType(shapeType) : prst);

            DrawingMLConvert.WriteShapeAdjustValues(writer, adjustValues);

            writer.WriteEndElement();
        }

        /// <summary>
        /// Adjust values come first, then every preserved entry under spPr/custGeom/ in the order
        /// GetWithPrefix returns them.
        /// </summary>
        private static void WriteCustomGeometry(XWriter writer, IDictionary<string, double> adjustValues, PreservedOpenXmlFragment preservationData)
        {
            writer.WriteStartElement("a:custGeom");

            DrawingMLConvert.WriteShapeAdjustValues(writer, adjustValues);

            foreach (KeyValuePair<string, string> nameValuePair in preservationData.GetWithPrefix("spPr/custGeom/"))
            {
                writer.WriteRaw(nameValuePair.Value);
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// Maps the brush type to a fill element. Empty writes noFill and GroupFill writes grpFill.
        /// A preserved brush writes its raw fragment stored under the empty key, but only when the
        /// fragment key matches. Types not listed write nothing.
        /// </summary>
        private static void WriteFill(XWriter writer, Brush brush)
        {
            switch (brush.BrushType)
            {
                default: // None case, just for removing warning
                    break;

                case BrushType.Empty:
                    writer.WriteElement("a:noFill");
                    break;

                case BrushType.GroupFill:
                    writer.WriteElement("a:grpFill");
                    break;

                case BrushType.Preserved:
                    PreservedOpenXmlFragment preservedOpenXmlFragment = ((PreservedBrush)brush).Tag as PreservedOpenXmlFragment;
                    if (preservedOpenXmlFragment != null && preservedOpenXmlFragment.Key == DrawingMLConvert.PreservationKey)
                    {
                        writer.WriteRaw(preservedOpenXmlFragment[string.Empty]);
                    }
                    break;

                case BrushType.SolidColor:
                    WriteSolidFill(writer, (SolidColorBrush)brush);
                    break;
            }
        }

        private static void WriteSolidFill(XWriter writer, SolidColorBrush brush)
        {
            // An empty color writes no solidFill element at all.
            if (brush.Color.IsEmpty)
            {
                return;
            }

            writer.WriteStartElement("a:solidFill");
            WriteRgbHexColor(writer, brush.Color);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes a:ln. A default pen writes nothing, a width of 0 leaves out w, and a Single
        /// compound type leaves out cmpd. Attributes, including preserved ones, all come before the
        /// children: fill, preserved dash and join, head and tail ends, then preserved extLst.
        /// </summary>
        private static void WriteOutline(XWriter writer, Pen pen, LineEndProperties headEnd, LineEndProperties tailEnd)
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
            if (pen.CompoundType != PenCompoundType.Single)
            {
                writer.WriteAttribute("cmpd", DrawingMLConvert.FromPenCompoundType(pen.CompoundType));
            }

            PreservedOpenXmlFragment preservedOpenXmlFragment = pen.Tag as PreservedOpenXmlFragment;
            // A fragment with another key is dropped, so none of the preserved attributes or
            // children below are written.
            if (preservedOpenXmlFragment != null && preservedOpenXmlFragment.Key != DrawingMLConvert.PreservationKey)
            {
                preservedOpenXmlFragment = null;
            }

            if (preservedOpenXmlFragment != null)
            {
                foreach (KeyValuePair<string, string> nameValuePair in preservedOpenXmlFragment.GetWithPrefix("attribute/"))
                {
                    writer.WriteAttribute(nameValuePair.Key, nameValuePair.Value);
                }
            }

            // Children follow schema order: fill, the preserved dash and join elements, then
            // head and tail ends, then the preserved extLst.
            WriteFill(writer, pen.Fill);

            if (preservedOpenXmlFragment != null)
            {
                preservedOpenXmlFragment.WriteRaw(writer, "prstDash", "custDash", "round", "bevel", "miter");
            }

            WriteLineEndProperties(writer, headEnd, "a:headEnd");
            WriteLineEndProperties(writer, tailEnd, "a:tailEnd");

            if (preservedOpenXmlFragment != null)
            {
                preservedOpenXmlFragment.WriteRaw(writer, "extLst");
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// A null line end writes nothing. Otherwise type, len and w are all written through
        /// DrawingMLConvert.
        /// </summary>
        private static void WriteLineEndProperties(XWriter writer, LineEndProperties lineEnd, string elementName)
        {
            if (lineEnd == null)
            {
                return;
            }

            writer.WriteStartElement(elementName);
            writer.WriteAttribute("type", DrawingMLConvert.FromLineEndType(lineEnd.Type));
            writer.WriteAttribute("len", DrawingMLConvert.FromLineEndLength(lineEnd.Length));
            writer.WriteAttribute("w", DrawingMLConvert.FromLineEndWidth(lineEnd.Width));
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes a:srgbClr with the value from OpenXmlConvert.FromColor, followed by any alpha
        /// child.
        /// </summary>
        private static void WriteRgbHexColor(XWriter writer, Color color)
        {
            writer.WriteStartElement("a:srgbClr");
            writer.WriteAttribute("val", OpenXmlConvert.FromColor(color));
            WriteColorTransforms(writer, color);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Alpha is written only when the color is not fully opaque. It is scaled to 100000 and
        /// rounded, so A 128 gives round(50196.08) = 50196 and A 0 gives 0.
        /// </summary>
        private static void WriteColorTransforms(XWriter writer, Color color)
        {
            if (color.A != 255)
            {
                writer.WriteElement("a:alpha", "val", (int)Math.Round(color.A * 100000 / 255.0));
            }
        }

        // A group is serialized inline together with its child elements
        private void WriteGroup(XWriter writer, Group group, State state, bool isPartOfAGroup)
        {
            // A top-level group is written as wpg:wgp with no cNvPr, since the anchor's docPr
            // covers it. A nested group is wpg:grpSp with its own cNvPr and a new id. Then come
            // cNvGrpSpPr, grpSpPr, and each child in DrawingsInternal order, recursing for nested
            // groups.
            if (isPartOfAGroup)
            {
                writer.WriteStartElement("wpg:grpSp");
                WriteNonVisualDrawingProperties(writer, "wpg:cNvPr", ElementType.Group, group.HasMetadata ? group.Metadata : null);
            }
            else
            {
                writer.WriteStartElement("wpg:wgp");
            }

            writer.WriteElement("wpg:cNvGrpSpPr");

            WriteGroupProperties(writer, group, state, isPartOfAGroup);

            foreach (DrawingElement drawingElement in group.DrawingsInternal)
            {
                WriteDrawingAsPartOfGroup(writer, drawingElement);
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes grpSpPr: the transform with child offset and extent from the children's layout
        /// data, the group fill, then every preserved spPr entry of this group's State.
        /// </summary>
        private void WriteGroupProperties(XWriter writer, Group group, State state, bool isPartOfAGroup)
        {
            writer.WriteStartElement("wpg:grpSpPr");

            // As for shapes, only a nested group uses its floating position as off. A top-level
            // group writes 0,0.
            FloatingLayout floatingLayout = isPartOfAGroup ? group.Layout as FloatingLayout : null;
            Point chOff = floatingLayout != null ? new Point(floatingLayout.HorizontalPosition.Value, floatingLayout.VerticalPosition.Value) : new Point(0, 0);
            WriteTransform(writer, group.Layout.Transform, chOff, group.Layout.Size, group.DrawingsInternal.LayoutData);

            WriteFill(writer, group.Fill);

            foreach (KeyValuePair<string, string> nameValuePair in state.preservationData.GetWithPrefix("spPr/"))
            {
                writer.WriteRaw(nameValuePair.Value);
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes one group child. A PreservedDrawingElement is written from the raw XML string in
        /// its Tag, or skipped when the Tag is not a string. Other children get a State built from
        /// their own Tag and pass isPartOfAGroup as true, so they write their own cNvPr and use
        /// their floating position as offset.
        /// </summary>
        private void WriteDrawingAsPartOfGroup(XWriter writer, DrawingElement drawingElement)
        {
            if (drawingElement is PreservedDrawingElement)
            {
                string rawXml = drawingElement.Tag as string;
                if (rawXml != null)
                {
                    writer.WriteRaw(rawXml);
                }

                // Return as is, as we can't process anything more than rawXML here (there is nothing more here)
                return;
            }

            State state = new State(drawingElement.Tag as PreservedOpenXmlFragment);

            switch (drawingElement.ElementType)
            {
                case ElementType.Shape:
                case ElementType.TextBox:
                    WriteShape(writer, (Shape)drawingElement, state, true);
                    break;

                case ElementType.Picture:
                    WritePicture(writer, (Picture)drawingElement, state, true);
                    break;

                case ElementType.Group:
                    WriteGroup(writer, (Group)drawingElement, state, true);
                    break;

                // A chart is written the same way inside or outside a group, with no cNvPr of its
                // own.
                case ElementType.Chart:
                    WriteChart(writer, (Chart)drawingElement);
                    break;

                case ElementType.PreservedDrawingElement:
                    break;
            }
        }

        /// <summary>
        /// Writes c:chart with its namespace declarations. The context writes the chart part and
        /// returns the relationship id used for r:id.
        /// </summary>
        private void WriteChart(XWriter writer, Chart chart)
        {
            writer.WriteStartElement("c:chart");
            writer.WriteAttribute("xmlns:c", "http://schemas.openxmlformats.org/drawingml/2006/chart");
            writer.WriteAttribute("xmlns:r", "http://schemas.openxmlformats.org/officeDocument/2006/relationships");
            writer.WriteAttribute("r:id", context.WriteExcelChart(chart));
            writer.WriteEndElement();
        }

        #endregion

        #region Nested Types

        /// <summary>
        /// Holds the preservation fragment for one drawing element. The field is never null: it is
        /// either the element's fragment with the matching key or the shared empty default, so
        /// callers index it without null checks.
        /// </summary>
        private sealed class State
        {
            /// <summary>
            /// One empty fragment shared by every State whose element has nothing usable preserved.
            /// It is only read.
            /// </summary>
            private static readonly PreservedOpenXmlFragment DefaultPreservationData = new PreservedOpenXmlFragment();

            public readonly PreservedOpenXmlFragment preservationData;

            public State(PreservedOpenXmlFragment preservationData)
            {
                // Use default if null or key is not of expected type
                this.preservationData = preservationData != null && preservationData.Key == DrawingMLConvert.PreservationKey ? preservationData : DefaultPreservationData;
            }

            /// <summary>
            /// Returns the preserved style when it is non-empty. Otherwise a default is chosen,
            /// checked in this order: text box, closed shape, then any non-custom type. An open
            /// custom shape that is not a text box gets null, and no style is written.
            /// </summary>
            public string GetPreservedOrDefaultShapeStyle(Shape shape)
            {
                string preservedShapeStyle = preservationData["style"];
                if (!string.IsNullOrEmpty(preservedShapeStyle))
                {
                    return preservedShapeStyle;
                }

                if (shape.ElementType == ElementType.TextBox)
                {
                    return @"<wps:style><a:lnRef idx=""0""><a:schemeClr val=""accent1""/></a:lnRef><a:fillRef idx=""0""><a:schemeClr val=""accent1""/></a:fillRef><a:effectRef idx=""0""><a:schemeClr val=""accent1""/></a:effectRef><a:fontRef idx=""minor""><a:schemeClr val=""dk1""/></a:fontRef></wps:style>";
                }

                if (shape.IsShapeClosed) // Closed shape
                {
                    return @"<wps:style><a:lnRef idx=""2""><a:schemeClr val=""accent1""><a:shade val=""50000""/></a:schemeClr></a:lnRef><a:fillRef idx=""1""><a:schemeClr val=""accent1""/></a:fillRef><a:effectRef idx=""0""><a:schemeClr val=""accent1""/></a:effectRef><a:fontRef idx=""minor""><a:schemeClr val=""lt1""/></a:fontRef></wps:style>";
                }

                if (shape.ShapeType != ShapeType.Custom) // Line and Curve shape
                {
                    return @"<wps:style><a:lnRef idx=""1""><a:schemeClr val=""accent1""/></a:lnRef><a:fillRef idx=""0""><a:schemeClr val=""accent1""/></a:fillRef><a:effectRef idx=""0""><a:schemeClr val=""accent1""/></a:effectRef><a:fontRef idx=""minor""><a:schemeClr val=""tx1""/></a:fontRef></wps:style>";
                }

                return null;
            }

            /// <summary>
            /// Returns the preserved bodyPr when it is non-empty. Otherwise closed shapes get a
            /// full default bodyPr, open non-custom types an empty one, and open custom shapes
            /// null, so no bodyPr is written for them. Text boxes never reach this method.
            /// </summary>
            public string GetPreservedOrDefaultBodyProperties(Shape shape)
            {
                string preservedBodyProperties = preservationData["bodyPr"];
                if (!string.IsNullOrEmpty(preservedBodyProperties))
                {
                    return preservedBodyProperties;
                }

                if (shape.IsShapeClosed) // Closed shape
                {
                    return @"<wps:bodyPr rot=""0"" spcFirstLastPara=""0"" vertOverflow=""overflow"" horzOverflow=""overflow"" vert=""horz"" wrap=""square"" lIns=""91440"" tIns=""45720"" rIns=""91440"" bIns=""45720"" numCol=""1"" spcCol=""0"" rtlCol=""0"" fromWordArt=""0"" anchor=""ctr"" anchorCtr=""0"" forceAA=""0"" compatLnSpc=""1""><a:prstTxWarp prst=""textNoShape""><a:avLst/></a:prstTxWarp><a:noAutofit/></wps:bodyPr>";
                }

                if (shape.ShapeType != ShapeType.Custom) // Line and Curve shape
                {
                    return "<wps:bodyPr/>";
                }

                return null;
            }
        }
#endregion
    }
}
