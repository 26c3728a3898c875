/*
 * Turns a VML picture element into at most one drawing element of the document model: a shape,
 * text box, picture, text-path box or group. Read makes a new reader per call, and ReadPict walks
 * the children, storing shapetypes and decoded base64 data in the shared context so that shapes
 * read afterwards can find them by id or src. Each shape's attributes, style string and child
 * elements feed a WordMLVmlShapeState, from which layout, fill, outline and text box format are
 * applied; anything not handled goes into the state's preservation data. Groups recurse and
 * rescale their children from the group's coordinate space into points.
 */
#region Using Directives

using System.Linq;

using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Text;

using RalsaLin.OpenXml;
using RalsaLin.OpenXml.Xml;
using RalsaLin.Document.Drawing;

using Point = RalsaLin.Document.Drawing.Point;
using Brush = RalsaLin.Document.Drawing.Brush;
using Pen = RalsaLin.Document.Drawing.Pen;

#endregion

namespace RalsaLin.Document.WordML.Drawing
{
	/// <summary>
	/// Represents a WordML reader for elements of the VML (Vector Markup Language) namespace (urn:schemas-microsoft-com:vml).
	/// </summary>
	internal sealed class WordMLVmlReader : WordMLDrawingReader
	{
		/// <summary>
		/// Holds what a stroke element yields: the pen, plus optional arrowheads for the start
		/// (HeadEnd) and end (TailEnd) of the line.
		/// </summary>
		private class Outline
		{
			public Pen Pen { get; set; }
			public LineEndProperties HeadEnd { get; set; }
			public LineEndProperties TailEnd { get; set; }
		}

		#region Constructors

		/// <summary>
		/// Private, so instances come only from Read; the reader keeps no state of its own apart
		/// from the context passed to the base class.
		/// </summary>
		private WordMLVmlReader(WordMLIDrawingReaderContext context)
			: base(context)
		{
		}

		#endregion

		#region Public Static Methods

		/// <summary>
		/// Returns null when the picture holds an element type ReadPict does not handle, or when no
		/// shape or group could be built from it.
		/// </summary>
		public static DrawingElement Read(XElement pict, WordMLIDrawingReaderContext context)
		{
			return new WordMLVmlReader(context).ReadPict(pict);
		}

		#endregion

		#region Readers

		/// <remarks>
		/// Microsoft Office 2007 writes "pict" elements that contain the drawing shapes. Older version of Microsoft Office wrote "pict" elements for figures of other types.
		/// </remarks>
		private DrawingElement ReadPict(XElement pict)
		{
			// One state is shared by every shape and group in this picture, so preservation data
			// and flags written by one child stay visible to any later one.
			WordMLVmlShapeState state = new WordMLVmlShapeState();
			DrawingElement drawingElement = null;

			// If several shapes or groups appear, only the one read last is returned, because each
			// overwrites drawingElement.
			foreach (XElement element in pict.Elements)
			{
				switch (element.Name)
				{
					case "shapetype":
						ReadShapetype(element);
						break;

					case "arc":
					case "curve":
					case "line":
					case "oval":
					case "polyline":
					case "rect":
					case "roundrect":
					case "shape":
						drawingElement = ReadShape(element, state);
						break;
						
					case "group":
						drawingElement = ReadGroup(element, state);
						break;

					case "image":
					case "OLEObject":
						// Save the whole image/OLE object as inner XML in the preservation
						// data.
						state.preservationData["OLEObject"] = element.Xml;
						break;

					// Binary data is stored in the context as it is met; ReadImageData looks it up
					// while the shape is read, so data that comes after the shape in this loop is
					// not there yet when the shape needs it.
					case "binData":
						// binData are outside of VML shape. They contain image data referenced
						// by imagedata "src" attribute.
						string name = element["name"];
						// Line breaks are stripped first because the base64 text is wrapped across
						// lines, and Convert.FromBase64CharArray is given only the remaining
						// characters.
						char[] chars = element.Content.Where(c => c != '\r' && c != '\n').ToArray();
						byte[] data = Convert.FromBase64CharArray(chars, 0, chars.Length);
						this.context.ShapeBinaryData[name] = data;
						break;

					// A single unrecognized child makes the whole picture yield null, even if a
					// shape was already read.
					default:
						// Something happened we don't understand.
						return null;
				}
			}

			return drawingElement;
		}


		/// <summary>
		/// Only the first shapetype with a given id is kept; a shapetype without an id is read but
		/// never stored. The spt value is parsed as an invariant-culture integer and stored only
		/// when it parses, otherwise as null.
		/// </summary>
		private void ReadShapetype(XElement shapetype)
		{
			// Write the shapetype into the preservation data of each shapetype that is referenced.
			string id = shapetype["id"];
			string vaString = shapetype["spt"];
			int vaInt = 0;
			bool isIntVal = vaString != null && Int32.TryParse(vaString, NumberStyles.Integer, CultureInfo.InvariantCulture, out vaInt);

			string openXml = shapetype.Xml;  // Cache it because we will need it often.
			if (id != null && !this.context.VmlShapeTypes.ContainsKey(id))
			{
				// Get the style
				WordMLVmlShapeState state = new WordMLVmlShapeState();

				// The shapetype's attributes are read into a fresh state with zero position and
				// size; the layout that comes back is discarded, because only the state (fill,
				// stroke, adjust values, preserved attributes) is kept for shapes that reference
				// this type.
				XElement.Root(openXml, delegate(XElement root)
				{
					DrawingMetadata metadata;
					bool layoutInCell;
					ReadShapeAttributes(root, state, new Point(0, 0), new Size(0, 0), true /* isShapeClosed (this is a matter of fact. I don't know whether this is true in all cases.) */,
						ShapeType.Custom, out metadata, out layoutInCell);
				});

				// Save the shape type
				this.context.VmlShapeTypes.Add(id, new WordMLVmlShapeType(openXml, isIntVal ? (int?)vaInt : null, state));
			}
		}

