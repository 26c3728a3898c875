/*
 * Converts a VML picture element and its children into drawing objects of the document model: Read
 * builds a reader around the shared context, and ReadPict walks the children in order. Shapetypes
 * are registered in the context's VmlShapeTypes so that later shapes can inherit their state
 * through the type attribute, and binData payloads are decoded into ShapeBinaryData for imagedata
 * elements to look up. Each shape is read in two passes: its attributes and CSS-like style first,
 * to get a layout and state, then its child elements for content, fill, stroke and wrapping.
 * Everything is then applied to the resulting Shape, TextBox or Picture. Groups recurse and
 * rescale their children from the group's own coordinate system, and anything not understood is
 * kept in the state's preservation data.
 */
namespace RalsaLin.Office.Document.WordML.Drawing {

	using System;
	using System.IO;
	using System.Linq;
	using System.Collections.Generic;
	using System.Text;
	using System.Globalization;

	using Drawing;
	using OpenXml;
	using OpenXml.Xml;

	/// <summary>
	/// Represents a VML reader.
	/// </summary>
	internal sealed class WordMLVmlReader : WordMLDrawingReader {

		/// <summary>
		/// Initializes a new instance of the <see cref="WordMLVmlReader"/> class.
		/// </summary>
		private WordMLVmlReader(WordMLIDrawingReaderContext context)
			: base(context) {
		}

		/// <summary>
		/// Read a picture (VML) drawing.
		/// </summary>
		/// <param name="pict">The XML node to read.</param>
		public static DrawingElement Read(XElement pict, WordMLIDrawingReaderContext context) {
			// A new reader is made per call and only wraps the context; lasting results such as
			// registered shapetypes and decoded binary data live in the context, so separate calls
			// sharing one context see each other's registrations.
			WordMLVmlReader reader = new WordMLVmlReader(context);
			return reader.ReadPict(pict);
		}

		/// <summary>
		/// Read a VML picture from element "pict".
		/// </summary>
		/// <param name="pict">The picture to read.</param>
		private DrawingElement ReadPict(XElement pict) {
			// One state object serves every direct child of this pict, so fill, stroke and
			// preservation values set while reading one shape stay in place for any later shape or
			// group in the same pict.
			WordMLVmlShapeState state = new WordMLVmlShapeState();
			DrawingElement drawingElement = null;

			// Children are handled in document order: the returned drawing is the last shape or
			// group read, and a shape's type reference or imagedata source resolves only against
			// shapetypes and binary data registered before it.
			foreach (XElement item in pict.Elements) {
				switch (item.Name) {
					case "shapetype":
						ReadShapetype(item);
						break;
					case "shape":
					case "rect":
					case "roundrect":
					case "oval":
					case "line":
					case "polyline":
					case "curve":
					case "arc":
						drawingElement = ReadShape(item, state);
						break;
					case "group":
						drawingElement = ReadGroup(item, state);
						break;
					case "image":
					case "OLEObject":
						// "image": Image data handled in method ReadImageData().
						// "OLEObject": Object data is replaced by its "imagedata" element anyway. We preserve the "OLEObject" element.
						state.preservationData["OLEObject"] = item.Xml;
						break;
					case "binData":
						string name = item["name"];
						// Line breaks are removed because the Base64 text may be wrapped;
						// Convert.FromBase64CharArray throws FormatException on other invalid
						// characters, and that is not caught here. A second binData with the same
						// name replaces the first.
						char[] buffer = item.Content.Where(c => c != '\r' && c != '\n').ToArray();
						this.context.ShapeBinaryData[name] = Convert.FromBase64CharArray(buffer, 0, buffer.Length);
						break;
					default: //unrecognized or customized element
						// Any other child abandons the whole pict with null, even when a shape was
						// already read.
						return null;
				}
			}

			return drawingElement;
		}

		/// <summary>
		/// Read a VML shapetype.
		/// </summary>
		/// <param name="shapetype">The XML node to read.</param>
		private void ReadShapetype(XElement shapetype) {
			string id = shapetype["id"];
			string idstr = shapetype["spt"];
			int idnumber = 0;
			// isCustom is true only when spt is present and parses as an invariant-culture
			// integer, e.g. spt="202" stores 202 as the numeric code; otherwise the stored code is
			// null.
			bool isCustom = idstr != null && int.TryParse(idstr, NumberStyles.Integer, CultureInfo.InvariantCulture, out idnumber);
			string shapetypeXml = shapetype.Xml;

			// Only the first shapetype per id is kept; later ones with the same id, and shapetypes
			// with no id, are not registered.
			if (id != null && !context.VmlShapeTypes.ContainsKey(id)) {
				WordMLVmlShapeState state = new WordMLVmlShapeState();
				// The shapetype's attributes are read into a fresh state as a closed custom shape
				// with an empty position and size; the returned layout and the metadata outputs
				// are discarded, and only the collected state is stored.
				XElement.Root(shapetypeXml, root => ReadShapeAttributes(root, state, new Point(), new Size(), true, ShapeType.Custom, out _, out _));
				context.VmlShapeTypes.Add(id, new WordMLVmlShapeType(shapetypeXml, isCustom ? new Int32?(idnumber) : null, state));
			}
		}

