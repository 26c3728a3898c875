/*
 * Serializes one drawing element, either a shape or a group, into a w:pict element of VML markup.
 * Values from the drawing model are merged with a preserved fragment taken from the element's Tag.
 * Write makes a fresh writer, and WritePict emits the shape type before handing off to WriteShape
 * or WriteGroup. Groups recurse through WriteDrawingAsPartOfGroup with isPartOfGroup set to true.
 * The only state kept across calls is the context's VmlShapeTypes dictionary, which makes sure
 * each shape type id is written once. Style strings are built from computed properties, with any
 * preserved style text appended last.
 */
using System.Globalization;
using System.Linq;
using System.Text;

using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.OpenXml;
using RalsaLin.Office.OpenXml.Xml;

namespace RalsaLin.Office.Document.OpenXml.Drawing
{
	using Drawing = RalsaLin.Office.Document.Drawing;

	/// <summary>
	/// The context field used here comes from the DrawingWriter base class. It provides the shape
	/// type registry, picture saving and text box content writing.
	/// </summary>
	internal sealed class VmlWriter : DrawingWriter
	{
		/// <summary>
		/// Carries the preservation data of the single drawing element being written. WritePict and
		/// WriteDrawingAsPartOfGroup build a new one for each element.
		/// </summary>
		private sealed class State
		{
			public readonly PreservedOpenXmlFragment preservationData;

			/// <summary>
			/// A single empty fragment shared by every State that has no usable preserved data.
			/// Lookups on it find nothing, so all output comes from the model.
			/// </summary>
			private static readonly PreservedOpenXmlFragment DefaultPreservationData = new PreservedOpenXmlFragment();

			public State(PreservedOpenXmlFragment preservationData)
			{
				// A fragment is accepted only when its Key equals VmlConvert.PreservationKey. A
				// null fragment, or one stored under another key, falls back to the shared empty
				// fragment.
				this.preservationData = preservationData != null && preservationData.Key == VmlConvert.PreservationKey
					? preservationData
					: DefaultPreservationData;
			}
		}

		private VmlWriter(IDrawingWriterContext context)
			: base(context)
		{
		}

		public static void Write(XWriter writer, DrawingElement drawingElement, IDrawingWriterContext context)
		{
			// A new writer is created for each drawing. Anything that must persist between
			// drawings is kept in the context.
			new VmlWriter(context).WritePict(writer, drawingElement);
		}

		private void WritePict(XWriter writer, DrawingElement drawingElement)
		{
			// If Tag is not a PreservedOpenXmlFragment, the cast yields null and State falls back
			// to the empty default.
			var state = new State(drawingElement.Tag as PreservedOpenXmlFragment);

			writer.WriteStartElement("w:pict");

			// The shape type is written first, directly inside w:pict and before the shape or
			// group element.
			WriteShapetype(writer, state);

			// Anything that is not a group is cast to Shape.
			if (drawingElement is Drawing.Group)
				WriteGroup(writer, (Drawing.Group) drawingElement, state, false);
			else
				WriteShape(writer, (Drawing.Shape) drawingElement, state, false);

			writer.WriteEndElement();
		}

		private void WriteShapetype(XWriter writer, State state)
		{
			var shapetypeId = state.preservationData["shapetype/id"];
			// A null id means no shape type was preserved. A known id is skipped, so the raw
			// shapetype markup is written once per context and later shapes with the same id emit
			// nothing.
			if (shapetypeId != null && !context.VmlShapeTypes.ContainsKey(shapetypeId))
			{
				var shapetype = state.preservationData["shapetype"];
				writer.WriteRaw(shapetype);
				context.VmlShapeTypes.Add(shapetypeId, shapetype);
			}
		}