		/// <summary>
		/// Returns null when the style yields no layout, or when an imagedata child cannot be
		/// turned into a picture; otherwise returns a plain shape, text box, text-path box or
		/// picture with layout, fill and outline applied.
		/// </summary>
		private Shape ReadShape(XElement shape, WordMLVmlShapeState state)
		{
			ShapeType shapeType = WordMLVmlConvert.ToShapeType(shape.Name);
			if (shapeType == ShapeType.Custom)
			{
				// Element names that map to no known shape type are remembered under the empty key
				// so the element name can be kept.
				state.preservationData[string.Empty] = shape.Name;
			}

			// For lines, we need to read the geometry until we are sure that the items ("from" and "to" attribute) are set.
			// For rectangles, we can just go ahead and read until we could not construct a layout.
			Point position = new Point();  // Position may change when we read the margins.
			Size size = new Size();

			// Line defaults are put into the state before the attributes are read, so a fillcolor
			// or strokeweight attribute on the line still overrides them.
			if (shapeType == ShapeType.Line)
			{
				// values scooped from line.gif (OOXML.xml)
				state.fillColor = Color.Empty;
				state.strokeWeight = 0.75;

				// Note: position and size are calculated depending on the values of the "from" and "to" attributes.
				Point from = WordMLVmlConvert.ReadPoint(shape["from"], new Point(0, 0));
				Point to = WordMLVmlConvert.ReadPoint(shape["to"], new Point(10, 10, LengthUnit.Pixel));

				// Position is the top-left corner of the two end points and size is their absolute
				// difference: from (10,20) and to (4,30) give position (4,20) and size (6,10).
				position = new Point(Math.Min(from.X, to.X), Math.Min(from.Y, to.Y));
				size = new Size(Math.Abs(to.X - from.X), Math.Abs(to.Y - from.Y));

			}

			string type = shape["type"];
			if (type != null)
			{
				// The type attribute refers to a shapetype by id, usually written with a leading
				// '#', which is removed before the lookup.
				if (type.StartsWith("#", StringComparison.Ordinal))
				{
					type = type.Substring(1);
				}

				WordMLVmlShapeType shapeTypeState;
				if (this.context.VmlShapeTypes.TryGetValue(type, out shapeTypeState))
				{
					// The stored shapetype state is applied before ReadShapeAttributes runs, so
					// anything the shape's own attributes set is written afterwards and wins.
					shapeTypeState.State.SetFromShapeType(state);
					state.preservationData["shapetype/id"] = type;
					state.preservationData["shapetype"] = shapeTypeState.Xml;
				}

				// shapeTypeState is null here when the id was not found, and the code is then
				// worked out from the type string alone.
				switch (WordMLVmlConvert.ToShapeTypeCode(type, shapeTypeState))
				{
					case 202: // image watermark
						shapeType = ShapeType.Rectangle;
						break;

					case 75:  // Solid colored rectangle, e.g. the underlined space in the title in Glorious Career.doc
						shapeType = ShapeType.Rectangle;
						state.fillColor = Color.Empty;
						state.strokeColor = Color.Empty;
						state.strokeWeight = 0;
						break;

					case 32: // HorizontalLine (Used as preservation for the attribute-set on "o:hr", will be removed if the attribute set is read)
						shapeType = ShapeType.Line;
						state.fillColor = Color.Empty;
						state.strokeWeight = 0.75;
						break;

					case 136: // Default VML typecode representing the shapeType 'TextPath' (Office 2003+)
						shapeType = ShapeType.TextPath;
						break;
				}
			}

			// isShapeClosed controls whether left, top, width and height in the style are honored;
			// for open shapes only the margins and the from/to geometry set the layout.
			Layout layout = ReadShapeAttributes(shape, state, position, size, WordMLVmlConvert.IsShapeClosed(shape.Name), shapeType, out DrawingMetadata metadata, out bool layoutInCell);
			if (layout == null)
			{
				// There is no layout, so no shape can be constructed.
				return null;
			}

			// Look for a textbox.
			bool noTextbox = true;
			Shape shapeElement = null;
			Brush brush = null;
			Outline outline = null;
			// In this switch, continue skips preservation, while break falls through to the line
			// after the switch, so unhandled elements, and a textpath on a shape that is not a
			// text path, are kept as preserved XML.
			foreach (XElement element in shape.Elements)
			{
				switch (element.Name)
				{
					case "textbox":
						shapeElement = ReadTextBox(element, state);
						// If ReadTextBox returns null, noTextbox stays true and a plain shape is
						// created after the loop.
						noTextbox = shapeElement == null;  // Note that Word writes a textbox element even if there is no text.
						continue;

					case "imagedata":
						// noTextbox is cleared before the picture is read, so if the image cannot
						// be read shapeElement stays null and the method returns null.
						noTextbox = false;
						shapeElement = ReadImageData(element, state);
						continue;

					case "textpath":
						if (shapeType != ShapeType.TextPath)
						{
							break;
						}
						noTextbox = false;
						shapeElement = ReadTextpath(element, state);
						continue;

					case "wrap":
						layout = ReadTextWrapping(element, layout);
						continue;

					case "fill":
						// Fill behavior is complex. The fillOn and fillOff flags are not always built the same way.
						// Sometimes, fillOn is false and fillOff isn't but the fill color is empty.
						// Sometimes, fillOff is true but that doesn't matter.
						// Sometimes, make sure not to create the fill even though the shape element is null. If you do so, some kind of pretty outlines
						//  are created in shapes which contain the absence of a fill.
						brush = ReadShapeFillProperties(element, state);
						continue;

					case "stroke":
						outline = ReadLineStrokeSettings(element, state);
						continue;

					case "anchorlock":
						// AnchorLock exists only on floating layouts; for inline layouts the
						// element is dropped without being preserved.
						if (layout == null || !layout.IsFloating)
						{
							continue;
						}
						((FloatingLayout)layout).AnchorLock = true;
						continue;
				}

				state.preservationData["element/" + element.Name] = element.Xml;
			}

			if (noTextbox)
			{
				shapeElement = new RalsaLin.Document.Drawing.Shape(this.context.Document);
			}

			if (shapeElement != null)
			{
				shapeElement.Layout = layout ?? new InlineLayout(new Size(1, 1, LengthUnit.Inch));

                // Whether the shape may be laid out in a table cell applies only to floating
                // layouts; for inline ones the value read from the attributes is ignored.
                if (shapeElement.Layout.IsFloating)
                {
					((FloatingLayout)shapeElement.Layout).LayoutInCell = layoutInCell;
                }

				shapeElement.SetShapeTypeUnsafe(shapeType);
				shapeElement.AdjustValues = state.adjustValues;
				// Fill is picked in this order: an explicit fill element's brush, then a solid
				// brush from the state when filled is on and a color is set, then an empty brush
				// when filled was explicitly off, else the default brush. When filled is on but no
				// color is set, fillBrush stays null.
				Brush fillBrush = null;

				if (brush != null)
				{
					fillBrush = brush;
				}
				else if (state.fillOn)
				{
					if (!state.fillColor.IsEmpty)
					{
						// Opacity defaults to 255, fully opaque, when no opacity attribute was
						// read.
						fillBrush = new SolidColorBrush { Color = new Color(state.fillOpacity.GetValueOrDefault((byte)255), state.fillColor) };
					}
				}
				else if (state.fillOff)
				{
					fillBrush = new Brush(BrushType.Empty);
				}
				else
				{
					fillBrush = new Brush(BrushType.Default);
				}

				TextBox textBox = shapeElement as TextBox;

				// A text-path shape shows its fill as the text color, so the fill color goes onto
				// every run and special character of the first paragraph instead of onto the
				// shape; a null fill gives Color.Auto.
				if (textBox != null && textBox.ShapeType == ShapeType.TextPath)
				{
					Color fillColor = (fillBrush != null) ? fillBrush.PrimaryColor : Color.Auto;
					foreach (Inline inline in ((Paragraph)textBox.Blocks[0]).Inlines)
					{
						Run run = inline as Run;

						if (run != null)
						{
							run.CharacterFormat.FontColor = fillColor;
						}
						else
						{
							SpecialCharacter sc = inline as SpecialCharacter;

							if (sc != null)
							{
								sc.CharacterFormat.FontColor = fillColor;
							}
						}
					}
				}
				else
				{
					shapeElement.Fill = fillBrush;
				}

				// A stroke element's outline replaces the stroke settings in the state completely;
				// otherwise a pen is built from the state's weight and color.
				if (outline != null)
				{
					shapeElement.Outline = outline.Pen;
					shapeElement.HeadEnd = outline.HeadEnd;
					shapeElement.TailEnd = outline.TailEnd;
				}
				else
				{
					Pen pen = new Pen { Width = state.strokeWeight, RoundLineJoin = false };

					// With stroking on but no stroke color, the pen keeps whatever fill it was
					// constructed with; with stroking off its fill is cleared.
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

					shapeElement.Outline = pen;
				}

				if (metadata != null)
				{
					shapeElement.Metadata = metadata;
				}

				if (state.hidden)
				{
					shapeElement.Metadata.Hidden = true;
				}

				if (state.horizontalRule != null)
				{
					shapeElement.HorizontalRule = state.horizontalRule.Value;
				}

				// Text box settings are copied only when they were set (nullable fields), except
				// the text direction, which is always assigned from the state.
				if (shapeElement.ElementType == ElementType.TextBox)
				{
					TextBoxFormat textBoxFormat = ((TextBox)shapeElement).TextBoxFormat;

					if (state.wrap != null)
					{
						textBoxFormat.WrapText = state.wrap.Value;
					}
					textBoxFormat.TextDirection = state.textBoxDirection;
						
					if (state.internalMargin != null)
					{
						textBoxFormat.InternalMargin = state.internalMargin.Value;
					}

					if (state.verticalAlignment != null)
					{
						textBoxFormat.VerticalAlignment = state.verticalAlignment.Value;
					}

					if (state.resizeShapeToFitText != null)
					{
						textBoxFormat.AutoFit = state.resizeShapeToFitText.Value ? TextAutoFit.ResizeShapeToFitText : TextAutoFit.None;
					}
				}                     
                shapeElement.IsWatermark = state.isWatermark;
			}

			return shapeElement;
		}