		/// <summary>
		/// Read a VML shape.
		/// </summary>
		/// <param name="shape">The XML node to read.</param>
		private Shape ReadShape(XElement shape, WordMLVmlShapeState state) {
			// The element name picks the starting shape type; names that map to Custom keep that
			// name under the empty preservation key.
			ShapeType shapeType = WordMLVmlConvert.ToShapeType(shape.Name);
			if (shapeType == ShapeType.Custom) {
				state.preservationData[String.Empty] = shape.Name;
			}

			Point position = default(Point);
			Size size = default(Size);

			// VML <line> element specifies the the line from and to positions by its "from" and "to" attributes
			if (shapeType == ShapeType.Line) {
				// These line defaults are set before the attributes are read, so fill or
				// strokeweight attributes on the element still override them.
				state.fillColor = Color.Empty;
				state.strokeWeight = 0.75;

				Point from = WordMLVmlConvert.ReadPoint(shape["from"], new Point(0, 0));
				Point to = WordMLVmlConvert.ReadPoint(shape["to"], new Point(10, 10, LengthUnit.Pixel));
				// The bounding box is the normalized rectangle of the two points; e.g. from
				// (10,20) and to (4,5) give position (4,5) and size (6,15), so reversed endpoints
				// still yield a non-negative size.
				position = new Point(Math.Min(from.X, to.X), Math.Min(from.Y, to.Y));
				size = new Size(Math.Abs(to.X - from.X), Math.Abs(to.Y - from.Y));
			}

			// The style from referenced shapetype, if any
			string type = shape["type"];
			if (type != null) {
				// A leading '#' marks a reference; it is stripped so the rest matches the ids
				// ReadShapetype registered.
				if (type.StartsWith("#", StringComparison.Ordinal)) {
					type = type.Substring(1);
				}

				WordMLVmlShapeType referencedShapeType;
				if (context.VmlShapeTypes.TryGetValue(type, out referencedShapeType)) {
					// The shapetype's state is applied before ReadShapeAttributes runs, so
					// attributes on the shape itself, read later, overwrite the inherited values.
					// The shapetype id and XML are preserved alongside.
					referencedShapeType.State.SetFromShapeType(state);
					state.preservationData["shapetype/id"] = type;
					state.preservationData["shapetype"] = referencedShapeType.Xml;
				}

				// referencedShapeType is null when the id isn't registered; the code is then
				// looked up from the type string alone. Codes not listed below leave the shape
				// type unchanged.
				int? code = WordMLVmlConvert.ToShapeTypeCode(type, referencedShapeType);
				switch (code) {
					case 202: // simple rectangular text box
						shapeType = ShapeType.Rectangle;
						break;

					case 75: // transparent rectangular text box
						shapeType = ShapeType.Rectangle;
						state.fillColor = Color.Empty;
						state.strokeColor = Color.Empty;
						state.strokeWeight = 0d;
						break;

					case 32: // simple straight line text box
						shapeType = ShapeType.Line;
						state.fillColor = Color.Empty;
						state.strokeWeight = 0.75;
						break;

					case 136: // simple WordArt text box
						shapeType = ShapeType.TextPath;
						break;
				}
			}

			bool layoutInCell;
			DrawingMetadata metadata;
			// Layout is null when the shape has no style attribute or its style gives an empty
			// size; in both cases the shape is dropped.
			Layout layout = ReadShapeAttributes(shape, state, position, size, WordMLVmlConvert.IsShapeClosed(shape.Name), shapeType, out metadata, out layoutInCell);
			if (layout == null) {
				return null;
			}

			// Read inner elements of <shape>
			bool useTextBox = true;
			// useTextBox stays true unless a child supplies the content, in which case a plain
			// Shape is created below; when several content children appear, the last one decides.
			Shape textbox = null;
			Brush brush = null;
			Outline outline = null;

			foreach (XElement item in shape.Elements) {
				switch (item.Name) {
					case "textbox":
						textbox = ReadTextBox(item, state);
						// A failed text box read leaves useTextBox true so that a plain shape is
						// created instead; a successful one is used as the shape itself.
						useTextBox = textbox == null;
						break;

					case "imagedata": //image referenced from inline picture or object
						useTextBox = false;
						// If the image can't be loaded, this yields null with useTextBox false, so
						// unless a later child supplies content the method returns null and the
						// shape is skipped.
						textbox = ReadImageData(item, state);
						break;

					case "textpath":
						// Text path content is only built when the shape type, possibly set from
						// shapetype code 136, is TextPath; otherwise the element is preserved as
						// raw XML.
						if (shapeType == ShapeType.TextPath) {
							useTextBox = false;
							textbox = ReadTextpath(item, state);
						} else {
							state.preservationData["element/" + item.Name] = item.Xml;
						}
						break;

					case "wrap":
						// ReadTextWrapping may replace an inline layout with a new floating one,
						// so its result is reassigned.
						layout = ReadTextWrapping(item, layout);
						break;

					case "fill":
						// A null result, which happens for non-solid fills, leaves brush null so
						// that the state-based fill logic below applies.
						brush = ReadShapeFillProperties(item, state);
						break;

					case "stroke":
						outline = ReadLineStrokeSettings(item, state);
						break;

					case "anchorlock":
						// anchorlock only applies to floating layouts and is ignored on an inline
						// one.
						FloatingLayout floatingLayout = layout as FloatingLayout;
						if (floatingLayout != null) {
							floatingLayout.AnchorLock = true;
						}
						break;

					default: //unknown element
						// Unknown children are kept as XML under "element/<name>" in the
						// preservation data.
						state.preservationData["element/" + item.Name] = item.Xml;
						break;
				}
			}

			if (useTextBox) {
				textbox = new Shape(context.Document);
			}

			Shape s = textbox;

			if (s != null) {
				// Layout
				if (layout != null) {
					s.Layout = layout;
					// LayoutInCell only matters for floating layouts; it is true unless an
					// allowincell attribute said otherwise.
					if (s.Layout.IsFloating) {
						((FloatingLayout)s.Layout).LayoutInCell = layoutInCell;
					}
				} else {
					s.Layout = new InlineLayout(new Size(1, 1, LengthUnit.Inch));
				}

				// Shape type and adjust values
				s.SetShapeTypeUnsafe(shapeType);
				s.AdjustValues = state.adjustValues;

				// Brush
				Brush b = null;
				// Fill precedence: an explicit fill element's brush wins; then filled="t" gives a
				// solid brush only when a fill color is known, using fillOpacity or fully opaque
				// 0xff; filled="f" gives an empty brush; with neither, a default brush. With
				// filled="t" and no color, b stays null.
				if (brush != null) {
					b = brush;
				} else if (state.fillOn) {
					if (!state.fillColor.IsEmpty) {
						b = new SolidColorBrush { Color = new Color(state.fillOpacity ?? 0xff, state.fillColor) };
					}
				} else if (state.fillOff) {
					b = new Brush(BrushType.Empty);
				} else {
					// VML's logic about filling is a mess :(
					b = new Brush(BrushType.Default);
				}

				// Shape represents a TextPath
				TextBox textBox = s as TextBox;
				if (textBox != null && textBox.ShapeType == ShapeType.TextPath) {
					// For text paths, the fill color becomes the font color of the runs and
					// special characters in the text box's paragraph, and the shape's Fill isn't
					// set; with no brush, Auto is used.
					Color textColor = b != null ? b.PrimaryColor : Color.Auto;

					foreach (Inline inline in textBox.Blocks.Cast<Paragraph>(0).Inlines) {
						Run run = inline as Run;

						if (run != null) {
							run.CharacterFormat.FontColor = textColor;
						}
						else {
							SpecialCharacter specialCharacter = inline as SpecialCharacter;

							if(specialCharacter != null)
								specialCharacter.CharacterFormat.FontColor = textColor;
						}
					}
				} else { // Other shapes
					s.Fill = b;
				}

				// Pen
				if (outline != null) {
					// Arrow ends come from the stroke element: its start arrow becomes HeadEnd and
					// its end arrow becomes TailEnd.
					s.Outline = outline.Pen;
					s.HeadEnd = outline.HeadEnd;
					s.TailEnd = outline.TailEnd;
				} else {
					// Without a stroke element, the pen comes from state: the weight in every
					// case, a solid color only when stroking is on and a color is known, and no
					// fill when stroking is off.
					Pen pen = new Pen { Width = state.strokeWeight, RoundLineJoin = false, };
					if (state.strokeOn) {
						if (!state.strokeColor.IsEmpty) {
							pen.Fill = new SolidColorBrush { Color = state.strokeColor, };
						}
					} else {
						pen.Fill = null;
					}

					s.Outline = pen;
				}

				// Metadata
				if (metadata != null) {
					// Metadata is only assigned when an alt attribute was read; otherwise the
					// shape's existing metadata is left as it is.
					s.Metadata = metadata;
				}

				if (state.hidden) {
					s.Metadata.Hidden = true;
				}

				if (state.horizontalRule != null) {
					s.HorizontalRule = state.horizontalRule.Value;
				}

				// Text box layout properties
				if (s.ElementType == ElementType.TextBox) {
					// These settings come from state filled while reading the textbox element and
					// its style; TextDirection is written for every text box, even when no textbox
					// style was read.
					TextBoxFormat format = ((TextBox)s).TextBoxFormat;

					if (state.wrap != null) {
						format.WrapText = state.wrap.Value;
					}
					format.TextDirection = state.textBoxDirection;

					if (state.internalMargin != null) {
						format.InternalMargin = state.internalMargin.Value;
					}
					if (state.verticalAlignment != null) {
						format.VerticalAlignment = state.verticalAlignment.Value;
					}
					if (state.resizeShapeToFitText != null) {
						// True maps to ResizeShapeToFitText and false to None, while null leaves
						// the format's AutoFit untouched.
						format.AutoFit = state.resizeShapeToFitText.Value ? TextAutoFit.ResizeShapeToFitText : TextAutoFit.None;
					}
				}

				// The state flag is raised by an id, o:hrstd or o:hralign value that contains
				// "watermark".
				s.IsWatermark = state.isWatermark;
			}

			return s;
		}

