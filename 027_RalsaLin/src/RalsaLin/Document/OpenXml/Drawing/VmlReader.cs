/*
 * Turns a VML picture element and its children into the document's drawing model: shapes, text
 * boxes, text paths, pictures and groups. Read builds a reader, and ReadPict queues one operation
 * per supported child, then runs them in document order. Shapetype definitions go into the
 * context's shared VmlShapeTypes table, where later shapes look them up by id. Each shape's
 * attribute, style, fill and stroke values collect in a VmlShapeState before the final Shape is
 * built. Anything not mapped to the model goes into state.preservationData under keys such as
 * "attribute/", "element/" and "imagedata/". When the context preserves unsupported features, that
 * data becomes the drawing's Tag.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using RalsaLin.Document.Drawing;
using Brush = RalsaLin.Document.Drawing.Brush;
using DocumentPreservationData = RalsaLin.Document.OpenXml.Preservation.DocumentPreservationData;
using PreservedBrush = RalsaLin.Document.Drawing.PreservedBrush;
using PreservedDrawingElement = RalsaLin.Document.Drawing.PreservedDrawingElement;
using PreservedOpenXmlFragment = RalsaLin.OpenXml.PreservedOpenXmlFragment;
using Shape = RalsaLin.Document.Drawing.Shape;
using SolidColorBrush = RalsaLin.Document.Drawing.SolidColorBrush;
using StringBuilder = System.Text.StringBuilder;
using XElement = RalsaLin.OpenXml.Xml.XElement;
using XEnumerable = RalsaLin.OpenXml.Xml.XEnumerable;
using XEnumerator = RalsaLin.OpenXml.Xml.XEnumerator;

namespace RalsaLin.Document.OpenXml.Drawing
{
	/// <summary>
	/// Every read goes through the static Read method; the private constructor only passes the
	/// context to the DrawingReader base, which exposes it as context.
	/// </summary>
	internal sealed class VmlReader : DrawingReader
	{
		private VmlReader(IDrawingReaderContext context) : base(context)
		{
		}

		/// <summary>
		/// Returns null when the picture holds an unexpected child element, or when the last shape
		/// or group read yields nothing.
		/// </summary>
		public static DrawingElement Read(XElement pict, IDrawingReaderContext context)
		{
			return new VmlReader(context).ReadPict(pict);
		}

		/// <summary>
		/// Queues an operation that is run later by ReadPict, so it can be skipped if the picture
		/// turns out to be unsupported.
		/// </summary>
		private static void AddOperation(List<Action> operations, XElement element, Action<XElement> operation)
		{
			// Copy the element.
			var xml = element.Xml;
			// The lambda holds the captured XML string, not the element, and passes it to
			// XElement.Root together with the operation when the queued action runs.
			operations.Add(() => XElement.Root(xml, operation));
		}

		/// <summary>
		/// The result is whatever the last queued shape or group operation assigned, so with
		/// several shapes the last one wins, even if it returned null.
		/// </summary>
		private DrawingElement ReadPict(XElement pict)
		{
			// A single state is shared by every shape and group read directly from this picture,
			// so their preservation data lands in the same dictionary.
			var state = new VmlShapeState();
			DrawingElement drawingElement = null;
			var operations = new List<Action>();
			foreach (var element in pict.Elements)
			{
				switch (element.Name)
				{
					case "shapetype":
						AddOperation(operations, element, ReadShapetype);
						break;
					case "arc":
					case "curve":
					case "line":
					case "oval":
					case "polyline":
					case "rect":
					case "roundrect":
					case "shape":
						AddOperation(operations, element, (shapeElement) => drawingElement = ReadShape(shapeElement, state));
						break;
					case "group":
						AddOperation(operations, element, (groupElement) => drawingElement = ReadGroup(groupElement, state));
						break;
					case "image":
					case "OLEObject":
						// Image and OLE children produce no drawing here; their raw XML is kept
						// under the "OLEObject" key, and a later such child replaces an earlier
						// one.
						state.preservationData["OLEObject"] = element.Xml;
						break;
					default:
						// Any other child aborts the whole picture before the queued operations
						// run, so not even its shapetypes are registered in the context.
						return null; // unexpected element
				}
			}
			// Running in document order means a shapetype that appears before a shape is already
			// in context.VmlShapeTypes when that shape resolves its type attribute.
			foreach (var operation in operations)
				operation();
			if (drawingElement != null && context.PreserveUnsupportedFeatures)
			{
				drawingElement.Tag = state.preservationData;
				var document = context.Document;
				// Relationship ids can only be recorded when the document's Tag holds
				// DocumentPreservationData; otherwise the preserved XML is attached without them.
				var preservationData = document.Tag as DocumentPreservationData;
				if (preservationData != null)
				{
					foreach (var storedElement in state.preservationData.elements)
					{
						var key = storedElement.Key;
						// Only these keys hold XML fragments that may carry relationship ids; the
						// other keys store attribute values, style text or names.
						if (key == "OLEObject" || key == "shapetype" || key.StartsWith("element/", StringComparison.Ordinal))
						{
							// Ids that the context's relationship table does not contain are
							// skipped without error.
							OpenXmlReaderHelper.ReadElementRelationshipIds(storedElement.Value, (elementName, relationshipId) =>
							{
								Relationship relationship;
								if (context.Relationships.TryGetValue(relationshipId, out relationship))
									preservationData.AddPreservedElementRelationship(drawingElement, relationshipId, relationship);
							});
						}
					}
				}
			}
			return drawingElement;
		}

		/// <summary>
		/// Registers a shapetype by its id. The first definition of an id wins, and a shapetype
		/// without an id is not stored at all.
		/// </summary>
		private void ReadShapetype(XElement shapetype)
		{
			var id = shapetype["id"];
			var spt = shapetype["spt"];
			int shapeTypeCode = 0;
			// spt is parsed with the invariant culture: "202" gives code 202, while a missing or
			// non-numeric value leaves the stored code null.
			var hasShapeTypeCode = spt != null && int.TryParse(spt, NumberStyles.Integer, CultureInfo.InvariantCulture, out shapeTypeCode);
			var e = shapetype.Xml;
			if (id != null && !context.VmlShapeTypes.ContainsKey(id))
			{
				var state = new VmlShapeState();
				// The attributes are read into a fresh state only to capture defaults; the layout,
				// metadata and cell flag produced here are discarded, and only the state is kept
				// in VmlShapeType.
				XElement.Root(e, (root) =>
				{
					DrawingMetadata metadata;
					bool layoutInCell;
					ReadShapeAttributes(root, state, new Point(), new Size(), true, ShapeType.Custom, out metadata, out layoutInCell);
				});
				context.VmlShapeTypes.Add(id, new VmlShapeType(e, hasShapeTypeCode ? shapeTypeCode : default(int?), state));
			}
		}

		/// <summary>
		/// Builds one shape in four steps: a base type from the element name, then shapetype
		/// defaults, then the element's attributes, then its child elements. Each step can override
		/// earlier state. Returns null if the shape has no usable layout, or if an imagedata child
		/// yields no picture.
		/// </summary>
		private Shape ReadShape(XElement shape, VmlShapeState state, bool isPartOfGroup = false)
		{
			var shapeType = VmlConvert.ToShapeType(shape.Name);
			// Custom shapes record their element name under the empty key so the exact element can
			// be written back.
			if (shapeType == ShapeType.Custom) // Preserve the shape across documents.
				state.preservationData[string.Empty] = shape.Name;
			
			var position = new Point();
			var size = new Size();
			// A line's box is derived from its endpoints: from="10,20" and to="4,30" give position
			// (4,20) and size (6,10). A missing from falls back to (0,0), and a missing to falls
			// back to (10,10) pixels.
			if (shapeType == ShapeType.Line)
			{
				// Line defaults are set before the attributes are read, so an explicit fillcolor
				// or strokeweight on the element still overrides them.
				state.fillColor = Color.Empty;
				state.strokeWeight = 0.75;
				var fromStr = shape["from"]; 
				var toStr = shape["to"];
				// Inside a group, every letter is removed before parsing, so "10pt,20pt" becomes
				// "10,20".
				if(isPartOfGroup) {
					if (fromStr != null)
						fromStr = System.Text.RegularExpressions.Regex.Replace(fromStr, "[a-zA-Z]", "");
					if (toStr != null)
						toStr = System.Text.RegularExpressions.Regex.Replace(toStr, "[a-zA-Z]", "");
				}
				var from = VmlConvert.ReadPoint(fromStr, new Point(0, 0));
				var to = VmlConvert.ReadPoint(toStr, new Point(10, 10, LengthUnit.Pixel));
				position = new Point(Math.Min(from.X, to.X), Math.Min(from.Y, to.Y));
				size = new Size(Math.Abs(to.X - from.X), Math.Abs(to.Y - from.Y));
			}

			// -1 marks "no code found"; the spt attribute is consulted only in that case.
			var shapeTypeCode = -1;
			var type = shape["type"];
			if (type != null)
			{
				var shapeTypeId = type;
				// Type references usually carry a leading '#', as in "#st1", which must be
				// stripped to match the registered id.
				if (shapeTypeId.StartsWith("#", StringComparison.Ordinal))
					shapeTypeId = shapeTypeId.Substring(1);
				VmlShapeType vmlShapeType;
				if (context.VmlShapeTypes.TryGetValue(shapeTypeId, out vmlShapeType))
				{
					// The shapetype's stored state is applied before this shape's own attributes
					// are read, so anything set on the shape itself takes precedence.
					vmlShapeType.State.SetFromShapeType(state);
					state.preservationData["shapetype/id"] = shapeTypeId;
					state.preservationData["shapetype"] = vmlShapeType.Xml;
				}
				// ToShapeTypeCode is called even when no registered shapetype matched, in which
				// case vmlShapeType is null.
				shapeTypeCode = VmlConvert.ToShapeTypeCode(shapeTypeId, vmlShapeType);
			}
			if (shapeTypeCode == -1)
			{
				int shapeTypeCode2;
				// int.TryParse returns false for a null string, so a missing spt attribute simply
				// leaves the code at -1.
				if (int.TryParse(shape["spt"], out shapeTypeCode2))
					shapeTypeCode = shapeTypeCode2;
			}
			// The recognised codes replace the type taken from the element name and reset some
			// defaults; any other code leaves shapeType and the state as they are. These resets
			// come before the attributes are read, so explicit attributes still win.
			switch (shapeTypeCode)
			{
				case 75:
					shapeType = ShapeType.Rectangle;
					state.fillColor = Color.Empty;
					state.strokeColor = Color.Empty;
					state.strokeWeight = 0;
					break;
				case 202:
					shapeType = ShapeType.Rectangle;
					break;
				case 32:
					shapeType = ShapeType.Line;
					state.fillColor = Color.Empty;
					state.strokeWeight = 0.75;
					break;
				case 136:
					shapeType = ShapeType.TextPath;
					break;
			}

			DrawingMetadata metadata;
			bool layoutInCell;
			// A shape without a style attribute, or whose style gives an empty size, gets a null
			// layout and is dropped.
			Layout layout = ReadShapeAttributes(shape, state, position, size, VmlConvert.IsShapeClosed(shape.Name), shapeType, out metadata, out layoutInCell);
			if (layout == null)
				return null;
			// empty stays true when no child produced content; a textbox child whose blocks read
			// as null also leaves it true, so a plain Shape is created instead.
			var empty = true;
			Shape drawing = null;
			Brush fill = null;
			Outline outline = null;
			foreach (var element in shape.Elements)
			{
				switch (element.Name)
				{
					case "textbox":
						drawing = ReadTextBox(element, state);
						empty = drawing == null;
						break;
					case "imagedata":
						// Unlike textbox, imagedata clears empty before the picture is read, so a
						// missing picture stream makes the whole shape null.
						empty = false;
						drawing = ReadImageData(element, state);
						break;
					case "textpath":
						// A textpath child becomes content only for TextPath shapes, whether that
						// type came from the element name or from code 136; otherwise its XML is
						// preserved.
						if (shapeType == ShapeType.TextPath)
						{
							empty = false;
							drawing = ReadTextpath(element, state);
							break;
						}
						state.preservationData["element/" + element.Name] = element.Xml;
						break;
					case "wrap":
						// A wrap child turns an inline layout into a floating one, so later
						// children see the floating layout.
						layout = ReadTextWrapping(element, layout);
						break;
					case "fill":
						fill = ReadShapeFillProperties(element, state);
						break;
					case "stroke":
						outline = ReadLineStrokeSettings(element, state);
						break;
					case "anchorlock":
						// Anchor lock applies only if the layout is already floating at this
						// point; an anchorlock that precedes a wrap child on an inline shape is
						// lost.
						if (layout != null && layout.IsFloating)
						{
							((FloatingLayout)layout).AnchorLock = true;
						}
						break;
					default:
						state.preservationData["element/" + element.Name] = element.Xml;
						break;
				}
			}
			if (empty)
				drawing = new Shape(context.Document);
			if (drawing != null)
			{
				// Text boxes and pictures arrive without a layout, so the one computed from the
				// attributes is assigned here.
				drawing.Layout = layout ?? new InlineLayout(new Size(1, 1, LengthUnit.Inch));
				if (drawing.Layout.IsFloating)
					((FloatingLayout)drawing.Layout).LayoutInCell = layoutInCell;
				drawing.SetShapeTypeUnsafe(shapeType);
				drawing.AdjustValues = state.adjustValues;
				// Fill precedence: a fill child element wins. Next, filled="t" with a non-empty
				// colour gives a solid brush, using alpha 255 when no opacity was set. filled="t"
				// with an empty colour gives no fill. filled="f" gives an Empty brush, and when
				// neither flag is set the Default brush is used.
				Brush shapeFill = null;
				if (fill != null)
				{
					shapeFill = fill;
				}
				else if (state.fillOn)
				{
					if (!state.fillColor.IsEmpty)
					{
						shapeFill = new SolidColorBrush
						{
							Color = new Color(state.fillOpacity ?? 255, state.fillColor),
						};
					}
				}
				else if (state.fillOff)
				{
					shapeFill = new Brush(BrushType.Empty);
				}
				else
				{
					shapeFill = new Brush(BrushType.Default);
				}
				// Text paths draw their text rather than a filled area, so the chosen fill colour
				// is pushed into every run and special character of the block returned by
				// Blocks.Cast<Paragraph>(0). Color.Auto is used when there is no fill.
				var textPath = drawing as TextBox;
                if (textPath != null && textPath.ShapeType == ShapeType.TextPath)
                {
                    // Textpath does not use Fill.
                    var color = shapeFill == null ? Color.Auto : shapeFill.PrimaryColor;
                    foreach (var inline in textPath.Blocks.Cast<Paragraph>(0).Inlines)
                    {
                        var run = inline as Run;
                        if (run != null)
						{
                            run.CharacterFormat.FontColor = color;
						}
                        else
						{
                            var specialCharacter = inline as SpecialCharacter;
                            if (specialCharacter != null)
                                specialCharacter.CharacterFormat.FontColor = color;
						}
                    }
                }
                else
                {
                    drawing.Fill = shapeFill;
                }
				// A stroke child element replaces the state-based pen entirely, including its
				// arrowheads.
				if (outline != null)
				{
					drawing.Outline = outline.Pen;
					drawing.HeadEnd = outline.HeadEnd;
					drawing.TailEnd = outline.TailEnd;
				}
				else
				{
					// Without a stroke child, the pen comes from the state. With stroked on and an
					// empty colour, the pen's own default fill is kept, while stroked off clears
					// the fill.
					var pen = new Pen
					{
						Width = state.strokeWeight,
						RoundLineJoin = false,
					};
					if (state.strokeOn)
					{
						if (!state.strokeColor.IsEmpty)
						{
							pen.Fill = new SolidColorBrush
							{
								Color = state.strokeColor
							};
						}
					}
					else
					{
						pen.Fill = null;
					}
					drawing.Outline = pen;
				}
				// Metadata from the alt attribute replaces the drawing's metadata, and
				// visibility:hidden from the style then marks it hidden.
				if (metadata != null)
					drawing.Metadata = metadata;
				if (state.hidden)
					drawing.Metadata.Hidden = true;
				if (state.horizontalRule != null)
					drawing.HorizontalRule = (bool)state.horizontalRule;
				// Text box settings come from the state filled by ReadTextBox and the style. The
				// direction is always assigned, while the other settings are assigned only when
				// the markup set them.
				if (drawing.ElementType == ElementType.TextBox)
				{
					var textBoxFormat = ((TextBox)drawing).TextBoxFormat;
					if (state.wrap != null)
						textBoxFormat.WrapText = (bool)state.wrap;
					textBoxFormat.TextDirection = state.textBoxDirection;
					if (state.internalMargin != null)
						textBoxFormat.InternalMargin = (Padding)state.internalMargin;
					if (state.verticalAlignment != null)
						textBoxFormat.VerticalAlignment = (VerticalAlignment)state.verticalAlignment;
					if (state.resizeShapeToFitText != null)
						textBoxFormat.AutoFit = (bool)state.resizeShapeToFitText ? TextAutoFit.FitShape : TextAutoFit.None;
				}
				drawing.IsWatermark = state.isWatermark;
			}
			return drawing;
		}

		/// <summary>
		/// Groups the pen and the optional head and tail arrow ends read from a stroke element, so
		/// ReadShape can apply them together.
		/// </summary>
		private sealed class Outline
		{
			public Pen Pen { get; set; }

			public LineEndProperties HeadEnd { get; set; }

			public LineEndProperties TailEnd { get; set; }
		}

		/// <summary>
		/// Walks the attributes in markup order, writing fill, stroke and preservation values into
		/// the state. The layout comes only from the style attribute, so without one the result is
		/// null. A style that yields no layout returns null at once, and any attributes after it
		/// are left unread.
		/// </summary>
		private static Layout ReadShapeAttributes(XElement shape, VmlShapeState state, Point position, Size size, bool isShapeClosed, ShapeType shapeType, out DrawingMetadata metadata, out bool layoutInCell)
		{
			metadata = null;
			layoutInCell = true;
			Layout layout = null;
			foreach (var attribute in shape.Attributes)
			{
				switch (attribute.Key)
				{
					case "style":
						string preservedStyle;
						layout = ReadStyleAttribute(attribute.Value, state, position, size, isShapeClosed, out preservedStyle);
						if (layout == null)
							return null;
						if (!string.IsNullOrEmpty(preservedStyle))
							state.preservationData["attribute/" + attribute.Key] = preservedStyle;
						break;
					case "filled":
						// Only the exact values t/true or f/false set a flag; any other value
						// clears both, so ReadShape falls through to the Default brush.
						state.fillOn = attribute.Value == "t" || attribute.Value == "true";
						state.fillOff = attribute.Value == "f" || attribute.Value == "false";
						break;
					case "fillcolor":
						state.fillColor = VmlConvert.ToColor(attribute.Value, state.fillColor);
						break;
					case "opacity":
						state.fillOpacity = VmlConvert.ToOpacity(attribute.Value);
						break;
					case "stroked":
						state.strokeOn = attribute.Value == "t" || attribute.Value == "true";
						break;
					case "strokecolor":
						state.strokeColor = VmlConvert.ToColor(attribute.Value, state.strokeColor);
						break;
					case "strokeweight":
						state.strokeWeight = VmlConvert.ToLengthValue(attribute.Value, LengthUnit.Emu, 1);
						break;
					case "alt":
						metadata = VmlConvert.ReadMetadata(attribute.Value);
						break;
                    case "allowincell":
                    case "o:allowincell":
						layoutInCell = attribute.Value == "t" || attribute.Value == "true";
						break;
					case "from":
					case "to":
						// A line's from and to were already turned into position and size by
						// ReadShape; for other shapes the raw values are kept.
						if (shapeType == ShapeType.Line)
						{
							// It is already used in the code above.
						}
						else
						{
							state.preservationData["attribute/" + attribute.Key] = attribute.Value;
						}
						break;
					case "arcsize":
						// The arc size is stored as an adjust value scaled by 100000, so a
						// ToPercent result of 0.2, which is also the fallback passed in, gives
						// 20000. Shapes that are not rounded rectangles ignore the attribute.
						if (shapeType == ShapeType.RoundedRectangle)
							state.adjustValues.Add("adj", VmlConvert.ToPercent(attribute.Value, 0.2) * 100000);
						break;
					// Removing values preserved earlier, together with the check on the shared
					// case below, ensures that none of o:hrstd, o:hralign or id is preserved for a
					// horizontal rule, whatever the attribute order.
					case "o:hr":
						state.horizontalRule = attribute.Value == "t" || attribute.Value == "true";
						state.preservationData.Remove("attribute/o:hrstd");
						state.preservationData.Remove("attribute/o:hralign");
						state.preservationData.Remove("attribute/id");
						break;

					case "o:hrstd":
					case "o:hralign":
					case "id":
						var value = attribute.Value;
						// The check ignores case, so an id such as "MyWatermark1" marks the shape
						// as a watermark even when the value is not preserved.
						if (value.ToLower(CultureInfo.InvariantCulture).Contains("watermark"))
							state.isWatermark = true;
						if (state.horizontalRule == true)
							break;
						state.preservationData["attribute/" + attribute.Key] = value;
						break;
					
					// gfxdata is dropped rather than preserved.
					case "o:gfxdata":
						break;

					default:
						state.preservationData["attribute/" + attribute.Key] = attribute.Value;
						break;
				}
			}
			return layout;
		}

		/// <summary>
		/// Parses the VML style string. Known properties become layout and state values, some are
		/// consumed and dropped, and the rest are rebuilt into preservedStyle. position and size
		/// are value copies, so offsets accumulate locally. A null result signals an empty size.
		/// </summary>
		private static Layout ReadStyleAttribute(string style, VmlShapeState state, Point position, Size size, bool isShapeClosed, out string preservedStyle)
		{
			var remainingStyle = new StringBuilder();
			var isFloating = false;
			var isBehindText = false;
			var flipHorizontal = false;
			var flipVertical = false;
			int? zIndex = null;
			// Wrap distances default to 0.32 cm on the left and right, about 9.07 points, and to
			// zero on the top and bottom.
			double marginLeft = LengthUnitConverter.Convert(0.32, LengthUnit.Centimeter, LengthUnit.Point);
			double marginRight = LengthUnitConverter.Convert(0.32, LengthUnit.Centimeter, LengthUnit.Point);
			double marginTop = 0;
			double marginBottom = 0;
			double rotation = 0;
			var horizontalPositionAnchor = HorizontalPositionAnchor.Column;
			var horizontalPositionType = HorizontalPositionType.Absolute;
			var verticalPositionAnchor = VerticalPositionAnchor.Paragraph;
			var verticalPositionType = VerticalPositionType.Absolute;
			foreach (var p in VmlConvert.GetStyleProperties(style, remainingStyle))
			{
				var propertyValue = p.Value;
				string propertyName = p.Key;
				// The markup in this element specifies how to position a shape in free floating space.
				switch (propertyName)
				{
					// -------------------------------------------------------------------------
					// mso-position-horizontal overrides the absolute positioning specified by:
					// mso-position-horizontal-relative 
					case "position": // The shape shall be positioned with floating or absolute positioning.
						// Both absolute and relative positioning mean floating; any other value,
						// or a later position property, switches the shape back to inline.
						isFloating = propertyValue == "absolute" || propertyValue == "relative";
						break;
					case "mso-position-horizontal-relative": // This attribute specifies the anchoring frame of reference which shall be used when positioning shapes horizontally.
						horizontalPositionAnchor = VmlConvert.ToHorizontalPositionAnchor(propertyValue);
						break;
					case "mso-position-horizontal":
						horizontalPositionType = VmlConvert.ToHorizontalPositionType(propertyValue);
						break;
					case "left":
						// Offsets and size from left, top, width and height apply only to closed
						// shapes; margin-left and margin-top always add. For example, left and
						// margin-left add both their values to X.
						if (isShapeClosed)
							position = position.SetX(position.X + VmlConvert.ToPoint(propertyValue, 0));
						break;
					case "margin-left":
						position = position.SetX(position.X + VmlConvert.ToPoint(propertyValue, 0));
						break;
					// -------------------------------------------------------------------------
					// mso-position-vertical overrides the absolute positioning specified by:
					// mso-position-vertical-relative
					case "mso-position-vertical-relative": // This attribute specifies the anchoring frame of reference which shall be used when positioning shapes in the vertical axis.
						verticalPositionAnchor = VmlConvert.ToVerticalPositionAnchor(propertyValue);
						break;
					case "mso-position-vertical":
						verticalPositionType = VmlConvert.ToVerticalPositionType(propertyValue);
						break;
					case "top":
						if (isShapeClosed)
							position = position.SetY(position.Y + VmlConvert.ToPoint(propertyValue, 0));
						break;
					case "margin-top":
						position = position.SetY(position.Y + VmlConvert.ToPoint(propertyValue, 0));
						break;
					case "width":
						if (isShapeClosed)
						{
							var s = VmlConvert.ToPoint(propertyValue, 72);
							// Non-positive widths and heights are ignored, so the incoming size,
							// which is empty for shapes other than lines, may remain empty and
							// make the layout null.
							if (s > 0)
								size = size.SetWidth(s);
						}
						break;
					case "height":
						if (isShapeClosed)
						{
							var s = VmlConvert.ToPoint(propertyValue, 72);
							if (s > 0)
								size = size.SetHeight(s);
						}
						break;
					// -------------------------------------------------------------------------
					case "mso-wrap-distance-left":
						marginLeft = VmlConvert.ToPoint(propertyValue, 0);
						break;
					case "mso-wrap-distance-top":
						marginTop = VmlConvert.ToPoint(propertyValue, 0);
						break;
					case "mso-wrap-distance-right":
						marginRight = VmlConvert.ToPoint(propertyValue, 0);
						break;
					case "mso-wrap-distance-bottom":
						marginBottom = VmlConvert.ToPoint(propertyValue, 0);
						break;
					case "z-index":
						zIndex = VmlConvert.ToZIndex(propertyValue);
						if (zIndex != null)
							isBehindText = zIndex < default(int);
						break;
					case "mso-wrap-style":
						// An empty value or "square" turns text wrapping on; any other value, such
						// as "none", turns it off.
						state.wrap = string.IsNullOrEmpty(p.Value) || p.Value == "square";
						break;
					case "v-text-anchor": // TextBox.TextBoxFormat.VerticalAlignment
						state.verticalAlignment = VmlConvert.ToVerticalAlignment(p.Value);
						break;
					case "visibility":
						state.hidden = p.Value == "hidden";
						break;
					case "rotation":
						rotation = VmlConvert.ReadRotation(p.Value);
						break;
					case "flip":
						var flip = p.Value;
						// Letters are matched anywhere in the value regardless of case, so "x y"
						// flips in both directions.
						if (flip.IndexOf("x", StringComparison.OrdinalIgnoreCase) >= 0)
							flipHorizontal = true;
						if (flip.IndexOf("y", StringComparison.OrdinalIgnoreCase) >= 0)
							flipVertical = true;
						break;
					// These properties are consumed without effect and are not preserved either.
					case "margin-right":
						break;
					case "margin-bottom":
						break;
					case "mso-left-percent":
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
						VmlConvert.AppendStyleProperty(remainingStyle, p.Key, p.Value);
						break;
				}
			}
			if (remainingStyle.Length > 0)
				remainingStyle.Length--;
			preservedStyle = remainingStyle.ToString();
			// Groups pass an empty size, so a group style without a positive width or height also
			// yields null.
			if (size.IsEmpty)
				return null;
			// When a named alignment is given instead of Absolute, the offset is zeroed and the
			// alignment decides the position.
			var layout = isFloating ? new FloatingLayout(new HorizontalPosition(horizontalPositionAnchor, horizontalPositionType == HorizontalPositionType.Absolute ? position.X : 0, horizontalPositionType), new VerticalPosition(verticalPositionAnchor, verticalPositionType == VerticalPositionType.Absolute ? position.Y : 0, verticalPositionType), size) : (Layout)new InlineLayout(size);
			if (isFloating)
			{
				((FloatingLayout)layout).WrappingStyle = isBehindText ? TextWrappingStyle.BehindText : TextWrappingStyle.InFrontOfText;
				((FloatingLayout)layout).DistanceFromText = new Padding(marginLeft, marginTop, marginRight, marginBottom);
				((FloatingLayout)layout).RelativeHeight = zIndex;
			}
			// A Transform is created only when there is a rotation or a flip, so untransformed
			// shapes keep none.
			if (rotation != 0 || flipHorizontal || flipVertical)
				layout.Transform = new Transform { Rotation = rotation, FlipHorizontal = flipHorizontal, FlipVertical = flipVertical };
			return layout;
		}

		/// <summary>
		/// on="f" on the element, or the shape's filled flag not being set, gives an Empty brush.
		/// Solid or untyped fills use the element's color and opacity, falling back to the shape's
		/// values and then to alpha 255. Other fill types become a PreservedBrush holding the raw
		/// XML when preserving, otherwise null, and ReadShape then falls back to the state-based
		/// fill.
		/// </summary>
		private Brush ReadShapeFillProperties(XElement fill, VmlShapeState state)
		{
			var on = fill["on"];
			if ((on != null && (on == "f" || on == "false")) || !state.fillOn)
				return new Brush(BrushType.Empty);
			var type = fill["type"];
			if (type == null || type == "solid")
			{
				var color = VmlConvert.ToColor(fill["color"], state.fillColor);
				// An empty colour keeps Color.Empty instead of combining it with an opacity.
				return new SolidColorBrush { Color = color.IsEmpty ? Color.Empty : new Color(VmlConvert.ToOpacity(fill["opacity"], state.fillOpacity ?? 255), color) };
			}
			if (context.PreserveUnsupportedFeatures)
			{
				var xml = fill.Xml;
				if (type == "tile" || type == "frame")
					context.UnsupportPreservedRelationships(xml);
				return new PreservedBrush { Tag = CreatePreservedFragment(xml) };
			}
			// This type of fill is not supported.
			return null;
		}

		/// <summary>
		/// Creates an empty preservation fragment under the VML preservation key, for callers that
		/// add entries themselves.
		/// </summary>
		internal static PreservedOpenXmlFragment CreatePreservedFragment()
		{
			return new PreservedOpenXmlFragment(VmlConvert.PreservationKey);
		}

		/// <summary>
		/// Stores the whole XML under the empty key of a new fragment.
		/// </summary>
		private static PreservedOpenXmlFragment CreatePreservedFragment(string xml)
		{
			return new PreservedOpenXmlFragment(VmlConvert.PreservationKey) { [string.Empty] = xml };
		}

		/// <summary>
		/// Starts from the shape's stroke on, weight and colour so the element's attributes
		/// override them, but opacity starts at 255 whatever the shape said. Every attribute except
		/// on and weight is also copied into the preserved data.
		/// </summary>
		private Outline ReadLineStrokeSettings(XElement stroke, VmlShapeState state)
		{
			var preservedData = CreatePreservedFragment();
			var on = state.strokeOn;
			var weight = state.strokeWeight;
			var color = state.strokeColor;
			byte colorOpacity = 255;
			string fillType = null; LineEndType endType = LineEndType.None; LineEndLength endLength = LineEndLength.Medium; LineEndWidth endWidth = LineEndWidth.Medium;
			LineEndType startType = LineEndType.None; LineEndLength startLength = LineEndLength.Medium; LineEndWidth startWidth = LineEndWidth.Medium;
			foreach (var attribute in stroke.Attributes)
			{
				switch (attribute.Key)
				{
					case "on":
						on = attribute.Value == "t" || attribute.Value == "true";
						break;
					case "weight":
						weight = VmlConvert.ToLengthValue(attribute.Value, LengthUnit.Point, weight);
						break;
					case "color":
						color = VmlConvert.ToColor(attribute.Value, color);
						preservedData["attribute/" + attribute.Key] = attribute.Value;
						break;
					case "opacity":
						colorOpacity = VmlConvert.ToOpacity(attribute.Value);
						preservedData["attribute/" + attribute.Key] = attribute.Value;
						break;
					case "filltype":
						fillType = attribute.Value;
						preservedData["attribute/" + attribute.Key] = attribute.Value;
						break;
					case "endarrow":
						endType = VmlConvert.ToLineEndType(attribute.Value);
						preservedData["attribute/" + attribute.Key] = attribute.Value;
						break;
					case "endarrowlength":
						endLength = VmlConvert.ToLineEndLength(attribute.Value);
						preservedData["attribute/" + attribute.Key] = attribute.Value;
						break;
					case "endarrowwidth":
						endWidth = VmlConvert.ToLineEndWidth(attribute.Value);
						preservedData["attribute/" + attribute.Key] = attribute.Value;
						break;
					case "startarrow":
						startType = VmlConvert.ToLineEndType(attribute.Value);
						preservedData["attribute/" + attribute.Key] = attribute.Value;
						break;
					case "startlength":
						startLength = VmlConvert.ToLineEndLength(attribute.Value);
						preservedData["attribute/" + attribute.Key] = attribute.Value;
						break;
					case "startarrowwidth":
						startWidth = VmlConvert.ToLineEndWidth(attribute.Value);
						preservedData["attribute/" + attribute.Key] = attribute.Value;
						break;
					default:
						preservedData["attribute/" + attribute.Key] = attribute.Value;
						break;
				}
			}
			// The pen fill is Empty when stroking is off, an empty PreservedBrush for any
			// non-solid fill type, and otherwise a solid colour with the parsed opacity.
			var pen = new Pen
			{
				Width = weight,
				RoundLineJoin = false,
				Fill = !on ? new Brush(BrushType.Empty) : fillType != null && fillType != "solid" ? new PreservedBrush() : new SolidColorBrush { Color = new Color(colorOpacity, color) }
			};
			// Arrow ends exist only when a type other than None was given; otherwise they stay
			// null, and ReadShape assigns those nulls.
			LineEndProperties headEnd = startType != LineEndType.None ? new LineEndProperties { Type = startType, Length = startLength, Width = startWidth } : null;
			LineEndProperties tailEnd = endType != LineEndType.None ? new LineEndProperties { Type = endType, Length = endLength, Width = endWidth } : null;
			if (context.PreserveUnsupportedFeatures)
			{
				var xml = stroke.Xml;
				if (fillType == "tile" || fillType == "frame")
					context.UnsupportPreservedRelationships(xml);
				XElement.Root(xml, (e) =>
				{
					// Each child element of the stroke is kept under its name, so a repeated child
					// keeps only its last copy.
					foreach (var element in e.Elements)
					{
						preservedData["element/" + element.Name] = element.Xml;
					}
				});
				pen.Tag = preservedData;
			}
			return new Outline { Pen = pen, HeadEnd = headEnd, TailEnd = tailEnd };
		}

		/// <summary>
		/// Stores whatever remains of the textbox style (possibly null), takes the inset as an
		/// internal margin when present, and lets the context read the actual text content.
		/// </summary>
		private TextBox ReadTextBox(XElement textbox, VmlShapeState state)
		{
			state.preservationData["textbox/style"] = ReadTextBoxStyleAttribute(textbox["style"], state);
			var inset = textbox["inset"];
			if (!string.IsNullOrEmpty(inset))
				state.internalMargin = VmlConvert.ToInternalMargin(inset);
			return context.ReadTextBoxBlocks(textbox);
		}

		/// <summary>
		/// Builds a new text box with the TextPath type and no internal margin. Its single centred
		/// paragraph holds the string attribute, or empty text when that attribute is missing,
		/// formatted with the font family and size taken from the style.
		/// </summary>
		private TextBox ReadTextpath(XElement textpath, VmlShapeState state)
		{
			state.preservationData["textpath/style"] = ReadTextpathStyleAttribute(textpath["style"], state);
			var text = textpath["string"] ?? "";
			foreach (var attribute in textpath.Attributes)
			{
				switch (attribute.Key)
				{
					case "on":
					case "fitshape":
						// Only on and fitshape are kept; the other textpath attributes are neither
						// mapped nor preserved.
						state.preservationData["textpath/attributes/" + attribute.Key] = attribute.Value;
						break;
				}
			}
			var document = context.Document;
			var textBox = new TextBox(document);
			textBox.SetShapeTypeUnsafe(ShapeType.TextPath);
			textBox.TextBoxFormat.InternalMargin = Padding.None;
			var characterFormat = new CharacterFormat();
			if (!string.IsNullOrEmpty(state.textpathFontFamily))
				characterFormat.FontName = state.textpathFontFamily;
			if (state.textpathFontSize != null)
				characterFormat.Size = (double)state.textpathFontSize;
			var paragraph = new Paragraph(document, Run.EscapeSpecialCharacters(document, text, characterFormat));
			paragraph.ParagraphFormat.Alignment = HorizontalAlignment.Center;
			textBox.Blocks.Add(paragraph);
			return textBox;
		}

		/// <summary>
		/// Looks up the picture by r:pict first and falls back to r:id. Brightness, contrast and
		/// crop are applied only when a picture stream is found, so a null result makes ReadShape
		/// drop the shape. Crop values are also preserved, while the ids, blacklevel and gain are
		/// not.
		/// </summary>
		private Picture ReadImageData(XElement imagedata, VmlShapeState state)
		{
			string pictId = null;
			string imageId = null;
			float brightness = 0;
			float contrast = 0;
			double cropLeft = 0;
			double cropTop = 0;
			double cropRight = 0;
			double cropBottom = 0;
			foreach (var attribute in imagedata.Attributes)
			{
				switch (attribute.Key)
				{
					case "r:pict":
						pictId = attribute.Value;
						break;
					case "r:id":
						imageId = attribute.Value;
						break;
					case "blacklevel":
						brightness = VmlConvert.ToBrightness(attribute.Value);
						break;
					case "gain":
						contrast = VmlConvert.ToContrast(attribute.Value);
						break;
					case "cropleft":
						cropLeft = VmlConvert.ToPercent(attribute.Value, 0);
						state.preservationData["imagedata/" + attribute.Key] = attribute.Value;
						break;
					case "croptop":
						cropTop = VmlConvert.ToPercent(attribute.Value, 0);
						state.preservationData["imagedata/" + attribute.Key] = attribute.Value;
						break;
					case "cropright":
						cropRight = VmlConvert.ToPercent(attribute.Value, 0);
						state.preservationData["imagedata/" + attribute.Key] = attribute.Value;
						break;
					case "cropbottom":
						cropBottom = VmlConvert.ToPercent(attribute.Value, 0);
						state.preservationData["imagedata/" + attribute.Key] = attribute.Value;
						break;
					default:
						state.preservationData["imagedata/" + attribute.Key] = attribute.Value;
						break;
				}
			}
			var picture = context.ReadPictureStream(pictId) ?? context.ReadPictureStream(imageId);
			if (picture != null)
			{
				picture.Brightness = brightness;
				picture.Contrast = contrast;
				picture.cropValue = new RelativePadding(cropLeft, cropTop, cropRight, cropBottom);
			}
			return picture;
		}

		/// <summary>
		/// An inline or missing layout is converted to a floating one anchored at column and
		/// paragraph offset 0, keeping the old size or 1 inch square. anchorx and anchory change
		/// only the reference frame, keeping any offset. A missing type keeps the current wrapping
		/// style.
		/// </summary>
		private static Layout ReadTextWrapping(XElement wrap, Layout layout)
		{
			var floatingLayout = layout as FloatingLayout;
			if (floatingLayout == null)
				floatingLayout = new FloatingLayout(new HorizontalPosition(HorizontalPositionAnchor.Column, 0, HorizontalPositionType.Absolute), new VerticalPosition(VerticalPositionAnchor.Paragraph, 0, VerticalPositionType.Absolute), layout != null ? layout.Size : new Size(1, 1, LengthUnit.Inch));
			floatingLayout.HorizontalPosition = floatingLayout.HorizontalPosition.SetRelativeTo(VmlConvert.ToHorizontalPositionAnchor(wrap["anchorx"], floatingLayout.HorizontalPosition.RelativeTo));
			floatingLayout.VerticalPosition = floatingLayout.VerticalPosition.SetRelativeTo(VmlConvert.ToVerticalPositionAnchor(wrap["anchory"], floatingLayout.VerticalPosition.RelativeTo));
			floatingLayout.WrappingStyle = VmlConvert.ToTextWrappingStyle(wrap["type"], floatingLayout.WrappingStyle);
			floatingLayout.WrapText = VmlConvert.ToWrapTextType(wrap["side"]);
			return floatingLayout;
		}

		/// <summary>
		/// A bottom-to-top alternate flow overrides a vertical layout-flow, and with neither the
		/// direction is horizontal. An empty style returns early and leaves the state's direction
		/// untouched. Fit-to-text is only ever set to true here.
		/// </summary>
		private static string ReadTextBoxStyleAttribute(string style, VmlShapeState state)
		{
			if (string.IsNullOrEmpty(style))
				return style;
			var remainingStyle = new StringBuilder();
			TextDirection? textBoxDirection1 = null;
			TextDirection? textBoxDirection2 = null;
			foreach (var p in VmlConvert.GetStyleProperties(style, remainingStyle))
			{
				switch (p.Key)
				{
					case "layout-flow":
						if (p.Value == "vertical")
							textBoxDirection1 = TextDirection.Rotate90;
						break;
					case "mso-layout-flow-alt":
						if (p.Value == "bottom-to-top")
							textBoxDirection2 = TextDirection.Rotate270;
						break;
					case "mso-fit-shape-to-text":
						if (p.Value == "t" || p.Value == "true")
							state.resizeShapeToFitText = true;
						break;
					default:
						VmlConvert.AppendStyleProperty(remainingStyle, p.Key, p.Value);
						break;
				}
			}
			if (textBoxDirection2 != null)
				state.textBoxDirection = (TextDirection)textBoxDirection2;
			else if (textBoxDirection1 != null)
				state.textBoxDirection = (TextDirection)textBoxDirection1;
			else
				state.textBoxDirection = TextDirection.Horizontal;
			// Returns null when nothing was left over, otherwise the rebuilt text without its last
			// character.
			return remainingStyle.Length > 0 ? remainingStyle.ToString(0, remainingStyle.Length - 1) : null;
		}

		private static string ReadTextpathStyleAttribute(string style, VmlShapeState state)
		{
			if (string.IsNullOrEmpty(style))
				return style;
			var remainingStyle = new StringBuilder();
			foreach (var p in VmlConvert.GetStyleProperties(style, remainingStyle))
			{
				switch (p.Key)
				{
					case "font-family":
						// Quotes are removed from the family name, so "\"Arial Black\"" becomes
						// Arial Black.
						state.textpathFontFamily = p.Value.Replace("\"", "");
						break;
					case "font-size":
						state.textpathFontSize = VmlConvert.ToPoint(p.Value, 1);
						break;
					default:
						VmlConvert.AppendStyleProperty(remainingStyle, p.Key, p.Value);
						break;
				}
			}
			return remainingStyle.Length > 0 ? remainingStyle.ToString(0, remainingStyle.Length - 1) : null;
		}

		/// <summary>
		/// Returns null when the group's style gives no layout. Each child is read with its own
		/// fresh state through ReadDrawingAsPartOfGroup, and children that produce nothing are
		/// skipped.
		/// </summary>
		private Group ReadGroup(XElement groupElement, VmlShapeState state)
		{
			LayoutData drawingsLayoutData;
			var layout = ReadGroupAttributes(groupElement, state, out drawingsLayoutData);
			if (layout == null)
				return null;
			var group = new Group(context.Document, layout);
			group.DrawingsInternal.LayoutData = drawingsLayoutData;
			foreach (var element in groupElement.Elements)
			{
				switch (element.Name)
				{
					case "wrap":
						layout = ReadTextWrapping(element, layout);
						break;
					case "anchorlock":
						if (layout != null && layout.IsFloating)
						{
							((FloatingLayout)layout).AnchorLock = true;
						}
						break;
					default:
                        var item = ReadDrawingAsPartOfGroup(element);
						if (item != null)
							group.DrawingsInternal.Add(item);
						break;
				}
			}
			return group;
		}

		private Layout ReadGroupAttributes(XElement group, VmlShapeState state, out LayoutData chLayout)
		{
			Layout layout = null;
			// Child coordinates default to a 1000 by 1000 space starting at the origin when
			// coordsize and coordorigin are absent.
			chLayout = new LayoutData { Width = 1000, Height = 1000};
			foreach (var attribute in group.Attributes)
			{
                switch (attribute.Key)
				{
					case "style":
						string preservedStyle;
						layout = ReadStyleAttribute(attribute.Value, state, new Point(), new Size(), true, out preservedStyle);
						if (layout == null)
							return null;
						if (!string.IsNullOrEmpty(preservedStyle))
							state.preservationData["attribute/" + attribute.Key] = preservedStyle;
						break;
					case "coordsize":
						var size = attribute.Value.Split(',');
						// coordsize="21600,21600" gives width and height 21600; a single value
						// sets the width and a height of 1. Malformed numbers make double.Parse
						// throw.
						chLayout.Width = double.Parse(size[0], CultureInfo.InvariantCulture);
						chLayout.Height = size.Length > 1 ? double.Parse(size[1], CultureInfo.InvariantCulture) : 1;
						break;
					case "coordorigin":
						var origin = attribute.Value.Split(',');
						// coordorigin="-100,50" gives Left -100 and Top 50; an empty first value
						// counts as 0, and a missing second value as 0.
						chLayout.Left = string.IsNullOrEmpty(origin[0]) ? 0 : double.Parse(origin[0], CultureInfo.InvariantCulture);
						chLayout.Top = origin.Length > 1 ? double.Parse(origin[1], CultureInfo.InvariantCulture) : 0;
						break;
					case "o:gfxdata":
						continue;
					default:
						state.preservationData["attribute/" + attribute.Key] = attribute.Value;
						break;
				}
			}
			return layout;
		}

        /// <summary>
        /// A shapetype inside a group is registered at once instead of being queued, and produces
        /// no drawing. Shapes are read with isPartOfGroup set, so their line endpoints lose their
        /// unit letters. Nested groups recurse through ReadGroup.
        /// </summary>
        private DrawingElement ReadDrawingAsPartOfGroup(XElement item)
		{
            VmlShapeState state = new VmlShapeState();
			DrawingElement drawingElement = null;
			switch (item.Name)
			{
				case "shapetype":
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
					// Image and OLE children become placeholder elements carrying their raw XML
					// when preserving, and are skipped otherwise.
					if (context.PreserveUnsupportedFeatures)
						return new PreservedDrawingElement(context.Document) { Tag = item.Xml };
					return null; // unexpected element
				default:
					return null; // unexpected element
			}
			if (drawingElement != null && context.PreserveUnsupportedFeatures)
			{
				drawingElement.Tag = state.preservationData;
			}
			return drawingElement;
		}

	}
}