		/// <summary>
		/// Attributes are handled in document order. A style that yields no layout stops the loop
		/// at once and returns null, so the attributes after it are never read. layoutInCell is
		/// true unless an allowincell attribute says otherwise.
		/// </summary>
		private static Layout ReadShapeAttributes(XElement shape, WordMLVmlShapeState state, Point position, Size size, bool isShapeClosed, ShapeType shapeType,
			out DrawingMetadata metadata, out bool layoutInCell)
		{
			metadata = null;
			layoutInCell = true;
			Layout layout = null;

			foreach (KeyValuePair<string, string> attributePair in shape.Attributes)
			{
				switch (attributePair.Key)
				{
					case "style":
						string preservedStyle;
						layout = ReadStyleAttribute(attributePair.Value, state, position, size, isShapeClosed, out preservedStyle);
						if (layout == null)
						{
							return null;
						}
						if (!string.IsNullOrEmpty(preservedStyle))
						{
							state.preservationData["attribute/" + attributePair.Key] = preservedStyle;
						}
						break;

					case "filled":

						// Only "t"/"true" and "f"/"false" are recognized; any other value clears
						// both flags, which makes ReadShape fall back to the default brush.
						state.fillOn = (attributePair.Value == "t" || attributePair.Value == "true");
						state.fillOff = (attributePair.Value == "f" || attributePair.Value == "false");
						break;

					case "fillcolor":
						state.fillColor = WordMLVmlConvert.ToColor(attributePair.Value, state.fillColor);
						break;

					case "opacity":
						state.fillOpacity = WordMLVmlConvert.ToOpacity(attributePair.Value);
						break;

					case "stroked":
						state.strokeOn = (attributePair.Value == "t" || attributePair.Value == "true");
						break;

					case "strokecolor":
						state.strokeColor = WordMLVmlConvert.ToColor(attributePair.Value, state.strokeColor);
						break;

					case "strokeweight":
						// Values without a unit are read as EMU, and 1 is used when the value
						// cannot be read.
						state.strokeWeight = WordMLVmlConvert.ToLengthValue(attributePair.Value, LengthUnit.Emu, 1);
						break;

					case "alt":
						metadata = WordMLVmlConvert.ReadMetadata(attributePair.Value);
						break;

					case "allowincell":
					case "o:allowincell":
						layoutInCell = attributePair.Value == "t" || attributePair.Value == "true";
						break;

					case "from":
					case "to":
						// For lines the from/to values were already used to build position and
						// size, so they are not preserved a second time.
						if (shapeType == ShapeType.Line)
						{
							// Do not save the points on which the layout is based, only the values which are not used.
							break;
						}
						state.preservationData["attribute/" + attributePair.Key] = attributePair.Value;

						break;

					case "arcsize":
						if (shapeType != ShapeType.RoundedRectangle)
						{
							break;
						}
						// Rounded rectangles take the corner size as the "adj" adjust value: the
						// result of ToPercent is multiplied by 100000, so 0.2 becomes 20000. The
						// default of 0.2 is used when the value cannot be read.
						state.adjustValues.Add("adj", WordMLVmlConvert.ToPercent(attributePair.Value, 0.2) * 100 * 1000);
						break;

					case "o:hr":
						state.horizontalRule = (attributePair.Value == "t" || attributePair.Value == "true");
						// A horizontal rule rebuilds these attributes from its own settings, so
						// any already preserved hrstd, hralign or id values are dropped here, and
						// later ones are not kept either (see the check below).
						state.preservationData.Remove("attribute/o:hrstd");
						state.preservationData.Remove("attribute/o:hralign");
						state.preservationData.Remove("attribute/id");
						break;

					case "o:hrstd":
					case "o:hralign":
					case "id":
						{
							string idstring = attributePair.Value;
							// A case-insensitive "watermark" anywhere in the value marks the shape
							// as a watermark, for example an id of "PowerPlusWaterMarkObject1".
							if (idstring.ToLower(CultureInfo.InvariantCulture).Contains("watermark"))
							{
								state.isWatermark = true;
							}
							// These values are preserved only while no horizontal rule is set to
							// true, which pairs with the removal done for "o:hr".
							if ((state.horizontalRule == null) || ((bool)state.horizontalRule != true))
							{
								state.preservationData["attribute/" + attributePair.Key] = idstring;
							}
						}
						break;

					case "o:gfxdata": // Ignore
						break;

					default:
						state.preservationData["attribute/" + attributePair.Key] = attributePair.Value;
						break;
				}
			}

			return layout;
		}