		/// <summary>
		/// Read VML shape attributes.
		/// </summary>
		private static Layout ReadShapeAttributes(XElement shape, WordMLVmlShapeState state, Point position, Size size, bool isShapeClosed, ShapeType shapeType, out DrawingMetadata metadata, out bool layoutInCell) {
			metadata = null;
			layoutInCell = true; // same as inlineing in Word's image & chart

			//Read attributes
			Layout layout = null;
			// Attributes are processed in document order, and only the style case produces a
			// layout, so a shape without a style attribute returns null.
			foreach (KeyValuePair<string, string> attr in shape.Attributes) {
				switch (attr.Key) {
					case "style": {
							string preservedStyle;
							// A style with an empty size aborts the whole attribute read with
							// null, dropping the shape even if other attributes follow.
							layout = ReadStyleAttribute(attr.Value, state, position, size, isShapeClosed, out preservedStyle);
							if (layout == null) {
								return null;
							}
							if (!String.IsNullOrEmpty(preservedStyle)) {
								state.preservationData["attribute/" + attr.Key] = preservedStyle;
							}
							break;
						}

					// fill properties
					case "filled":
						// Two flags are needed because an absent or unrecognized value must differ
						// from an explicit false: "t"/"true" sets fillOn, "f"/"false" sets
						// fillOff, and anything else clears both and later yields a default brush.
						state.fillOn = attr.Value == "t" || attr.Value == "true";
						state.fillOff = attr.Value == "f" || attr.Value == "false";
						break;

					case "fillcolor":
						// The current fill color is passed as the second argument, so a
						// shapetype's color or a line default is the starting point.
						state.fillColor = WordMLVmlConvert.ToColor(attr.Value, state.fillColor);
						break;

					case "opacity":
						state.fillOpacity = WordMLVmlConvert.ToOpacity(attr.Value);
						break;

					// stroke properties
					case "stroked":
						state.strokeOn = attr.Value == "t" || attr.Value == "true";
						break;

					case "strokecolor":
						state.strokeColor = WordMLVmlConvert.ToColor(attr.Value, state.strokeColor);
						break;

					case "strokeweight":
						state.strokeWeight = WordMLVmlConvert.ToLengthValue(attr.Value, LengthUnit.Emu, 1);
						break;

					// alt text
					case "alt":
						// The alt text produces the metadata output; without it, metadata stays
						// null.
						metadata = WordMLVmlConvert.ReadMetadata(attr.Value);
						break;

					// Office extension: allowincell
					case "allowincell":
					case "o:allowincell":
						// Any value other than "t" or "true" turns layout in cell off.
						layoutInCell = attr.Value == "t" || attr.Value == "true";
						break;

					// position info for 'Cloud' shape
					case "from":
					case "to":
						// For lines, from and to were already turned into position and size; on
						// other shapes they are kept as preserved attributes.
						if (shapeType != ShapeType.Line) {
							state.preservationData["attribute/" + attr.Key] = attr.Value;
						}
						break;

					// arc size for round rectangle
					case "arcsize":
						if (shapeType == ShapeType.RoundedRectangle) {
							// arcsize is a fraction scaled to the 100000-based adjust value, with
							// 0.2 passed as the second argument; e.g. 0.2 gives 20000. It is
							// ignored on shapes that aren't rounded rectangles.
							state.adjustValues.Add("adj", WordMLVmlConvert.ToPercent(attr.Value, 0.2) * 100000);
						}
						break;

					// Office extension: o:hr
					case "o:hr":
						state.horizontalRule = attr.Value == "t" || attr.Value == "true" ? true : false;
						// Attribute order is arbitrary, so any o:hrstd, o:hralign or id already
						// preserved is removed here; when the flag is true, the check in the case
						// below keeps later ones out.
						state.preservationData.Remove("attribute/o:hrstd");
						state.preservationData.Remove("attribute/o:hralign");
						state.preservationData.Remove("attribute/id");
						break;
					case "o:hrstd":
					case "o:hralign":
					case "id":
						string vmlId = attr.Value;
						// The value is lowercased with the invariant culture, so "Watermark" or
						// "WATERMARK" anywhere in an id, o:hrstd or o:hralign value marks the
						// shape as a watermark.
						if (vmlId.ToLower(CultureInfo.InvariantCulture).Contains("watermark")){
							state.isWatermark = true;
						}

						if (state.horizontalRule != true) { // null or false
							state.preservationData["attribute/" + attr.Key] = vmlId;
						}

						break;
					// o:gfxdata is dropped: it is neither read nor preserved.
					case "o:gfxdata":
						break;

					default:
						// Every other attribute round-trips unchanged under "attribute/<name>".
						state.preservationData["attribute/" + attr.Key] = attr.Value;
						break;
				}
			}

			return layout;
		}