		private void WriteShape(XWriter writer, Drawing.Shape shape, State state, bool isPartOfGroup)
		{
			// A preserved element name, stored under the empty key, takes priority over the name
			// derived from ShapeType. The name chosen here also decides isShapeClosed.
			var elementName = state.preservationData[string.Empty] ?? VmlConvert.FromShapeType(shape.ShapeType);
			// For a shape that is not closed, width, height and position offsets are left out of
			// the style.
			var isShapeClosed = VmlConvert.IsShapeClosed(elementName);

			writer.WriteStartElement("v:" + elementName);
			string preservedStyleValue = null;

			var layout = shape.Layout;
			// When the layout is not floating this is null, and positioning, wrapping and
			// allowincell output is skipped.
			var floatingLayout = layout.IsFloating ? (FloatingLayout)layout : null;

			switch (shape.ShapeType)
			{
				case Drawing.ShapeType.Line:
					// The from and to points are written only when the element name is "line". A
					// preserved element with a different name gets no endpoints.
					if (elementName == "line")
					{
						// Each coordinate is taken from the floating position only when its
						// PositionType is 0, and is 0 otherwise. For example, offsets 10 and 20
						// with a size of 100 by 0 give from (10,20) and to (110,20).
						var start = floatingLayout != null ?
							new Drawing.Point(
								floatingLayout.HorizontalPosition.PositionType == 0 ? floatingLayout.HorizontalPosition.Value : 0,
								floatingLayout.VerticalPosition.PositionType == 0 ? floatingLayout.VerticalPosition.Value : 0) :
							default(Drawing.Point);

						var end = new Drawing.Point(start.X + layout.Size.Width, start.Y + layout.Size.Height);

						writer.WriteAttribute("from", VmlConvert.WritePoint(start, isPartOfGroup));
						writer.WriteAttribute("to", VmlConvert.WritePoint(end, isPartOfGroup));
					}
					break;

				case Drawing.ShapeType.RoundedRectangle:
					double adj;
					// The adj value falls back to 16667 when it is missing or NaN. Dividing by
					// 100000 gives the fraction 0.16667 that is passed to FromPercent.
					if (!shape.AdjustValues.TryGetValue("adj", out adj) || double.IsNaN(adj))
						adj = 16667;
					writer.WriteAttribute("arcsize", VmlConvert.FromPercent(adj / 100000));
					break;
			}

			if (shape.HorizontalRule)
			{
				// A horizontal rule gets fixed attributes. The matching preserved attributes are
				// removed so the loop below does not write them a second time.
				writer.WriteAttribute("id", "_x0000_i1025");
				writer.WriteAttribute("o:hralign", "center");
				writer.WriteAttribute("o:hrstd", "t");
				writer.WriteAttribute("o:hr", "t");
				state.preservationData.Remove("attribute/id");
				state.preservationData.Remove("attribute/o:hralign");
				state.preservationData.Remove("attribute/o:hrstd");
				state.preservationData.Remove("attribute/o:hr");
			}

			// A preserved style is held back rather than written here, so that it can be appended
			// to the computed style attribute.
			foreach (var attribute in state.preservationData.GetWithPrefix("attribute/"))
			{
				switch (attribute.Key)
				{
					case "style":
						preservedStyleValue = attribute.Value;
						break;

					case "wrapcoords":
						// Preserved wrapcoords survive only on a floating layout with Tight or
						// Through wrapping. In every other case they are dropped.
						if (floatingLayout == null ||
							floatingLayout.WrappingStyle != TextWrappingStyle.Tight &&
							floatingLayout.WrappingStyle != TextWrappingStyle.Through)
						{
							break;
						}
						writer.WriteAttribute(attribute.Key, attribute.Value);
						break;

					default:
						writer.WriteAttribute(attribute.Key, attribute.Value);
						break;
				}
			}

			if (shape.IsWatermark)
			{
				// A watermark id is added only when none is preserved. It contains a new GUID, so
				// it changes on every save.
				if (state.preservationData["attribute/id"] == null)
					writer.WriteAttribute("id", "PowerPlusWaterMarkObject" + System.Guid.NewGuid().ToString());
				if (state.preservationData["attribute/type"] == null && shape is TextBox)
					writer.WriteAttribute("type", "#_x0000_t136");
			}

			// textBox is non-null only for TextBox elements. The cast in the TextBox case below
			// depends on this.
			var textBox = shape.ElementType == ElementType.TextBox ? (TextBox) shape : null;
			writer.WriteAttribute("style", WriteStyleAttribute(
				layout,
				textBox?.TextBoxFormat,
				shape.HasMetadata ? shape.Metadata.Hidden : false,
				isShapeClosed,
				preservedStyleValue,
				isPartOfGroup));

			var fill = shape.ResolvedFill;

			// A text path is filled with the font color of its first run. When there is no run or
			// no color, Color.Empty results and no fillcolor is written.
			if (textBox != null && textBox.ShapeType == Drawing.ShapeType.TextPath)
			{
				fill = new Drawing.SolidColorBrush
				{
					Color = (textBox.GetChildElements(true, ElementType.Run).FirstOrDefault() as Run)?.CharacterFormat.FontColor ?? Color.Empty
				};
			}

			// An Empty brush turns the fill off. Default and SolidColor brushes write fillcolor,
			// and opacity as well when alpha is below 255. Other brush types write nothing here.
			switch (fill.BrushType)
			{
				case Drawing.BrushType.Empty:
					writer.WriteAttribute("filled", false);
					break;

				case Drawing.BrushType.Default:
				case Drawing.BrushType.SolidColor:
					var primaryColor = fill.PrimaryColor;
					if (!primaryColor.IsEmpty)
					{
						writer.WriteAttribute("fillcolor", VmlConvert.FromColor(primaryColor));
						if (primaryColor.A != 0xff)
							writer.WriteAttribute("opacity", VmlConvert.FromOpacity(primaryColor.A));
					}
					break;
			}

			var outline = shape.ResolvedOutline;
			// The stroke is switched off for an empty outline fill, or for a watermark whose
			// outline is the default. strokeweight is written in every case.
			if (outline.Fill.BrushType == Drawing.BrushType.Empty ||
				(outline.IsDefault && shape.IsWatermark))
			{
				writer.WriteAttribute("stroked", false);
			}
			writer.WriteAttribute("strokeweight", VmlConvert.FromPoint(outline.Width));

			switch (outline.Fill.BrushType)
			{
				case Drawing.BrushType.Default:
				case Drawing.BrushType.SolidColor:
					var color = outline.Fill.PrimaryColor;
					if (!color.IsEmpty)
						writer.WriteAttribute("strokecolor", VmlConvert.FromColor(color));
					break;
			}

			if (shape.HasMetadata)
			{
				var metadata = VmlConvert.WriteMetadata(shape.Metadata);
				if (!string.IsNullOrEmpty(metadata))
					writer.WriteAttribute("alt", metadata);
			}

			if (floatingLayout != null)
			{
				// allowincell is written only as false. When the shape may be laid out in a cell,
				// the attribute is omitted.
				if (!floatingLayout.LayoutInCell)
					writer.WriteAttribute("allowincell", false);
			}

			// Every attribute has been written by now. Child elements follow in order: fill,
			// stroke, preserved raw elements, then text or image content, then wrapping.
			WriteShapeFillProperties(writer, fill);
			WriteLineStrokeSettings(writer, outline);

			foreach (var element in state.preservationData.GetWithPrefix("element/"))
			{
				writer.WriteRaw(element.Value);
			}

			switch (shape.ElementType)
			{
				case ElementType.TextBox:
					if (textBox.ShapeType == Drawing.ShapeType.TextPath)
						WriteTextPath(writer, textBox, state);
					else
						WriteTextBox(writer, textBox, state);
					break;

				case ElementType.Picture:
					WriteImageData(writer, (Picture) shape, state);
					break;
			}

			if (floatingLayout != null)
			{
				// InFrontOfText and BehindText are written to w10:wrap as TopAndBottom. Whether
				// the shape sits behind text is expressed through the z-index computed in the
				// style.
				WriteTextWrapping(
					writer,
					floatingLayout.WrappingStyle == TextWrappingStyle.InFrontOfText ||
						floatingLayout.WrappingStyle == TextWrappingStyle.BehindText ?
					TextWrappingStyle.TopAndBottom :
					floatingLayout.WrappingStyle,
					floatingLayout.WrapText);

				if (floatingLayout.AnchorLock)
					writer.WriteElement("w10:anchorlock");
			}

			writer.WriteEndElement();

			// The preserved OLE object is written after the shape element has closed, so it
			// becomes a sibling of the shape rather than a child.
			var oleObject = state.preservationData["OLEObject"];
			if (oleObject != null)
				writer.WriteRaw(oleObject);
		}