		/// <summary>
		/// position and size come in as the starting values (the line geometry for lines, zeros
		/// otherwise), and the style offsets are added to them. Properties that are not handled are
		/// appended to preserved, which goes back out through preservedStyle.
		/// </summary>
		private static Layout ReadStyleAttribute(string style, WordMLVmlShapeState state, Point position, Size size, bool isShapeClosed, out string preservedStyle)
		{
			StringBuilder preserved = new StringBuilder();
			bool isFloating = false;
			bool isBehindText = false;

			bool flipHorizontal = false;
			bool flipVertical = false;

			int? relativeHeight = null;
			// The distance from text defaults to 0.32 cm on the left and right and 0 on the top
			// and bottom, converted to points.
			double internalMarginLeft = LengthUnitConverter.Convert(.32, LengthUnit.Centimeter, LengthUnit.Point);
			double internalMarginTop = 0;
			double internalMarginRight = LengthUnitConverter.Convert(.32, LengthUnit.Centimeter, LengthUnit.Point);
			double internalMarginBottom = 0;
			double rotationAngle = 0;
				
			HorizontalPositionAnchor horizontalAnchor = HorizontalPositionAnchor.Column;
			HorizontalPositionType horizontalPositionType = HorizontalPositionType.Absolute;
			VerticalPositionAnchor verticalAnchor = VerticalPositionAnchor.Paragraph;
			VerticalPositionType verticalPositionType = VerticalPositionType.Absolute;

			foreach (KeyValuePair<string, string> property in WordMLVmlConvert.GetStyleProperties(style, preserved))
			{
				string value = property.Value;
				switch (property.Key)
				{
					case "position":
						isFloating = value == "absolute" || value == "relative";
						break;

					case "mso-position-horizontal-relative":
						horizontalAnchor = WordMLVmlConvert.ToHorizontalPositionAnchor(value);
						break;

					case "mso-position-horizontal":
						horizontalPositionType = WordMLVmlConvert.ToHorizontalPositionType(value);
						break;

					case "left":
						if (!isShapeClosed)
						{
							break;
						}
						// left and margin-left add to each other and to the incoming position: a
						// line starting at x=4 with margin-left of 10pt ends up at x=14.
						position = position.SetX(position.X + WordMLVmlConvert.ToPoint(value, 0));
						break;

					case "margin-left":
						position = position.SetX(position.X + WordMLVmlConvert.ToPoint(value, 0));
						break;

					case "mso-position-vertical-relative":	
						verticalAnchor = WordMLVmlConvert.ToVerticalPositionAnchor(value);
						break;

					case "mso-position-vertical":
						verticalPositionType = WordMLVmlConvert.ToVerticalPositionType(value);
						break;

					case "top":
						if (!isShapeClosed)
						{
							break;
						}
						position = position.SetY(position.Y + WordMLVmlConvert.ToPoint(value, 0));
						break;

					case "margin-top":
						position = position.SetY(position.Y + WordMLVmlConvert.ToPoint(value, 0));
						break;

					case "width":
						if (!isShapeClosed)
						{
							break;
						}
						// 72 is the fallback passed to ToPoint when the width cannot be read, and
						// the same holds for height.
						size = size.SetWidth(WordMLVmlConvert.ToPoint(value, 72));
						break;

					case "height":
						if (!isShapeClosed)
						{
							break;
						}
						size = size.SetHeight(WordMLVmlConvert.ToPoint(value, 72));
						break;

					case "mso-wrap-distance-left":
						internalMarginLeft = WordMLVmlConvert.ToPoint(value, 0);
						break;

					case "mso-wrap-distance-top":
						internalMarginTop = WordMLVmlConvert.ToPoint(value, 0);
						break;

					case "mso-wrap-distance-right":
						internalMarginRight = WordMLVmlConvert.ToPoint(value, 0);
						break;

					case "mso-wrap-distance-bottom":
						internalMarginBottom = WordMLVmlConvert.ToPoint(value, 0);
						break;

					case "z-index":
						relativeHeight = WordMLVmlConvert.ToZIndex(value);
						if (relativeHeight != null)
						{
							// Only a negative z-index puts the shape behind the text; zero or
							// positive gives in front.
							isBehindText = relativeHeight < 0;
						}
						break;

					case "mso-wrap-style":
						// An empty value or "square" turns text wrapping on; any other value, such
						// as "none", turns it off.
						state.wrap = string.IsNullOrEmpty(property.Value) || property.Value == "square";
						break;

					case "v-text-anchor":
						state.verticalAlignment = WordMLVmlConvert.ToVerticalAlignment(property.Value);
						break;

					case "visibility":
						state.hidden = property.Value == "hidden";
						break;
                    case "rotation":
                        rotationAngle = WordMLVmlConvert.ReadRotation(property.Value);
                        break;
                    case "flip":
                        string lowerString = property.Value;
                        // The value is checked for 'x' and 'y' independently and
                        // case-insensitively, so "xy" flips both ways.
                        if (lowerString.IndexOf("x", StringComparison.OrdinalIgnoreCase) >= 0)
                        {
                            flipHorizontal = true;
                        }
                        if (lowerString.IndexOf("y", StringComparison.OrdinalIgnoreCase) >= 0)
                        {
                            flipVertical = true;
                        }
                        break;
                    #region ignored properties
                    case "margin-right":
                        // Ignore this property that cannot be preserved by Word.
                        break;
                    case "margin-bottom":
                        // Ignore this property that cannot be preserved by Word.
                        break;
                    case "mso-left-percent": 
                        // Ignore this property that cannot be preserved by Word.
                        break;
                    case "mso-top-percent":
                        // Ignore this property that cannot be preserved by Word.
                        break;
                    case "mso-width-percent":
                        // Ignore this property that cannot be preserved by Word.
                        break;
                    case "mso-height-percent":
                        // Ignore this property that cannot be preserved by Word.
                        break;
                    case "mso-width-relative":
                        // Ignore this property that cannot be preserved by Word.
                         break;
                    case "mso-height-relative":
                        // Ignore this property that cannot be preserved by Word.
                        break;
                    #endregion
                    default:
						WordMLVmlConvert.AppendStyleProperty(preserved, property.Key, property.Value);
						break;
				}
			}
			// Removes the last character of the collected text before it is returned.
			if (preserved.Length > 0)
			{
				preserved.Length--;
			}
			preservedStyle = preserved.ToString();

			// With no width or height there is no layout, and ReadShapeAttributes and ReadShape
			// then return null.
			if (size.IsEmpty)
			{
				// No layout.
				return null;
			}

			// Absolute positions are used only when the position type is Absolute; for aligned
			// positions the offset is 0. The relative height is the z-index added to a fixed base,
			// so z-index -3 gives the base minus 3.
			Layout layout = !isFloating
				? (Layout)new InlineLayout(size)
				: new FloatingLayout(new HorizontalPosition(horizontalAnchor, horizontalPositionType == HorizontalPositionType.Absolute ? position.X : 0, horizontalPositionType),
				new VerticalPosition(verticalAnchor, verticalPositionType == VerticalPositionType.Absolute ? position.Y : 0, verticalPositionType), size)
				{
					WrappingStyle = isBehindText ? TextWrappingStyle.Behind : TextWrappingStyle.InFront,
					DistanceFromText = new Padding(internalMarginLeft, internalMarginTop, internalMarginRight, internalMarginBottom),
					RelativeHeight = relativeHeight == null ? (int?)null : 251659264 + (int)relativeHeight
				};
            // A transform is set only when there is a rotation or a flip, so unrotated, unflipped
            // shapes keep a layout without one.
            if (rotationAngle != 0 || flipHorizontal || flipVertical)
            {
                layout.Transform = new Transform() { Rotation = rotationAngle, FlipHorizontal = flipHorizontal, FlipVertical = flipVertical };
            }

			return layout;
		}