		/// <summary>
		/// Read style attribute.
		/// </summary>
		private static Layout ReadStyleAttribute(string style, WordMLVmlShapeState state, Point position, Size size, bool isShapeClosed, out string preservedStyle) {
			// Style properties not consumed below are appended here for preservation, and
			// GetStyleProperties is given the same builder.
			StringBuilder preservedStyles = new StringBuilder();
			bool isFloating = false;
			bool zIndexNeedsAdjustment = false;
			bool flipX = false;
			bool flipY = false;
			int? zIndex = null;
			double rotation = 0;
			// These defaults apply when the style names no anchor or alignment: column and
			// paragraph anchors with absolute offsets.
			HorizontalPositionAnchor hAnchor = HorizontalPositionAnchor.Column;
			HorizontalPositionType hType = HorizontalPositionType.Absolute;
			VerticalPositionAnchor vAnchor = VerticalPositionAnchor.Paragraph;
			VerticalPositionType vType = VerticalPositionType.Absolute;

			// The default left and right distance from text is 0.32 cm converted to points, about
			// 9.07 pt; top and bottom default to zero.
			double distLeft = LengthUnitConverter.Convert(0.32, LengthUnit.Centimeter, LengthUnit.Point);
			double distTop = 0;
			double distRight = LengthUnitConverter.Convert(0.32, LengthUnit.Centimeter, LengthUnit.Point);
			double distBottom = 0;

			foreach (KeyValuePair<string, string> pair in WordMLVmlConvert.GetStyleProperties(style, preservedStyles)) {
				string value = pair.Value;
				switch (pair.Key) {
					// Position
					case "position":
						// Both absolute and relative positioning produce a floating layout; any
						// other value, or no position property, gives an inline layout.
						isFloating = (value == "absolute" || value == "relative");
						break;

					// Horizontal Location
					case "mso-position-horizontal-relative":
						hAnchor = WordMLVmlConvert.ToHorizontalPositionAnchor(value);
						break;

					case "mso-position-horizontal":
						hType = WordMLVmlConvert.ToHorizontalPositionType(value);
						break;

					case "left":
						// left, top, width and height only count for closed shapes; for lines, the
						// position and size computed from from/to are kept.
						if (isShapeClosed) {
							// left and margin-left both add to X, so if the incoming X is 0 and
							// they convert to 5 and 10, X ends at 15.
							position = position.SetX(position.X + WordMLVmlConvert.ToPoint(value, 0));
						}
						break;

					case "margin-left":
						position = position.SetX(position.X + WordMLVmlConvert.ToPoint(value, 0));
						break;

					// Vertical Location
					case "mso-position-vertical-relative":
						vAnchor = WordMLVmlConvert.ToVerticalPositionAnchor(value);
						break;

					case "mso-position-vertical":
						vType = WordMLVmlConvert.ToVerticalPositionType(value);
						break;

					case "top":
						if (isShapeClosed) {
							position = position.SetY(position.Y + WordMLVmlConvert.ToPoint(value, 0));
						}
						break;

					case "margin-top":
						position = position.SetY(position.Y + WordMLVmlConvert.ToPoint(value, 0));
						break;

					// Size
					case "width":
						if (isShapeClosed) {
							// Width and height replace the incoming size rather than adding to it.
							size = size.SetWidth(WordMLVmlConvert.ToPoint(value, 72));
						}
						break;

					case "height":
						if (isShapeClosed) {
							size = size.SetHeight(WordMLVmlConvert.ToPoint(value, 72));
						}
						break;

					// Distance from text
					case "mso-wrap-distance-left":
						distLeft = WordMLVmlConvert.ToPoint(value, 0);
						break;

					case "mso-wrap-distance-top":
						distTop = WordMLVmlConvert.ToPoint(value, 0);
						break;

					case "mso-wrap-distance-right":
						distRight = WordMLVmlConvert.ToPoint(value, 0);
						break;

					case "mso-wrap-distance-bottom":
						distBottom = WordMLVmlConvert.ToPoint(value, 0);
						break;

					// Miscellaneous
					case "z-index":
						zIndex = WordMLVmlConvert.ToZIndex(value);
						if (zIndex != null) {
							// Only a negative z-index sends the shape behind the text; zero or a
							// positive value gives square wrapping.
							zIndexNeedsAdjustment = zIndex < 0;
						}
						break;

					// Text box capacities: "mso-wrap-style" overrides "wrap" attribute
					case "mso-wrap-style":
						// An empty value or "square" turns wrapping on; any other value, such as
						// "none", turns it off.
						state.wrap = String.IsNullOrEmpty(pair.Value) || pair.Value == "square";
						break;

					case "v-text-anchor":
						state.verticalAlignment = WordMLVmlConvert.ToVerticalAlignment(pair.Value);
						break;

					case "visibility":
						// Only "hidden" hides the shape; any other visibility value clears the
						// flag.
						state.hidden = pair.Value == "hidden";
						break;

					case "rotation":
						rotation = WordMLVmlConvert.ReadRotation(pair.Value);
						break;

					case "flip":
						string flipValue = pair.Value;
						// Case-insensitive substring checks, so "x", "y", "xy" or "X Y" set the
						// matching flips.
						if (flipValue.IndexOf("x", StringComparison.OrdinalIgnoreCase) >= 0) {
							flipX = true;
						}
						if (flipValue.IndexOf("y", StringComparison.OrdinalIgnoreCase) >= 0) {
							flipY = true;
						}
						break;

					// Dropped properties
					case "margin-right":
					case "margin-bottom":
					case "mso-left-percent":
					case "mso-top-percent":
					case "mso-width-percent":
					case "mso-height-percent":
					case "mso-width-relative":
					case "mso-height-relative":
						// Nothing to do since we have already computed position and size considering these properties
						break;

					default:
						// In preservation
						WordMLVmlConvert.AppendStyleProperty(preservedStyles, pair.Key, pair.Value);
						break;
				}
			}

			// Remove trailing ";"
			if (preservedStyles.Length > 0) {
				preservedStyles.Length--;
			}
			preservedStyle = preservedStyles.ToString();

			// If size is empty (width = 0 and height = 0), the shape is abandoned.
			if (size.IsEmpty) {
				// The null is passed up through ReadShapeAttributes or ReadGroupAttributes, which
				// drops the shape or group.
				return null;
			}

			// Generate layout
			Layout layout;
			if (!isFloating) { //inline
				layout = new InlineLayout(size);
			} else { //floating
				// Position offsets apply only to absolute positioning; with an alignment value the
				// offset is 0 and the position type carries the placement.
				layout = new FloatingLayout(new HorizontalPosition(hAnchor, (hType == HorizontalPositionType.Absolute) ? position.X : 0, hType), new VerticalPosition(vAnchor, (vType == VerticalPositionType.Absolute) ? position.Y : 0, vType), size);
				((FloatingLayout)layout).WrappingStyle = zIndexNeedsAdjustment ? TextWrappingStyle.BehindText : TextWrappingStyle.Square;
				((FloatingLayout)layout).DistanceFromText = new Padding(distLeft, distTop, distRight, distBottom);
				((FloatingLayout)layout).RelativeHeight = zIndex.HasValue ? 0x0F000400 + zIndex : (int?)null;
			}

			// Transformation
			if (rotation != 0 || flipX || flipY) {
				// A Transform is only attached when rotation or a flip is set, so untransformed
				// shapes keep no transform.
				layout.Transform = new Transform {
					Rotation = rotation,
					FlipHorizontal = flipX,
					FlipVertical = flipY
				};
			}

			return layout;
		}