		private void WriteTextPath(XWriter writer, TextBox textBox, State state)
		{
			writer.WriteStartElement("v:textpath");
			// Takes the character format of the first run. If there is no run, a new
			// CharacterFormat is used instead.
			var characterFormat = ((textBox.GetChildElements(true, ElementType.Run).FirstOrDefault() as Run)?.CharacterFormat) ?? new CharacterFormat();
			var style = WriteTextPathStyleAttribute(characterFormat, state.preservationData["textbox/style"]);
			if (!string.IsNullOrEmpty(style))
				writer.WriteAttribute("style", style);
			writer.WriteAttribute("string", ConstructTextPathString(textBox.Blocks.Cast<Paragraph>(0)));
			foreach (var attribute in state.preservationData.GetWithPrefix("textpath/attributes/"))
			{
				writer.WriteAttribute(attribute.Key, attribute.Value);
			}
			writer.WriteEndElement();
		}

		/// <summary>
		/// Joins the text of the paragraph's runs and turns line-break special characters into
		/// "\n". All other inlines are ignored. For example, Run "A", LineBreak, Run "B" gives
		/// "A\nB".
		/// </summary>
		private static string ConstructTextPathString(Paragraph paragraph)
		{
			var sb = "";
			foreach (var inline in paragraph.Inlines)
			{
				if (inline is Run)
				{
					sb += ((Run)inline).Text;
				}
				if (inline is SpecialCharacter && ((SpecialCharacter)inline).CharacterType == SpecialCharacterType.LineBreak)
				{
					sb += "\n";
				}
			}

			return sb;
		}