		/// <summary>
		/// Returns an empty brush when filling is off, a solid brush for type "solid" or no type,
		/// and null for any other fill type, so that ReadShape falls back to the fill from the
		/// state.
		/// </summary>
		private Brush ReadShapeFillProperties(XElement fill, WordMLVmlShapeState state)
		{
			string onST = fill["on"];

			// Filling is on only if the shape's state says so and the fill element does not turn
			// it off; an on="t" here cannot turn on a fill the shape left off.
			bool on = (onST == "f" || onST == "false") ? false : state.fillOn;

			if (!on)
			{
				return new Brush(BrushType.Empty);
			}

			string typeST = fill["type"];
			switch (typeST)
			{
				case "solid":
				case null:
					Color color = WordMLVmlConvert.ToColor(fill["color"], state.fillColor);
					
					// The element's color and opacity take priority, with the state's fill color
					// and opacity (255 when unset) as fallbacks; an empty color gives a solid
					// brush with Color.Empty.
					return new SolidColorBrush { Color = color.IsEmpty ? Color.Empty : new Color(WordMLVmlConvert.ToOpacity(fill["opacity"], state.fillOpacity.GetValueOrDefault((byte)255)), color) };

				default:
					return null;
			}
		}

		/// <summary>
		/// Starts from the stroke settings already in the state and lets each stroke attribute
		/// override them. Opacity starts at 255 rather than from the state, and arrow lengths and
		/// widths default to Medium.
		/// </summary>
		private Outline ReadLineStrokeSettings(XElement stroke, WordMLVmlShapeState state)
		{
			PreservedOpenXmlFragment preservedFragment = CreatePreservedFragment();

			bool on = state.strokeOn;
			double weight = state.strokeWeight;
			Color color = state.strokeColor;
			byte opacity = 255;
			string fillType = null;

			LineEndType endArrow = LineEndType.None;
			LineEndLength endLength = LineEndLength.Medium;
			LineEndWidth endWidth = LineEndWidth.Medium;

			LineEndType startArrow = LineEndType.None;
			LineEndLength startLength = LineEndLength.Medium;
			LineEndWidth startWidth = LineEndWidth.Medium;

			foreach (var attribute in stroke.Attributes)
			{
				switch (attribute.Key)
				{
					case "on":
						on = (attribute.Value == "t" || attribute.Value == "true");
						break;

					case "weight":
						weight = WordMLVmlConvert.ToLengthValue(attribute.Value, LengthUnit.Point, weight);
						break;

					case "color":
						color = WordMLVmlConvert.ToColor(attribute.Value, color);
						preservedFragment["attribute/" + attribute.Key] = attribute.Value;
						break;

					case "opacity":
						opacity = WordMLVmlConvert.ToOpacity(attribute.Value);
						preservedFragment["attribute/" + attribute.Key] = attribute.Value;
						break;

					case "filltype":
						fillType = attribute.Value;
						preservedFragment["attribute/" + attribute.Key] = attribute.Value;
						break;

					case "endarrow":
						endArrow = WordMLVmlConvert.ToLineEndType(attribute.Value);
						preservedFragment["attribute/" + attribute.Key] = attribute.Value;
						break;

					case "endarrowlength":
						endLength = WordMLVmlConvert.ToLineEndLength(attribute.Value);
						preservedFragment["attribute/" + attribute.Key] = attribute.Value;
						break;

					case "endarrowwidth":
						endWidth = WordMLVmlConvert.ToLineEndWidth(attribute.Value);
						preservedFragment["attribute/" + attribute.Key] = attribute.Value;
						break;

					case "startarrow":
						startArrow = WordMLVmlConvert.ToLineEndType(attribute.Value);
						preservedFragment["attribute/" + attribute.Key] = attribute.Value;
						break;

					case "startarrowlength":
						startLength = WordMLVmlConvert.ToLineEndLength(attribute.Value);
						preservedFragment["attribute/" + attribute.Key] = attribute.Value;
						break;

					case "startarrowwidth":
						startWidth = WordMLVmlConvert.ToLineEndWidth(attribute.Value);
						preservedFragment["attribute/" + attribute.Key] = attribute.Value;
						break;

					default:
						preservedFragment["attribute/" + attribute.Key] = attribute.Value;
						break;
				}
			}

			Pen pen = new Pen { Width = weight, RoundLineJoin = false };

			// Stroking off gives an empty brush, a fill type other than solid gives a
			// PreservedBrush, and otherwise a solid brush is built from the color and opacity.
			Brush fill = !on
				? new Brush(BrushType.Empty) as Brush
				: fillType != null && fillType != "solid"
				? new PreservedBrush()
				: new SolidColorBrush { Color = new Color(opacity, color) };

			pen.Fill = fill;

			// The start arrow becomes the head end and the end arrow the tail end; a None type
			// gives no line-end object.
			LineEndProperties headEndProperties = startArrow == LineEndType.None ? null : new LineEndProperties { Type = startArrow, Length = startLength, Width = startWidth };
			LineEndProperties tailEndProperties = endArrow == LineEndType.None ? null : new LineEndProperties { Type = endArrow, Length = endLength, Width = endWidth };
			return new Outline { Pen = pen, HeadEnd = headEndProperties, TailEnd = tailEndProperties };
		}