		/// <summary>
		/// Read shape fill properties.
		/// </summary>
		private Brush ReadShapeFillProperties(XElement fill, WordMLVmlShapeState state) {
			// on = "t" | "true" | "f" | "false"
			string isFillOn = fill["on"];
			// A fill element only fills when the shape's filled attribute set fillOn and the
			// element's own on isn't "f"/"false"; e.g. a fill element on a shape without
			// filled="t" yields an empty brush.
			bool isFilledWithColor = !(isFillOn == "f" || isFillOn == "false") && state.fillOn;
			if (!isFilledWithColor) {
				return new Brush(BrushType.Empty);
			}

			// type = "solid" | "gradient" | "gradientRadial" | "tile" | "pattern" | "frame"
			string type = fill["type"];
			// A missing type counts as solid. Color and opacity are read with the state's fill
			// color and opacity as second arguments, using 0xff when no opacity is set; an empty
			// color yields a brush with an empty color.
			if (type == null || type == "solid") { //type is "solid"

				// color = color
				Color color = WordMLVmlConvert.ToColor(fill["color"], state.fillColor);
				// opacity = decimal
				return new SolidColorBrush {
					Color = color.IsEmpty ? Color.Empty : new Color(WordMLVmlConvert.ToOpacity(fill["opacity"], state.fillOpacity ?? 0xff), color),
				};
			} else { //Gradient fill, not supported
				// Null for other fill types lets ReadShape fall back to the state-derived brush.
				return null;
			}
		}

		/// <summary>
		/// Read line stroke properties.
		/// </summary>
		private Outline ReadLineStrokeSettings(XElement stroke, WordMLVmlShapeState state) {
			PreservedOpenXmlFragment preservedFragment = CreatePreservedFragment();

			// Values start from the shape's state, so the element's attributes only override what
			// they name.
			bool isStrokeOn = state.strokeOn;
			double strokeWeight = state.strokeWeight;
			Color strokeColor = state.strokeColor;
			// Opacity starts fully opaque, not from the state, unless the element gives one.
			byte opacity = 0xff;
			string fillType = null;
			LineEndType endArrow = LineEndType.None;
			LineEndLength endArrowLength = LineEndLength.Medium;
			LineEndWidth endArrowWidth = LineEndWidth.Medium;
			LineEndType startArrow = LineEndType.None;
			LineEndLength startArrowLength = LineEndLength.Medium;
			LineEndWidth startArrowWidth = LineEndWidth.Medium;

			// Read properties of "stroke" element
			foreach (KeyValuePair<string, string> item in stroke.Attributes) {
				switch (item.Key) {
					case "on":
						isStrokeOn = item.Value == "t" || item.Value == "true";
						break;
					case "weight":
						strokeWeight = WordMLVmlConvert.ToLengthValue(item.Value, LengthUnit.Point, strokeWeight);
						break;
					case "color":
						strokeColor = WordMLVmlConvert.ToColor(item.Value, strokeColor);
						preservedFragment["attribute/" + item.Key] = item.Value;
						break;
					case "opacity":
						opacity = WordMLVmlConvert.ToOpacity(item.Value);
						preservedFragment["attribute/" + item.Key] = item.Value;
						break;
					case "filltype":
						fillType = item.Value;
						preservedFragment["attribute/" + item.Key] = item.Value;
						break;
					case "endarrow":
						endArrow = WordMLVmlConvert.ToLineEndType(item.Value);
						preservedFragment["attribute/" + item.Key] = item.Value;
						break;
					case "endarrowlength":
						endArrowLength = WordMLVmlConvert.ToLineEndLength(item.Value);
						preservedFragment["attribute/" + item.Key] = item.Value;
						break;
					case "endarrowwidth":
						endArrowWidth = WordMLVmlConvert.ToLineEndWidth(item.Value);
						preservedFragment["attribute/" + item.Key] = item.Value;
						break;
					case "startarrow":
						startArrow = WordMLVmlConvert.ToLineEndType(item.Value);
						preservedFragment["attribute/" + item.Key] = item.Value;
						break;
					case "startlength":
						startArrowLength = WordMLVmlConvert.ToLineEndLength(item.Value);
						preservedFragment["attribute/" + item.Key] = item.Value;
						break;
					case "startarrowwidth":
						startArrowWidth = WordMLVmlConvert.ToLineEndWidth(item.Value);
						preservedFragment["attribute/" + item.Key] = item.Value;
						break;
					default:
						// In preservation
						preservedFragment["attribute/" + item.Key] = item.Value;
						break;
				}
			}

			// Turn to DOM properties
			Pen pen = new Pen { //
				Width = strokeWeight, //
				Fill = isStrokeOn // Is fill on
					? (fillType == null || fillType == "solid" ? new SolidColorBrush { //
							Color = new Color(opacity, strokeColor),
						} : (Brush)(new PreservedBrush())//
					) : new Brush(BrushType.Empty), //
				RoundLineJoin = false,
			};
			// Arrow properties exist only when an arrow type was given; length and width default
			// to Medium.
			LineEndProperties endArrowProperties = endArrow != LineEndType.None ? new LineEndProperties { //
				Type = endArrow, //
				Length = endArrowLength, //
				Width = endArrowWidth, //
			} : null;
			LineEndProperties startArrowProperties = startArrow != LineEndType.None ? new LineEndProperties { //
				Type = startArrow, //
				Length = startArrowLength, //
				Width = startArrowWidth, //
			} : null;

			return new Outline {
				Pen = pen,
				HeadEnd = startArrowProperties,
				TailEnd = endArrowProperties,
			};
		}