		private static string WriteTextPathStyleAttribute(CharacterFormat characterFormat, string preservedStyle)
		{
			var style = new StringBuilder();
			// The font name is wrapped in double quotes inside the style value.
			VmlConvert.AppendStyleProperty(style, "font-family", $"\"{characterFormat.FontName}\"");
			VmlConvert.AppendStyleProperty(style, "font-size", VmlConvert.FromPoint(characterFormat.Size));

			// AppendStyleProperty leaves a trailing ';'. When preserved style text exists it is
			// appended after that separator; otherwise the final ';' is cut off.
			if (preservedStyle != null)
				style.Append(preservedStyle);
			else if (style.Length > 0)
				style.Length--; // strip off the trailing ';'

			return style.ToString();
		}

		private static string WriteStyleAttribute(
			Layout layout,
			Drawing.TextBoxFormat textBoxFormat,
			bool hidden,
			bool isShapeClosed,
			string preservedStyle,
			bool isPartOfGroup)
		{
			var style = new StringBuilder();

			var size = layout.Size;

			// Only closed shapes get width and height, because lines carry their extent in from
			// and to instead.
			if (isShapeClosed)
			{
				VmlConvert.AppendStyleProperty(style, "width", VmlConvert.FromPoint(size.Width, isPartOfGroup));
				VmlConvert.AppendStyleProperty(style, "height", VmlConvert.FromPoint(size.Height, isPartOfGroup));
			}

			if (layout.IsFloating)
			{
				var floatingLayout = (FloatingLayout) layout;

				VmlConvert.AppendStyleProperty(style, "position", "absolute");

				var horizontalPosition = floatingLayout.HorizontalPosition;
				VmlConvert.AppendStyleProperty(style, "mso-position-horizontal-relative", VmlConvert.FromHorizontalPositionAnchor(horizontalPosition.RelativeTo));
				// PositionType 0 means a numeric offset. Inside a group it is written as left in
				// group units; at top level it is written as margin-left. Any other position type
				// is written as a named mso-position-horizontal value.
				if (horizontalPosition.PositionType == 0)
				{
					if (isShapeClosed)
					{
						if (isPartOfGroup)
							VmlConvert.AppendStyleProperty(style, "left", VmlConvert.FromPoint(horizontalPosition.Value, true));
						else
							VmlConvert.AppendStyleProperty(style, "margin-left", VmlConvert.FromPoint(horizontalPosition.Value));
					}
				}
				else
				{
					VmlConvert.AppendStyleProperty(style, "mso-position-horizontal", VmlConvert.FromHorizontalPositionType(horizontalPosition.PositionType));
				}

				var verticalPosition = floatingLayout.VerticalPosition;
				VmlConvert.AppendStyleProperty(style, "mso-position-vertical-relative", VmlConvert.FromVerticalPositionAnchor(verticalPosition.RelativeTo));
				// Vertical placement follows the same rules as horizontal, using top, margin-top
				// or mso-position-vertical.
				if (verticalPosition.PositionType == 0)
				{
					if (isShapeClosed)
					{
						if (isPartOfGroup)
							VmlConvert.AppendStyleProperty(style, "top", VmlConvert.FromPoint(verticalPosition.Value, true));
						else
							VmlConvert.AppendStyleProperty(style, "margin-top", VmlConvert.FromPoint(verticalPosition.Value));
					}
				}
				else
				{
					VmlConvert.AppendStyleProperty(style, "mso-position-vertical", VmlConvert.FromVerticalPositionType(verticalPosition.PositionType));
				}

				if (textBoxFormat != null)
					VmlConvert.AppendStyleProperty(style, "mso-wrap-style", textBoxFormat.WrapText ? "square" : "none");

				// The four distances from the surrounding text are always written for a floating
				// layout, converted in group units when inside a group.
				var point = floatingLayout.DistanceFromText;
				VmlConvert.AppendStyleProperty(style, "mso-wrap-distance-left", VmlConvert.FromPoint(point.Left, isPartOfGroup));
				VmlConvert.AppendStyleProperty(style, "mso-wrap-distance-top", VmlConvert.FromPoint(point.Top, isPartOfGroup));
				VmlConvert.AppendStyleProperty(style, "mso-wrap-distance-right", VmlConvert.FromPoint(point.Right, isPartOfGroup));
				VmlConvert.AppendStyleProperty(style, "mso-wrap-distance-bottom", VmlConvert.FromPoint(point.Bottom, isPartOfGroup));

				// A shape behind text with no relative height, or one that is not negative, gets
				// the fixed constant. Otherwise any relative height is written as it is. For
				// example, BehindText with RelativeHeight -3 gives "-3".
				if (floatingLayout.BehindText && (!floatingLayout.RelativeHeight.HasValue || floatingLayout.RelativeHeight.Value >= 0))
					VmlConvert.AppendStyleProperty(style, "z-index", "-251657216");
				else if (floatingLayout.RelativeHeight.HasValue)
					VmlConvert.AppendStyleProperty(style, "z-index", floatingLayout.RelativeHeight.Value.ToString(CultureInfo.InvariantCulture));
			}

			if (textBoxFormat != null)
			{
				VmlConvert.AppendStyleProperty(style, "mso-wrap-style", textBoxFormat.WrapText ? "square" : "none");
				VmlConvert.AppendStyleProperty(style, "v-text-anchor", VmlConvert.FromVerticalAlignment(textBoxFormat.VerticalAlignment));
			}

			// Visibility is always written. Rotation and flip are written only when their helpers
			// return a value.
			VmlConvert.AppendStyleProperty(style, "visibility", hidden ? "hidden" : "visible");
			var rotation = VmlConvert.WriteRotation(layout.Transform.Rotation);
			if (rotation != null)
				VmlConvert.AppendStyleProperty(style, "rotation", rotation);
			var flips = VmlConvert.WriteFlip(layout.Transform.FlipHorizontal, layout.Transform.FlipVertical);
			if (flips != null)
				VmlConvert.AppendStyleProperty(style, "flip", flips);

			if (preservedStyle != null)
				style.Append(preservedStyle);
			else if (style.Length > 0)
				style.Length--; // strip off the trailing ';'

			return style.ToString();
		}