		/// <summary>
		/// The textbox style is parsed for direction and fit settings, with the rest kept as
		/// preserved text; inset becomes the internal margin only when it is not empty.
		/// </summary>
		private TextBox ReadTextBox(XElement textbox, WordMLVmlShapeState state)
		{
			state.preservationData["textbox/style"] = ReadTextBoxStyleAttribute(textbox["style"], state);

			string inset = textbox["inset"];
			if (!string.IsNullOrEmpty(inset))
			{
				state.internalMargin = WordMLVmlConvert.ToInternalMargin(inset);
			}

			return this.context.ReadTextBoxBlocks(textbox);
		}

		/// <summary>
		/// The on and fitshape attributes are only preserved, not applied. A missing string
		/// attribute gives an empty paragraph.
		/// </summary>
		private TextBox ReadTextpath(XElement textpath, WordMLVmlShapeState state)
		{
			state.preservationData["textpath/style"] = ReadTextpathStyleAttribute(textpath["style"], state);

			string text = textpath["string"] ?? "";

			foreach (KeyValuePair<string, string> attributePair in textpath.Attributes)
			{
				switch (attributePair.Key)
				{
					case "on":
					case "fitshape":
						state.preservationData["textpath/attributes/" + attributePair.Key] = attributePair.Value;
						break;
				}
			}

			// Initialize text box
			DocumentModel document = this.context.Document;
			var textBox = new TextBox(document);

			textBox.SetShapeTypeUnsafe(ShapeType.TextPath);
			// A text path has no inner margin, so the box text starts at the shape edge.
			textBox.TextBoxFormat.InternalMargin = Padding.None;

			// Initialize text box fonts
			CharacterFormat format = new CharacterFormat();

			if (!string.IsNullOrEmpty(state.textpathFontFamily))
			{
				format.FontName = state.textpathFontFamily;
			}

			if (state.textpathFontSize != null)
			{
				format.Size = state.textpathFontSize.Value;
			}

			// The string becomes one centered paragraph whose inlines ReadShape later colors with
			// the fill, using the font taken from the textpath style when one was given.
			Paragraph paragraph = new Paragraph(document, Run.EscapeSpecialCharacters(document, text, format));
			paragraph.ParagraphFormat.Alignment = HorizontalAlignment.Center;

			textBox.Blocks.Add(paragraph);

			return textBox;
		}

		/// <summary>
		/// The image bytes come from binData read earlier in the picture, looked up by the src
		/// attribute. Crop values are applied and also preserved, while r:pict and r:id are
		/// dropped.
		/// </summary>
		private Picture ReadImageData(XElement imagedata, WordMLVmlShapeState state)
		{
			float brightness = 0;
			float contrast = 0;

			double percentageCropLeft = 0;
			double percentageCropTop = 0;
			double percentageCropRight = 0;
			double percentageCropBottom = 0;

			foreach (KeyValuePair<string, string> attributePair in imagedata.Attributes)
			{
				switch (attributePair.Key)
				{
					case "gain":
						// This attribute actually controls contrast. According to the
						// specification, it can have "linear" or "sigmodal" as values.
						// Howevery, Microsoft Word writes a floating point number instead.
						contrast = WordMLVmlConvert.ToContrast(attributePair.Value);
						break;

					case "blacklevel":
						brightness = WordMLVmlConvert.ToBrightness(attributePair.Value);
						break;

					case "r:pict":
						break;

					case "r:id":
						break;

					case "cropleft":
						percentageCropLeft = WordMLVmlConvert.ToPercent(attributePair.Value, 0);
						state.preservationData["imagedata/" + attributePair.Key] = attributePair.Value;//backup
						break;

					case "croptop":
						percentageCropTop = WordMLVmlConvert.ToPercent(attributePair.Value, 0);
						state.preservationData["imagedata/" + attributePair.Key] = attributePair.Value;//backup
						break;

					case "cropright":
						percentageCropRight = WordMLVmlConvert.ToPercent(attributePair.Value, 0);
						state.preservationData["imagedata/" + attributePair.Key] = attributePair.Value;//backup
						break;

					case "cropbottom":
						percentageCropBottom = WordMLVmlConvert.ToPercent(attributePair.Value, 0);
						state.preservationData["imagedata/" + attributePair.Key] = attributePair.Value;//backup
						break;

					default:
						state.preservationData["imagedata/" + attributePair.Key] = attributePair.Value;
						break;
				}
			}

			// Retrieve image
			try
			{
				string href = imagedata["src"];
				byte[] bytes = this.context.ShapeBinaryData[href];

				// Missing or empty data gives no picture, and ReadShape then returns null for the
				// whole shape.
				if (bytes == null || bytes.Length == 0)
				{
					return null;
				}

				// Initialize image
				MemoryStream stream = new MemoryStream(bytes);
				PictureFormat format;


				Picture picture;

				PictureData pictureData;
				// The format is taken from the file extension of src when it is recognized;
				// otherwise PictureData.Create works it out from the bytes.
				if (PictureData.TryGetPictureFormatFromExtension(Path.GetExtension(href), out format))
				{
					pictureData = PictureData.Create(stream, format);
					picture = new Picture(this.context.Document, pictureData);
				}
				else
				{
					pictureData = PictureData.Create(stream).Item1;
					picture = new Picture(this.context.Document, pictureData);
				}

				picture.Brightness = brightness;
				picture.Contrast = contrast;
				picture.cropValue = new RelativePadding(percentageCropLeft, percentageCropTop, percentageCropRight, percentageCropBottom);

				return picture;
			}
			catch (Exception)
			{
				return null;
			}
		}