		/// <summary>
		/// Read text box element.
		/// </summary>
		private TextBox ReadTextBox(XElement textbox, WordMLVmlShapeState state) {
			// Preserve "style" attribute
			state.preservationData["textbox/style"] = ReadTextBoxStyleAttribute(textbox["style"], state);

			// Inset
			string inset = textbox["inset"];
			// Inset is only parsed when present and non-empty; otherwise internalMargin keeps its
			// value.
			if (!String.IsNullOrEmpty(inset)) {
				state.internalMargin = WordMLVmlConvert.ToInternalMargin(inset);
			}

			// Paragraph content is read through the context; a null result makes ReadShape create
			// a plain shape instead.
			return this.context.ReadTextBoxBlocks(textbox);
		}

		/// <summary>
		/// Read TextPath element.
		/// </summary>
		private TextBox ReadTextpath(XElement textpath, WordMLVmlShapeState state) {
			// Preserve "style" attribute
			state.preservationData["textpath/style"] = ReadTextpathStyleAttribute(textpath["style"], state);

			// Text
			string text = textpath["string"] ?? "";

			// Attributes
			foreach (KeyValuePair<string, string> item in textpath.Attributes) {
				// Only on and fitshape are preserved; every other textpath attribute, including
				// string, is not kept.
				switch (item.Key) {
					case "on":
					case "fitshape":
						state.preservationData["textpath/attributes/" + item.Key] = item.Value;
						break;
					default:
						break;
				}
			}

			// Generate text box for text path
			DocumentModel document = context.Document;
			TextBox textBox = new TextBox(document);
			textBox.SetShapeTypeUnsafe(ShapeType.TextPath);
			textBox.TextBoxFormat.InternalMargin = Padding.None;
			CharacterFormat characterFormat = new CharacterFormat();
			// The font settings come from the style read at the top of this method, so that read
			// has to happen first.
			if (!String.IsNullOrEmpty(state.textpathFontFamily)) {
				characterFormat.FontName = state.textpathFontFamily;
			}
			if (state.textpathFontSize != null) {
				characterFormat.Size = state.textpathFontSize.Value;
			}
			// The whole text becomes one centered paragraph built from EscapeSpecialCharacters'
			// output, whose runs ReadShape later recolors from the fill.
			Paragraph paragraph = new Paragraph(document, Run.EscapeSpecialCharacters(document, text, characterFormat));
			paragraph.ParagraphFormat.Alignment = HorizontalAlignment.Center;
			textBox.Blocks.Add(paragraph);
			return textBox;
		}

		/// <summary>
		/// Read "ImageData" element (usually of Word from textual content which isn't WordML).
		/// </summary>
		/// <param name="imagedata">The element to be read.</param>
		private Picture ReadImageData(XElement imagedata, WordMLVmlShapeState state) {
			float brightness = 0;
			float contrast = 0;

			double cropTop = 0;
			double cropBottom = 0;
			double cropLeft = 0;
			double cropRight = 0;

			foreach (KeyValuePair<string, string> attribute in imagedata.Attributes) {
				switch (attribute.Key) {
					// Relationship attributes are neither read nor preserved.
					case "r:id":
					case "r:pict":
						break;
					case "blacklevel":
						brightness = WordMLVmlConvert.ToBrightness(attribute.Value);
						break;
					case "gain":
						contrast = WordMLVmlConvert.ToContrast(attribute.Value);
						break;
					// Crop values are kept both as fractions for the picture and as raw attributes
					// for preservation.
					case "cropleft":
						cropLeft = WordMLVmlConvert.ToPercent(attribute.Value, 0);
						state.preservationData["imagedata/" + attribute.Key] = attribute.Value;
						break;
					case "croptop":
						cropTop = WordMLVmlConvert.ToPercent(attribute.Value, 0);
						state.preservationData["imagedata/" + attribute.Key] = attribute.Value;
						break;
					case "cropright":
						cropRight = WordMLVmlConvert.ToPercent(attribute.Value, 0);
						state.preservationData["imagedata/" + attribute.Key] = attribute.Value;
						break;
					case "cropbottom":
						cropBottom = WordMLVmlConvert.ToPercent(attribute.Value, 0);
						state.preservationData["imagedata/" + attribute.Key] = attribute.Value;
						break;
					default:
						state.preservationData["imagedata/" + attribute.Key] = attribute.Value;
						break;
				}
			}

			Picture picture;
			try {
				string source = imagedata["src"];

				// The src is the key of data stored by a binData element earlier; a failed lookup,
				// bad image data or any other exception in this block returns null, which drops
				// the shape in ReadShape.
				byte[] bytes = this.context.ShapeBinaryData[source];
				if (bytes == null || bytes.Length == 0) {
					return null;
				}

				MemoryStream stream = new MemoryStream(bytes);
				PictureFormat format;
				// The format comes from the src extension when it is recognized; otherwise
				// PictureData.Create is called without a format.
				picture = !PictureData.TryGetPictureFormatFromExtension(Path.GetExtension(source), out format)
					? new Picture(this.context.Document, PictureData.Create(stream))
					: new Picture(this.context.Document, PictureData.Create(stream, format));

				picture.Brightness = brightness;
				picture.Contrast = contrast;
				picture.cropValue = new RelativePadding(cropLeft, cropTop, cropRight, cropBottom);
			} catch (Exception) {
				return null;
			}

			return picture;
		}

		/// <summary>
		/// Read wrap element.
		/// </summary>
		private static Layout ReadTextWrapping(XElement wrap, Layout layout) {
			FloatingLayout floatingLayout = layout as FloatingLayout;
			if (floatingLayout == null) {
				// A non-floating layout is replaced by a floating one anchored to the column and
				// paragraph at offset 0, keeping the old size, or 1 inch square when there is
				// none.
				layout = floatingLayout = new FloatingLayout(new HorizontalPosition(HorizontalPositionAnchor.Column, 0), new VerticalPosition(VerticalPositionAnchor.Paragraph, 0), layout != null ? layout.Size : new Size(1, 1, LengthUnit.Inch));
			}

			// Anchor position
			floatingLayout.HorizontalPosition = floatingLayout.HorizontalPosition.SetRelativeTo(WordMLVmlConvert.ToHorizontalPositionAnchor(wrap["anchorx"], floatingLayout.HorizontalPosition.RelativeTo));
			// The current anchors and wrapping style are passed as second arguments to the
			// conversions; WrapText is set from side alone.
			floatingLayout.VerticalPosition = floatingLayout.VerticalPosition.SetRelativeTo(WordMLVmlConvert.ToVerticalPositionAnchor(wrap["anchory"], floatingLayout.VerticalPosition.RelativeTo));

			// Wrap side/type
			floatingLayout.WrappingStyle = WordMLVmlConvert.ToTextWrappingStyle(wrap["type"], floatingLayout.WrappingStyle);
			floatingLayout.WrapText = WordMLVmlConvert.ToWrapTextType(wrap["side"]);

			return layout;
		}