		private static void WriteShapeFillProperties(XWriter writer, Drawing.Brush fill)
		{
			// A preserved brush under the VML key is written raw and nothing else is emitted. A
			// preserved brush under any other key writes nothing. Other brushes get a v:fill
			// element only when their color is translucent.
			if (fill.BrushType == Drawing.BrushType.Preserved)
			{
				var preservedFill = ((Drawing.PreservedBrush) fill).Tag as PreservedOpenXmlFragment;
				if (preservedFill != null && preservedFill.Key == VmlConvert.PreservationKey)
				{
					writer.WriteRaw(preservedFill[string.Empty]);
					return;
				}
			}
			else
			{
				var color = fill.PrimaryColor;
				if (!color.IsEmpty && color.A != 0xff)
				{
					writer.WriteStartElement("v:fill");
					writer.WriteAttribute("opacity", VmlConvert.FromOpacity(fill.PrimaryColor.A));
					writer.WriteEndElement();
				}
			}
		}

		private static void WriteLineStrokeSettings(XWriter writer, Drawing.Pen stroke)
		{
			var preservedStroke = stroke.Tag as PreservedOpenXmlFragment;
			var color = stroke.Fill.PrimaryColor;

			// A v:stroke element is emitted only for a preserved VML stroke or for a translucent
			// stroke color. The stroke attributes written on the shape cover all other cases.
			if ((preservedStroke != null && preservedStroke.Key == VmlConvert.PreservationKey) ||
				(!color.IsEmpty && color.A != 0xff))
			{
				writer.WriteStartElement("v:stroke");

				if (stroke.Fill.BrushType == Drawing.BrushType.Empty)
					writer.WriteAttribute("on", false);

				writer.WriteAttribute("weight", VmlConvert.FromPoint(stroke.Width));

				var colorSet = false;

				switch (stroke.Fill.BrushType)
				{
					case Drawing.BrushType.Default:
					case Drawing.BrushType.SolidColor:
						// colorSet becomes true for Default and SolidColor brushes even when the
						// color is empty. This stops the preserved color, opacity and filltype
						// from being applied.
						colorSet = true;
						if (!color.IsEmpty)
						{
							writer.WriteAttribute("color", VmlConvert.FromColor(color));
							if (color.A != 0xff)
								writer.WriteAttribute("opacity", VmlConvert.FromOpacity(color.A));
						}
						break;
				}

				if (preservedStroke != null)
				{
					foreach (var attribute in preservedStroke.GetWithPrefix("attribute/"))
					{
						switch (attribute.Key)
						{
							case "color":
							case "opacity":
							case "filltype":
								// Preserved color-related attributes are used only when the model
								// set no stroke color, so the preserved values never conflict with
								// it.
								if (!colorSet)
									writer.WriteAttribute(attribute.Key, attribute.Value);
								break;

							default:
								writer.WriteAttribute(attribute.Key, attribute.Value);
								break;
						}
					}

					foreach (var element in preservedStroke.GetWithPrefix("element/"))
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
			var style = WriteTextBoxStyleAttribute(textBox.TextBoxFormat, state.preservationData["textbox/style"]);
			if (!string.IsNullOrEmpty(style))
				writer.WriteAttribute("style", style);
			// inset is written only when the internal margin differs from the default.
			if (!textBox.TextBoxFormat.IsDefaultInternalMargin)
				writer.WriteAttribute("inset", VmlConvert.FromInternalMargin(textBox.TextBoxFormat.InternalMargin));

			// The paragraphs and other blocks inside the text box are written by the context, not
			// by this class.
			context.WriteTextBoxContentBlocks(writer, textBox.Blocks);

			writer.WriteEndElement();
		}

		private void WriteImageData(XWriter writer, Picture picture, State state)
		{
			writer.WriteStartElement("v:imagedata");
			// The picture is saved through the context, and the relationship id returned becomes
			// r:id.
			writer.WriteAttribute("r:id", context.SavePictureStream(picture));

			foreach (var attribute in state.preservationData.GetWithPrefix("imagedata/"))
			{
				writer.WriteAttribute(attribute.Key, attribute.Value);
			}

			// Brightness and contrast are written only when they are not zero.
			if (picture.Brightness != 0)
				writer.WriteAttribute("blacklevel", VmlConvert.FromBrightness(picture.Brightness));

			if (picture.Contrast != 0)
				writer.WriteAttribute("gain", VmlConvert.FromContrast(picture.Contrast));

			writer.WriteEndElement();
		}

		private static void WriteTextWrapping(XWriter writer, TextWrappingStyle wrappingStyle, WrapTextType wrapText)
		{
			writer.WriteStartElement("w10:wrap");
			writer.WriteAttribute("type", VmlConvert.FromTextWrappingStyle(wrappingStyle));
			writer.WriteAttribute("side", VmlConvert.FromWrapTextType(wrapText));
			writer.WriteEndElement();
		}

		private static string WriteTextBoxStyleAttribute(Drawing.TextBoxFormat textBoxFormat, string preservedStyle)
		{
			var style = new StringBuilder();

			// Rotate90 maps to a vertical layout-flow and Rotate270 to bottom-to-top. Other text
			// directions add nothing to the style.
			if (textBoxFormat.TextDirection == TextDirection.Rotate90)
			{
				VmlConvert.AppendStyleProperty(style, "layout-flow", "vertical");
			}
			else if (textBoxFormat.TextDirection == TextDirection.Rotate270)
			{
				VmlConvert.AppendStyleProperty(style, "mso-layout-flow-alt", "bottom-to-top");
			}

			if (textBoxFormat.AutoFit == TextAutoFit.ResizeShapeToFitText)
				VmlConvert.AppendStyleProperty(style, "mso-fit-shape-to-text", "t");

			if (preservedStyle != null)
				style.Append(preservedStyle);
			else if (style.Length > 0)
				style.Length--; // strip off the trailing ';'

			return style.ToString();
		}

		private void WriteGroup(XWriter writer, Drawing.Group group, State state, bool isPartOfGroup)
		{
			writer.WriteStartElement("v:group");
			string preservedStyleValue = null;

			// A group is written with isShapeClosed set to true, so its style always includes
			// width, height and offsets.
			var layout = group.Layout;

			foreach (var attribute in state.preservationData.GetWithPrefix("attribute/"))
			{
				// Every preserved attribute except style is written as it is. The style is merged
				// into the computed one.
				if (attribute.Key == "style")
					preservedStyleValue = attribute.Value;
				else
					writer.WriteAttribute(attribute.Key, attribute.Value);
			}

			writer.WriteAttribute("style", WriteStyleAttribute(
				layout,
				null,
				group.HasMetadata ? group.Metadata.Hidden : false,
				true,
				preservedStyleValue,
				isPartOfGroup));

			// Invariant culture keeps '.' as the decimal separator. For example, a width of 1000
			// and a height of 500 give "1000,500".
			writer.WriteAttribute("coordsize",
				group.DrawingsInternal.LayoutData.Width.ToString(CultureInfo.InvariantCulture) + "," +
				group.DrawingsInternal.LayoutData.Height.ToString(CultureInfo.InvariantCulture));
			writer.WriteAttribute("coordorigin",
				group.DrawingsInternal.LayoutData.Left.ToString(CultureInfo.InvariantCulture) + "," +
				group.DrawingsInternal.LayoutData.Top.ToString(CultureInfo.InvariantCulture));

			foreach (var drawing in group.DrawingsInternal)
			{
				WriteDrawingAsPartOfGroup(writer, drawing);
			}

			var floatingLayout = layout as FloatingLayout;
			if (floatingLayout != null)
			{
				// Unlike WriteShape, the group passes its wrapping style to w10:wrap without
				// mapping InFrontOfText or BehindText.
				WriteTextWrapping(writer, floatingLayout.WrappingStyle, floatingLayout.WrapText);

				if (floatingLayout.AnchorLock)
					writer.WriteElement("w10:anchorlock");
			}

			writer.WriteEndElement();
		}

		/// <summary>
		/// Each child gets its own State built from its Tag. No shape type is written for children,
		/// since only WritePict calls WriteShapetype.
		/// </summary>
		private void WriteDrawingAsPartOfGroup(XWriter writer, DrawingElement drawing)
		{
			var state = new State(drawing.Tag as PreservedOpenXmlFragment);

			var group = drawing as Drawing.Group;
			if (group != null)
			{
				WriteGroup(writer, group, state, true);
				return;
			}

			var preservedDrawingElement = drawing as Drawing.PreservedDrawingElement;
			if (preservedDrawingElement != null)
			{
				// A preserved drawing element is written from its Tag, which must be a string.
				writer.WriteRaw((string)preservedDrawingElement.Tag);
				return;
			}

			// Any other child is cast to Shape. A non-shape element would throw
			// InvalidCastException here.
			WriteShape(writer, (Drawing.Shape) drawing, state, true);
		}
	}
}