		/// <summary>
		/// A wrap element forces a floating layout: an inline layout is replaced by a floating one
		/// at offset 0 from the column and paragraph, keeping its size (1 inch square when there
		/// was no layout).
		/// </summary>
		private static Layout ReadTextWrapping(XElement wrap, Layout layout)
		{
			FloatingLayout floatingLayout = layout as FloatingLayout;

			if (floatingLayout == null)
			{
				floatingLayout = new FloatingLayout(new HorizontalPosition(HorizontalPositionAnchor.Column, 0, HorizontalPositionType.Absolute),
					new VerticalPosition(VerticalPositionAnchor.Paragraph, 0, VerticalPositionType.Absolute),
					layout != null ? layout.Size : new Size(1, 1, LengthUnit.Inch));
			}

			// anchorx and anchory replace the anchors only when they can be read; the current
			// anchor is passed as the fallback, and the same is done for the wrap type.
			floatingLayout.HorizontalPosition = floatingLayout.HorizontalPosition.SetRelativeTo(WordMLVmlConvert.ToHorizontalPositionAnchor(wrap["anchorx"], floatingLayout.HorizontalPosition.RelativeTo));
			floatingLayout.VerticalPosition = floatingLayout.VerticalPosition.SetRelativeTo(WordMLVmlConvert.ToVerticalPositionAnchor(wrap["anchory"], floatingLayout.VerticalPosition.RelativeTo));

			floatingLayout.WrappingStyle = WordMLVmlConvert.ToTextWrappingStyle(wrap["type"], floatingLayout.WrappingStyle);
			floatingLayout.WrapText = WordMLVmlConvert.ToWrapTextType(wrap["side"]);

			return floatingLayout;
		}


		/// <summary>
		/// Returns the input as it is when it is null or empty, and in that case does not touch the
		/// state's text direction. Otherwise it returns the remaining properties without their last
		/// character, or null when none remain.
		/// </summary>
		private static string ReadTextBoxStyleAttribute(string style, WordMLVmlShapeState state)
		{
			if (string.IsNullOrEmpty(style))
			{
				return style;
			}

			StringBuilder preserved = new StringBuilder();
			TextDirection? textDirection = null, preservedDirection = null;
			
			foreach (KeyValuePair<string, string> property in WordMLVmlConvert.GetStyleProperties(style, preserved))
			{
				switch (property.Key)
				{
					case "layout-flow":
						{
							if (property.Value == "vertical")
							{
								textDirection = TextDirection.Rotate90;
							}
						}
						break;
					case "mso-layout-flow-alt":
						{
							if (property.Value == "bottom-to-top")
							{
								preservedDirection = TextDirection.Rotate270;
							}
						}
						break;

					case "mso-fit-shape-to-text":
						{
							if (property.Value == "t" || property.Value == "true")
							{
								state.resizeShapeToFitText = true;
							}
						}
						break;

					default:
						WordMLVmlConvert.AppendStyleProperty(preserved, property.Key, property.Value);
						break;
				}
			}

			// mso-layout-flow-alt bottom-to-top wins over layout-flow vertical; with neither, the
			// direction is reset to horizontal.
			if (preservedDirection != null)
			{
				state.textBoxDirection = preservedDirection.Value;
			}
			else if (textDirection != null)
			{
				state.textBoxDirection = textDirection.Value;
			}
			else
			{
				state.textBoxDirection = TextDirection.Horizontal;
			}

			return preserved.Length > 0 ? preserved.ToString(0, preserved.Length - 1) : null;
		}

		/// <summary>
		/// Takes the font family and size for the text path into the state and returns the other
		/// properties as preserved text, or null when none remain.
		/// </summary>
		private static string ReadTextpathStyleAttribute(string style, WordMLVmlShapeState state)
		{
			if (string.IsNullOrEmpty(style))
			{
				return style;
			}

			StringBuilder preserved = new StringBuilder();

			foreach (KeyValuePair<string, string> property in WordMLVmlConvert.GetStyleProperties(style, preserved))
			{
				switch (property.Key)
				{
					case "font-family":
						{
							// Quotes are removed so a value like "\"Arial Black\"" becomes a plain
							// font name.
							state.textpathFontFamily = property.Value.Replace("\"", "");
						}
						break;

					case "font-size":
						{
							// Font size is read in points, with 1 as the fallback.
							state.textpathFontSize = WordMLVmlConvert.ToPoint(property.Value, 1);
						}
						break;

					default:
						WordMLVmlConvert.AppendStyleProperty(preserved, property.Key, property.Value);
						break;
				}
			}

			return preserved.Length > 0 ? preserved.ToString(0, preserved.Length - 1) : null;
		}
		#endregion

		#region Groups

		/// <summary>
		/// Word 2007+ writes a drawing group as a "group" element in a "pict" element. Absolute position and size is defined in the "style"
		/// element, inner grid size and position in the "coordsize" and "coordorigin" element.
		/// Word 2003 writes a drawing group in a shapegroup element that is part of the "w:shapelayout" element.
		/// </summary>
		private Group ReadGroup(XElement groupElement, WordMLVmlShapeState state, Group parent = null, Size parentCoordSize = new Size(), Point parentCoordOrigin = new Point())
		{
			// Gives null when the group has no usable style. A nested group is rescaled into its
			// parent's coordinate space right after it is built, and its own children use this
			// group's coordsize and coordorigin.
			Size coordSize;
			Point coordOrigin;
			Layout layout = ReadGroupAttributes(groupElement, state, out coordSize, out coordOrigin);
			if (layout == null)
			{
				return null;
			}

			Group group = new Group(this.context.Document, layout);

			if (parent != null)
			{
				CorrectLayoutOfDrawingInsideGroup(parent, group, parentCoordSize, parentCoordOrigin);
			}

			// Children are read with a fresh state each, so fill and stroke settings do not carry
			// over from one sibling to the next.
			foreach (XElement item in groupElement.Elements)
			{
				switch (item.Name)
				{
					case "wrap":
						layout = ReadTextWrapping(item, layout);
						break;
					case "anchorlock":
						if (layout == null || !layout.IsFloating)
						{
							break;
						}
						((FloatingLayout)layout).AnchorLock = true;
						break;
					default:
						DrawingElement drawingAsPartOfGroup = ReadDrawingAsPartOfGroup(item, group, coordSize, coordOrigin);
						if (drawingAsPartOfGroup != null)
						{
							group.DrawingsInternal.Add(drawingAsPartOfGroup);
						}
						break;
				}
			}

			return group;
		}