		/// <summary>
		/// Read text box style attribute.
		/// </summary>
		private static string ReadTextBoxStyleAttribute(string style, WordMLVmlShapeState state) {
			// A null or empty style is returned as it is and leaves textBoxDirection untouched.
			if (String.IsNullOrEmpty(style)) {
				return style;
			}

			StringBuilder preservedStyles = new StringBuilder();
			TextDirection? layoutFlow = null;
			TextDirection? mso_layout_flow_alt = null;
			foreach (KeyValuePair<string, string> pair in WordMLVmlConvert.GetStyleProperties(style, preservedStyles)) {
				switch (pair.Key) {
					case "layout-flow":
						if (pair.Value == "vertical") {
							layoutFlow = TextDirection.Rotate90;
						}
						break;

					case "mso-layout-flow-alt":
						if (pair.Value == "bottom-to-top") {
							mso_layout_flow_alt = TextDirection.Rotate270;
						}
						break;

					case "mso-fit-shape-to-text":
						if (pair.Value == "t" || pair.Value == "true") {
							state.resizeShapeToFitText = true;
						}
						break;

					default:
						WordMLVmlConvert.AppendStyleProperty(preservedStyles, pair.Key, pair.Value);
						break;
				}
			}

			// mso-layout-flow-alt bottom-to-top takes precedence over layout-flow vertical, so
			// both together give Rotate270; with neither, the direction resets to horizontal.
			if (mso_layout_flow_alt != null) {
				state.textBoxDirection = mso_layout_flow_alt.Value;
			} else if (layoutFlow != null) {
				state.textBoxDirection = layoutFlow.Value;
			} else {
				state.textBoxDirection = TextDirection.Horizontal;
			}

			// Remove trailing ";"
			return preservedStyles.Length > 0 ? preservedStyles.ToString(0, preservedStyles.Length - 1) : null;
		}

		/// <summary>
		/// Read "textpath" element style attribute.
		/// </summary>
		private static string ReadTextpathStyleAttribute(string style, WordMLVmlShapeState state) {
			if (String.IsNullOrEmpty(style)) {
				return style;
			}

			StringBuilder preservedStyles = new StringBuilder();
			foreach (KeyValuePair<string, string> pair in WordMLVmlConvert.GetStyleProperties(style, preservedStyles)) {
				switch (pair.Key) {
					case "font-family":
						// Quotes are stripped, so a family name written in quotes is stored
						// without them.
						state.textpathFontFamily = pair.Value.Replace("\"", "");
						break;

					case "font-size":
						state.textpathFontSize = WordMLVmlConvert.ToPoint(pair.Value, 1);
						break;

					default:
						WordMLVmlConvert.AppendStyleProperty(preservedStyles, pair.Key, pair.Value);
						break;
				}
			}

			// Remove trailing ";"
			return preservedStyles.Length > 0 ? preservedStyles.ToString(0, preservedStyles.Length - 1) : null;
		}

		/// <summary>
		/// Read a group drawing.
		/// </summary>
		/// <param name="groupElement">The "Group" <see cref="XElement"/>.</param>
		/// <param name="state">The group state.</param>
		/// <param name="parent">The parent group drawing.</param>
		/// <param name="parentCoordSize">The coordinates zoom factor of the parent of the current group.</param>
		/// <param name="parentCoordOrigin">The origin point of the parent group.</param>
		private Group ReadGroup(XElement groupElement, WordMLVmlShapeState state, Group parent = null, Size parentCoordSize = default, Point parentCoordOrigin = default) {
			Size coordSize;
			Point coordOrigin;
			// The attributes also return the group's own child coordinate system: coordsize
			// defaults to 1000 by 1000 and the origin to 0,0.
			Layout layout = ReadGroupAttributes(groupElement, state, out coordSize, out coordOrigin);

			if (layout == null) {
				return null;
			}

			Group group = new Group(this.context.Document, layout);

			// A nested group is rescaled into its parent's coordinate system here, which is why
			// ReadDrawingAsPartOfGroup skips groups when correcting layouts.
			if (parent != null) {
				this.CorrectLayoutOfDrawingInsideGroup(parent, group, parentCoordSize, parentCoordOrigin);
			}

			foreach (XElement item in groupElement.Elements) {
				switch (item.Name) {
					case "wrap":
						layout = ReadTextWrapping(item, layout);
						break;

					case "anchorlock":
						FloatingLayout floatingLayout = layout as FloatingLayout;
						if (floatingLayout != null) {
							floatingLayout.AnchorLock = true;
						}
						break;

					default:
						// Every other child is read with its own fresh state and scaled into this
						// group's coordinate system; null results, such as unknown elements, are
						// skipped rather than aborting the group.
						DrawingElement drawing = this.ReadDrawingAsPartOfGroup(item, group, coordSize, coordOrigin);
						if (drawing != null) {
							group.DrawingsInternal.Add(drawing);
						}

						break;
				}
			}

			return group;
		}