		/// <summary>
		/// coordsize defaults to 1000 by 1000 and coordorigin to (0,0). Only one coordsize value
		/// gives a height of 1, and an empty first coordorigin value counts as 0.
		/// </summary>
		private Layout ReadGroupAttributes(XElement group, WordMLVmlShapeState state, out Size coordSize, out Point coordOrigin)
		{
			Layout layout = null;
			coordSize = new Size(1000, 1000);
			coordOrigin = new Point();

			foreach (KeyValuePair<string, string> attributePair in group.Attributes)
			{
				switch (attributePair.Key)
				{
					case "style":
						string preservedStyle;
						// The group style starts from a zero position and size and is treated as
						// closed, so left, top, width and height all count.
						layout = ReadStyleAttribute(attributePair.Value, state, new Point(), new Size(), true, out preservedStyle);
						if (layout == null)
						{
							return null;
						}
						if (!string.IsNullOrEmpty(preservedStyle))
						{
							state.preservationData["attribute/" + attributePair.Key] = preservedStyle;
						}
						break;

					case "coordsize":
						string[] coordSizeValue = attributePair.Value.Split(',');
						double coordSizeWidth = double.Parse(coordSizeValue[0], CultureInfo.InvariantCulture);
						double coordSizeHeight = coordSizeValue.Length > 1 ? double.Parse(coordSizeValue[1], CultureInfo.InvariantCulture) : 1;
						coordSize = new Size(coordSizeWidth, coordSizeHeight);
						break;

					case "coordorigin":
						string[] coordOriginValue = attributePair.Value.Split(',');
						double coordOriginX = string.IsNullOrEmpty(coordOriginValue[0]) ? 0 : double.Parse(coordOriginValue[0], CultureInfo.InvariantCulture);
						double coordOriginY = coordOriginValue.Length > 1 ? double.Parse(coordOriginValue[1], CultureInfo.InvariantCulture) : 0;
						coordOrigin = new Point(coordOriginX, coordOriginY);
						break;

					case "o:gfxdata":
						// Ignore
						break;

					default:
						state.preservationData["attribute/" + attributePair.Key] = attributePair.Value;
						break;
				}
			}

			return layout;
		}

		/// <summary>
		/// Unlike ReadPict, images, OLE objects and unknown elements inside a group are skipped one
		/// by one instead of voiding the whole group.
		/// </summary>
		private DrawingElement ReadDrawingAsPartOfGroup(XElement item, Group group, Size coordSize, Point coordOrigin)
		{
			// The group shape children are defined in the same shape elements as normal non-grouped shapes.
			WordMLVmlShapeState state = new WordMLVmlShapeState();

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
					drawingElement = ReadShape(item, state);
					break;

				case "group":
					drawingElement = ReadGroup(item, state, group, coordSize, coordOrigin);
					break;

				case "image":
				case "OLEObject":
					// Ignore
					return null;

				default:
					// Something happened we don't understand. Skip this item.
					return null;
			}

			// Nested groups are skipped here because ReadGroup already rescaled them into this
			// group; correcting them again would scale them twice.
			if (drawingElement != null && drawingElement.ElementType != ElementType.Group)
			{
				CorrectLayoutOfDrawingInsideGroup(group, drawingElement, coordSize, coordOrigin);
			}

			return drawingElement;
		}

		/// <summary>
		/// Size and position are mapped from the group's coordinate space to points relative to the
		/// group's top-left corner. Example: a child at 600 units, with coordorigin x 100,
		/// coordsize width 1000 and a group 200 pt wide, lands at (600-100)/1000*200 = 100 pt.
		/// </summary>
		private void CorrectLayoutOfDrawingInsideGroup(Group group, DrawingElement drawingElement, Size coordSize, Point coordOrigin)
		{
			drawingElement.Layout.Size = new Size(GetCorrectXLength(drawingElement.Layout.Size.Width, group, coordSize), GetCorrectYLength(drawingElement.Layout.Size.Height, group, coordSize));

			FloatingLayout layout = drawingElement.Layout as FloatingLayout;

			// Inline children only have their size scaled, since they have no position to move.
			if (layout == null)
			{
				return;
			}
			layout.HorizontalPosition = new HorizontalPosition(GetCorrectXLength(
				layout.HorizontalPosition.Value - LengthUnitConverter.Convert(coordOrigin.X, LengthUnit.Pixel, LengthUnit.Point), group, coordSize), LengthUnit.Point, HorizontalPositionAnchor.TopLeftCorner);
			layout.VerticalPosition = new VerticalPosition(GetCorrectYLength(
				layout.VerticalPosition.Value - LengthUnitConverter.Convert(coordOrigin.Y, LengthUnit.Pixel, LengthUnit.Point), group, coordSize), LengthUnit.Point, VerticalPositionAnchor.TopLeftCorner);
		}

		private double GetCorrectXLength(double value, Group group, Size coordSize)
		{
			// The value is turned back into pixel units so it is measured in the coordsize scale,
			// then multiplied by the fraction of the group's width it covers: 500 units of a
			// coordsize width of 1000 in a 200 pt group give 100 pt.
			return ((LengthUnitConverter.Convert(value, LengthUnit.Point, LengthUnit.Pixel) / coordSize.Width) * group.Layout.Size.Width);
		}

		private double GetCorrectYLength(double value, Group group, Size coordSize)
		{
			return ((LengthUnitConverter.Convert(value, LengthUnit.Point, LengthUnit.Pixel) / coordSize.Height) * group.Layout.Size.Height);
		}
		#endregion

		/// <summary>
		/// Creates a fragment keyed with the VML preservation key.
		/// </summary>
		internal static PreservedOpenXmlFragment CreatePreservedFragment()
		{
			return new PreservedOpenXmlFragment(WordMLVmlConvert.PreservationKey);
		}

		/// <summary>
		/// Same as the overload above, but the given XML is stored under the empty key.
		/// </summary>
		private static PreservedOpenXmlFragment CreatePreservedFragment(string xml)
		{
			return new PreservedOpenXmlFragment(WordMLVmlConvert.PreservationKey) { [string.Empty] = xml };
		}
	}
}