		/// <summary>
		/// Read attributes for a group drawing.
		/// </summary>
		/// <param name="group">The XElement "Group".</param> 
		/// <param name="coordSize">The coordinates zoom factor of the group.</param>
		/// <param name="coordOrigin">The origin of the group.</param>
		/// <param name="state">The state of the current group.</param>
		/// <returns>The layout of the group.</returns>
		private Layout ReadGroupAttributes(XElement group, WordMLVmlShapeState state, out Size coordSize, out Point coordOrigin) {
			Layout layout = null;
			coordSize = new Size(1000, 1000);
			coordOrigin = new Point();
			foreach (KeyValuePair<string, string> attr in group.Attributes) {
				switch (attr.Key) {
					case "style":
						string styleString;
						Point groupPosition = new Point();
						Size groupSize = new Size();
						// Groups are always treated as closed and start from an empty position and
						// size, so their width and height must come from the style, or the group
						// is dropped.
						layout = ReadStyleAttribute(attr.Value, state, groupPosition, groupSize, true, out styleString);
						if (layout == null) {
							return null;
						}

						if (!String.IsNullOrEmpty(styleString)) {
							state.preservationData["attribute/" + attr.Key] = styleString;
						}

						break;

					case "coordsize": { //format "x,y"
							// coordsize is "x,y"; a single number such as "1000" gives (1000,1).
							// double.Parse throws on a malformed number.
							string[] values = attr.Value.Split(',');
							double x = double.Parse(values[0], CultureInfo.InvariantCulture);
							double y = (values.Length > 1) ? double.Parse(values[1], CultureInfo.InvariantCulture) : 1;

							coordSize = new Size(x, y);
							break;
						}

					case "coordorigin": {
							string[] values = attr.Value.Split(',');
							// An empty x, as in ",100", becomes 0, and a missing y becomes 0.
							double x = String.IsNullOrEmpty(values[0]) ? 0.0 : double.Parse(values[0], CultureInfo.InvariantCulture);
							double y = (values.Length > 1) ? double.Parse(values[1], CultureInfo.InvariantCulture) : 0.0;

							coordOrigin = new Point(x, y);
							break;
						}

					case "o:gfxdata":
						// Ignore it
						break;

					default:
						state.preservationData["attribute/" + attr.Key] = attr.Value;
						break;
				}
			}
			return layout;
		}

		/// <summary>
		/// Reads one child of a group with a fresh state, so siblings don't share fill or stroke
		/// settings as children of a top-level pict do; images and OLE objects inside groups are
		/// skipped.
		/// </summary>
		private DrawingElement ReadDrawingAsPartOfGroup(XElement item, Group group, Size coordSize, Point coordOrigin) {
			WordMLVmlShapeState state = new WordMLVmlShapeState();
			DrawingElement drawingElement = null;
			switch (item.Name) {
				case "shapetype":
					this.ReadShapetype(item);
					break;
				case "shape":
				case "rect":
				case "roundrect":
				case "oval":
				case "line":
				case "polyline":
				case "curve":
				case "arc":
					drawingElement = this.ReadShape(item, state);
					break;
				case "group":
					drawingElement = this.ReadGroup(item, state, group, coordSize, coordOrigin);
					break;
				case "image":
				case "OLEObject":
					return null;
				default: //unrecognized or customized element
					return null;
			}

			// Nested groups were already corrected inside ReadGroup; correcting them again would
			// scale them twice.
			if (drawingElement != null && drawingElement.ElementType != ElementType.Group) {
				this.CorrectLayoutOfDrawingInsideGroup(group, drawingElement, coordSize, coordOrigin);
			}
			return drawingElement;
		}

		/// <summary>
		/// Update the size and position of the drawing according to its child coordinate system.
		/// Because the child coordinate system should has the same zoom factor and origin with the parent.
		/// </summary>
		/// <param name="group">The group drawing which has child coordinate system.</param>
		/// <param name="drawingElement">The child drawing element.</param>
		/// <param name="coordSize">The coordSize of the group.</param>
		/// <param name="coordOrigin">The coordinates origin of the group.</param>
		private void CorrectLayoutOfDrawingInsideGroup(Group group, DrawingElement drawingElement, Size coordSize, Point coordOrigin) {
			// Lengths are treated as coordinate units: the point value is converted to pixels,
			// divided by coordsize and multiplied by the group's size; e.g. 500 px in a 1000-wide
			// coordsize of a 200-wide group gives 100.
			drawingElement.Layout.Size = new Size(this.GetCorrectXLength(drawingElement.Layout.Size.Width, group, coordSize),
												  this.GetCorrectYLength(drawingElement.Layout.Size.Height, group, coordSize));
			FloatingLayout floatingLayout = drawingElement.Layout as FloatingLayout;
			// Inline children only get their size scaled.
			if (floatingLayout == null) {
				return;
			}

			// The origin is converted from pixels to points so that, once GetCorrectXLength turns
			// the difference back into pixels, it is subtracted in the same units; e.g. a child at
			// 300 with origin 100, coordsize 1000 and group width 200 lands at 40, measured from
			// the group's top-left corner.
			floatingLayout.HorizontalPosition = new HorizontalPosition(
				this.GetCorrectXLength(floatingLayout.HorizontalPosition.Value - LengthUnitConverter.Convert(coordOrigin.X, LengthUnit.Pixel, LengthUnit.Point), group, coordSize),
				LengthUnit.Point,
				HorizontalPositionAnchor.TopLeftCorner);

			floatingLayout.VerticalPosition = new VerticalPosition(
				this.GetCorrectYLength(floatingLayout.VerticalPosition.Value - LengthUnitConverter.Convert(coordOrigin.Y, LengthUnit.Pixel, LengthUnit.Point), group, coordSize),
				LengthUnit.Point,
				VerticalPositionAnchor.TopLeftCorner);
		}

		private double GetCorrectXLength(double value, Group group, Size coordSize) {
			// Double division doesn't throw, so a coordsize width of 0 yields an infinite or NaN
			// length.
			return LengthUnitConverter.Convert(value, LengthUnit.Point, LengthUnit.Pixel) / coordSize.Width * group.Layout.Size.Width;
		}

		private double GetCorrectYLength(double value, Group group, Size coordSize) {
			return LengthUnitConverter.Convert(value, LengthUnit.Point, LengthUnit.Pixel) / coordSize.Height * group.Layout.Size.Height;
		}

		/// <summary>
		/// Create a preserved OpenXml fragment.
		/// </summary>
		internal static PreservedOpenXmlFragment CreatePreservedFragment() {
			return new PreservedOpenXmlFragment(WordMLVmlConvert.PreservationKey);
		}

		/// <summary>
		/// Create a preserved OpenXml fragment with XML.
		/// </summary>
		private static PreservedOpenXmlFragment CreatePreservedFragment(string xml) {
			// The XML is stored under the empty key of a fragment tagged with the VML preservation
			// key.
			return new PreservedOpenXmlFragment(WordMLVmlConvert.PreservationKey) {
				[String.Empty] = xml
			};
		}

		/// <summary>
		/// Represents an Outline.
		/// </summary>
		private class Outline {
			/// <summary>
			/// Initializes a new instance of the <see cref="Outline" /> class.
			/// </summary>
			public Outline() { }

			/// <summary>
			/// Gets or sets the pen for this outline.
			/// </summary>
			public Pen Pen { get; set; }

			/// <summary>
			/// Gets or sets the top arrow for this outline.
			/// </summary>
			public LineEndProperties HeadEnd { get; set; }

			///<summary>
			///Gets or sets the bottom arrow for this outline.
			///</summary>
			public LineEndProperties TailEnd { get; set; }
		}
	}
}
