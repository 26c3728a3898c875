/*
 * Turns a drawing XML element, an anchored or inline DrawingML object, into a document
 * DrawingElement: a shape or text box, a picture, a group or a chart, wrapped in a Hyperlink when
 * the drawing carries a click link. Read creates a reader and walks anchor or inline, then graphic
 * and graphicData, then the shape, picture or group readers. Each of these writes what it finds
 * into one State object, which ReadAnchorInline and SetShapeProperties turn into layout,
 * transform, fill, outline and metadata. Each group child is read with a fresh State and
 * positioned from its own xfrm relative to the group. Content the model cannot represent is kept
 * as raw XML in preservation fragments keyed by path, and these are attached as tags only when the
 * context asks for unsupported features to be preserved.
 */
namespace RalsaLin.Document.OpenXml.Drawing
{
	using System.Collections.Generic;
	using RalsaLin.Document.Drawing;
	using RalsaLin.Document.OpenXml.Preservation;
	using RalsaLin.OpenXml;
	using RalsaLin.OpenXml.Xml;

	internal sealed class DrawingMLReader : DrawingReader
	{
		/// <summary>
		/// Accumulator for one drawing: the anchor, graphic, shape, picture and group readers all
		/// write into the same instance, and the final element is built from it afterwards. Later
		/// elements overwrite earlier ones, so for repeated spPr children the last one wins. Each
		/// group child gets its own instance in ReadDrawingAsPartOfGroup, so child properties never
		/// leak into the group's State.
		/// </summary>
		private sealed class State
		{
			public ShapeType? shapeType;
			/// <summary>
			/// Stays null when no avLst was read; SetShapeProperties then substitutes an empty
			/// dictionary.
			/// </summary>
			public IDictionary<string, double> adjustValues;
			public Transform transform;
			public Brush fill;
			public Outline outline;
			public TextBoxFormat textBoxFormat;
			public Hyperlink hyperlink;
			/// <summary>
			/// Filled only from chOff/chExt in a group's xfrm; ReadGroup hands it to the group's
			/// drawing collection as the child coordinate space.
			/// </summary>
			public LayoutData transformChildLayout;
			/// <summary>
			/// Offset and extent from xfrm, in points; ReadDrawingAsPartOfGroup uses it to place a
			/// group child.
			/// </summary>
			public LayoutData transformLayout;

			/// <summary>Gets the preserved content as OOXML.</summary>
			public readonly PreservedOpenXmlFragment preservationData = DrawingMLReader.CreatePreservedFragment();
		}

		/// <summary>
		/// Bundles the pen read from an "ln" element with its two line-end decorations, so
		/// SetShapeProperties can copy all three onto the shape together.
		/// </summary>
		private class Outline
		{
			public Pen Pen { get; set; }
			public LineEndProperties HeadEnd { get; set; }	// "a:headEnd" element.
			public LineEndProperties TailEnd { get; set; }	// "a:tailEnd" element.
		}

		/// <summary>
		/// Private so that instances come only from Read, which uses one reader per drawing
		/// element.
		/// </summary>
		private DrawingMLReader(IDrawingReaderContext context)
			: base(context)
		{
		}

		/// <summary>Reads a drawing element.</summary>
		public static Inline Read(XElement drawing, IDrawingReaderContext context)
		{
			// The reader keeps no state between calls besides the context, so a new instance per
			// drawing is enough.
			return new DrawingMLReader(context).ReadDrawing(drawing);
		}

		#region Read anchor/inline

		/// <summary>
		/// Only "anchor" and "inline" children are read; if several appear, the last one read
		/// decides the result, but all of them write into the same State.
		/// </summary>
		private Inline ReadDrawing(XElement drawing)
		{
			var state = new State();
			DrawingElement drawingElement = null;
			foreach (var element in drawing.Elements)
			{
				switch (element.Name)
				{
					case "anchor":
						drawingElement = ReadAnchorInline(element, true, state);
						break;
					case "inline":
						drawingElement = ReadAnchorInline(element, false, state);
						break;
				}
			}

			// The tag is the drawing-level fragment collected in State, holding e.g. "style",
			// "bodyPr" and "spPr/..." entries gathered by the shape readers.
			if (drawingElement != null && context.PreserveUnsupportedFeatures)
			{
				// Preserve unsupported and preservation-needed features.
				drawingElement.Tag = state.preservationData;
			}

			// A drawing with a click hyperlink is returned wrapped inside the Hyperlink, with the
			// drawing as its display inline. If the anchor was invalid, drawingElement is null
			// and nothing is returned.
			if (state.hyperlink != null && drawingElement != null)
			{
				// state.hyperlink is set by ReadNonVisualDrawingProperties from a docPr or group
				// cNvPr hlinkClick child; it stays null when the relationship id is unknown.
				var hyperlink = state.hyperlink;
				hyperlink.DisplayInlines.Add(drawingElement);
				return hyperlink;
			}
			return drawingElement;
		}

		/// <summary>
		/// Clamps a 64-bit attribute value to int by discarding it: 3000000000 or -3000000000 both
		/// become 0 rather than wrapping around.
		/// </summary>
		private static int GetDistanceFromText(long value)
		{
			return (value < int.MinValue || int.MaxValue < value) ? 0 : (int)value;
		}

		/// <summary>
		/// isFloating selects FloatingLayout for "anchor" and InlineLayout for "inline"; the wrap,
		/// position and distance values are read in both cases but only a floating layout uses
		/// them.
		/// </summary>
		private DrawingElement ReadAnchorInline(XElement anchorInline, bool isFloating, State state)
		{
			int distanceFromTextL = GetDistanceFromText(anchorInline.AttributeAsLong("distL"));
			int distanceFromTextT = GetDistanceFromText(anchorInline.AttributeAsLong("distT"));
			int distanceFromTextR = GetDistanceFromText(anchorInline.AttributeAsLong("distR"));
			int distanceFromTextB = GetDistanceFromText(anchorInline.AttributeAsLong("distB"));
			bool behindText = anchorInline.AttributeAsBoolean("behindDoc");
			bool simplePos = anchorInline.AttributeAsBoolean("simplePos");
			bool layoutInCell = anchorInline.AttributeAsBoolean("layoutInCell");
			// -1 marks an absent attribute; it is turned into a null RelativeHeight below.
			int relativeHeight = anchorInline.AttributeAsInt("relativeHeight", -1);
			bool anchorLock = anchorInline.AttributeAsBoolean("locked");

			// Defaults used when no positionH/positionV (or simplePos) element is present:
			// absolute offsets relative to the column and the paragraph.
			var positionH = new HorizontalPosition(HorizontalPositionType.Absolute, HorizontalPositionAnchor.Column);
			var positionV = new VerticalPosition(VerticalPositionType.Absolute, VerticalPositionAnchor.Paragraph);
			var size = new Size();
			var effectPadding = Padding.Empty;
			RelativeSize relativeSize = null;

			// Wrap.
			var wrappingStyle = TextWrappingStyle.Square;
			var wrapText = WrapTextType.Both;
			string wrapPolygon = null;

			DrawingElement drawingElement = null;
			DrawingMetadata metadata = null;
			bool lockAspectRatio = false;
			// FallbackSelector picks the elements to read where alternate content offers choices,
			// so the same switch handles both plain and fallback children.
			foreach (var item in anchorInline.GetElements(OpenXmlReaderHelper.FallbackSelector))
			{
				switch (item.Name)
				{
					#region Floating layout

					case "simplePos":
						// The simplePos element is honoured only when the simplePos attribute is
						// true, and in that case positionH/positionV are ignored; the two sources
						// are mutually exclusive whatever the element order.
						if (!simplePos) break;
						ReadSimplePosition(item, out positionH, out positionV);
						break;
					case "positionH":
						if (simplePos) break;
						positionH = ReadHorizontalPosition(item);
						break;
					case "positionV":
						if (simplePos) break;
						positionV = ReadVerticalPosition(item);
						break;

					#endregion

					case "extent":
						size = ReadSize(item);
						break;
					case "effectExtent":
						effectPadding = ReadEffectPadding(item);
						break;

					#region Wrap

					// Each wrap element sets the style and lets ReadWrap override the distances,
					// effect padding and polygon; if several wrap elements appear, the last one
					// decides.
					case "wrapSquare":
						wrappingStyle = TextWrappingStyle.Square;
						ReadWrap(item, out wrapText, ref distanceFromTextL, ref distanceFromTextT, ref distanceFromTextR, ref distanceFromTextB, ref effectPadding, out wrapPolygon);
						break;
					case "wrapTight":
						wrappingStyle = TextWrappingStyle.Tight;
						ReadWrap(item, out wrapText, ref distanceFromTextL, ref distanceFromTextT, ref distanceFromTextR, ref distanceFromTextB, ref effectPadding, out wrapPolygon);
						break;
					case "wrapThrough":
						wrappingStyle = TextWrappingStyle.Through;
						ReadWrap(item, out wrapText, ref distanceFromTextL, ref distanceFromTextT, ref distanceFromTextR, ref distanceFromTextB, ref effectPadding, out wrapPolygon);
						break;
					case "wrapTopAndBottom":
						wrappingStyle = TextWrappingStyle.TopAndBottom;
						ReadWrap(item, out wrapText, ref distanceFromTextL, ref distanceFromTextT, ref distanceFromTextR, ref distanceFromTextB, ref effectPadding, out wrapPolygon);
						break;
					case "wrapNone":
						// wrapNone has no own placement flag, so the behindDoc attribute chooses
						// between the behind-text and in-front-of-text styles.
						wrappingStyle = behindText ? TextWrappingStyle.BehindText : TextWrappingStyle.InFrontOfText;
						break;

					#endregion

					case "docPr":
						metadata = ReadNonVisualDrawingProperties(item, state);
						break;
					case "cNvGraphicFramePr":
						// lockAspectRatio starts false and is changed only if graphicFrameLocks
						// carries noChangeAspect.
						ReadCommonNonVisualDrawingProperties(item, ref lockAspectRatio);
						break;
					case "graphic":
						drawingElement = ReadGraphic(item, state);
						break;
					case "sizeRelH":
						// A RelativeSize is created lazily by whichever of sizeRelH/sizeRelV comes
						// first, so it stays null when neither is present and may have only one
						// axis set.
						relativeSize = relativeSize ?? new RelativeSize();
						relativeSize.Horizontal = ReadHorizontalRelativeSize(item);
						break;
					case "sizeRelV":
						relativeSize = relativeSize ?? new RelativeSize();
						relativeSize.Vertical = ReadVerticalRelativeSize(item);
						break;
				}
			}

			// An extent of zero size (or a missing extent) makes the whole anchor invalid;
			// ReadDrawing then returns null even if a graphic was read.
			if (size.IsEmpty)
			{
				// Invalid.
				return null;
			}

			if (drawingElement != null)
			{
				// The wrap polygon is not modelled; its raw XML is kept in the drawing's fragment
				// so it can be written back.
				if (!string.IsNullOrEmpty(wrapPolygon))
				{
					state.preservationData["wrap/wrapPolygon"] = wrapPolygon;
				}

				drawingElement.Layout = isFloating
					? (Layout)new FloatingLayout(positionH, positionV, size)
					{
						// Distances come from the anchor attributes, possibly overridden by the
						// wrap element; negative values are raised to 0, e.g. distL = -5000 gives
						// a left distance of 0 EMU.
						WrappingStyle = wrappingStyle,
						BehindText = behindText,
						WrapText = wrapText,
						DistanceFromText = new Padding(System.Math.Max(distanceFromTextL, 0), System.Math.Max(distanceFromTextT, 0), System.Math.Max(distanceFromTextR, 0), System.Math.Max(distanceFromTextB, 0), LengthUnit.Emu),
						RelativeHeight = relativeHeight >= 0 ? relativeHeight : (int?)null,
						LayoutInCell = layoutInCell,
						AnchorLock = anchorLock,
					}
					: new InlineLayout(size);
				// These properties are set after the layout is created because they apply to both
				// floating and inline layouts.
				drawingElement.Layout.EffectPadding = effectPadding;
				// state.transform is the rotation and flip read from the shape's or picture's
				// xfrm; it stays null when no xfrm was read.
				drawingElement.Layout.Transform = state.transform;
				drawingElement.Layout.LockAspectRatio = lockAspectRatio;
				drawingElement.Layout.RelativeSize = relativeSize;
				drawingElement.Metadata = metadata;
			}
			return drawingElement;
		}

		#endregion

		#region Anchored/Inline Drawing

		private static void ReadSimplePosition(XElement simplePos, out HorizontalPosition positionH, out VerticalPosition positionV)
		{
			// simplePos coordinates are EMU offsets from the page, so both axes use the Page
			// anchor.
			positionH = new HorizontalPosition(simplePos.AttributeAsInt("x"), LengthUnit.Emu, HorizontalPositionAnchor.Page);
			positionV = new VerticalPosition(simplePos.AttributeAsInt("y"), LengthUnit.Emu, VerticalPositionAnchor.Page);
		}

		private static HorizontalPosition ReadHorizontalPosition(XElement positionH)
		{
			// relativeFrom chooses the reference frame; align and posOffset then give either an
			// alignment type or an offset converted from EMU to points.
			var anchor = DrawingMLConvert.ToHorizontalPositionAnchor(positionH["relativeFrom"]);
			double value = 0;
			var type = HorizontalPositionType.Absolute;
			foreach (var item in positionH.Elements)
			{
				switch (item.Name)
				{
					case "align":
						// If both align and posOffset are present, both are kept: the type from
						// align and the value from posOffset.
						type = DrawingMLConvert.ToHorizontalPositionType(item.Content);
						break;
					case "posOffset":
						value = DrawingMLConvert.ToPoint(item.ContentAsInt());
						break;
				}
			}
			return new HorizontalPosition(anchor, value, type);
		}

		/// <summary>
		/// Reuses HorizontalPosition to carry a percentage width relative to the chosen frame; the
		/// value stays 0 when pctWidth is absent.
		/// </summary>
		private static HorizontalPosition ReadHorizontalRelativeSize(XElement sizeRelH)
		{
			var anchor = DrawingMLConvert.ToHorizontalPositionAnchor(sizeRelH["relativeFrom"]);
			double value = 0;	// Percent.
			foreach (var item in sizeRelH.Elements)
			{
				if (item.Name == "pctWidth")
				{
					value = OpenXmlConvert.FromPercent(item.Content);
				}
			}
			return new HorizontalPosition(anchor, value, HorizontalPositionType.Absolute);
		}

		/// <summary>
		/// Vertical counterpart of ReadHorizontalPosition, with the same handling of align and
		/// posOffset.
		/// </summary>
		private static VerticalPosition ReadVerticalPosition(XElement positionV)
		{
			var anchor = DrawingMLConvert.ToVerticalPositionAnchor(positionV["relativeFrom"]);
			double value = 0;
			var type = VerticalPositionType.Absolute;
			foreach (var item in positionV.Elements)
			{
				switch (item.Name)
				{
					case "align":
						type = DrawingMLConvert.ToVerticalPositionType(item.Content);
						break;
					case "posOffset":
						value = DrawingMLConvert.ToPoint(item.ContentAsInt());
						break;
				}
			}
			return new VerticalPosition(anchor, value, type);
		}

		/// <summary>
		/// Vertical counterpart of ReadHorizontalRelativeSize, reading pctHeight.
		/// </summary>
		private static VerticalPosition ReadVerticalRelativeSize(XElement sizeRelV)
		{
			var anchor = DrawingMLConvert.ToVerticalPositionAnchor(sizeRelV["relativeFrom"]);
			double value = 0;	// Percent.
			foreach (var item in sizeRelV.Elements)
			{
				if (item.Name == "pctHeight")
				{
					value = OpenXmlConvert.FromPercent(item.Content);
				}
			}
			return new VerticalPosition(anchor, value, VerticalPositionType.Absolute);
		}

		/// <summary>
		/// cx and cy are EMU; a missing attribute reads as the helper's default, which can make the
		/// size empty and the anchor invalid.
		/// </summary>
		private static Size ReadSize(XElement extent)
		{
			return new Size(extent.AttributeAsInt("cx"), extent.AttributeAsInt("cy"), LengthUnit.Emu);
		}

		/// <summary>
		/// Extra space taken by effects such as shadows on each side, in EMU.
		/// </summary>
		private static Padding ReadEffectPadding(XElement effectExtent)
		{
			return new Padding(effectExtent.AttributeAsInt("l"), effectExtent.AttributeAsInt("t"), effectExtent.AttributeAsInt("r"), effectExtent.AttributeAsInt("b"), LengthUnit.Emu);
		}

		/// <summary>Reads wrap element.</summary>
		private static void ReadWrap(XElement wrap, out WrapTextType wrapText, ref int distL, ref int distT, ref int distR, ref int distB, ref Padding effectPadding, out string wrapPolygon)
		{
			// Each distance attribute on the wrap element replaces the anchor's value only when
			// present, because the current value is passed as the default.
			wrapText = DrawingMLConvert.ToWrapTextType(wrap["wrapText"]);
			distL = wrap.AttributeAsInt("distL", distL);
			distT = wrap.AttributeAsInt("distT", distT);
			distR = wrap.AttributeAsInt("distR", distR);
			distB = wrap.AttributeAsInt("distB", distB);

			// Reset first so that a wrap element without a wrapPolygon clears one read from an
			// earlier wrap element.
			wrapPolygon = null;
			foreach (var item in wrap.Elements)
			{
				switch (item.Name)
				{
					case "effectExtent":
						effectPadding = ReadEffectPadding(item);
						break;
					case "wrapPolygon":
						// Kept as raw XML; ReadAnchorInline stores it for preservation.
						wrapPolygon = item.Xml;
						break;
				}
			}
		}

		/// <summary>
		/// Used for both docPr on the anchor and cNvPr on a group; a hyperlink found here is
		/// written to State rather than returned.
		/// </summary>
		private DrawingMetadata ReadNonVisualDrawingProperties(XElement nonVisualPropertiesElement, State state)
		{
			var metadata = new DrawingMetadata
			{
				Name = nonVisualPropertiesElement["name"],
				Description = nonVisualPropertiesElement["descr"],
				Title = nonVisualPropertiesElement["title"],
				Hidden = nonVisualPropertiesElement.AttributeAsBoolean("hidden"),
			};
			foreach (var item in nonVisualPropertiesElement.Elements)
			{
				switch (item.Name)
				{
					case "hlinkClick":
						// Assigned even when ReadHyperlink returns null, so a later unresolvable
						// link clears an earlier one.
						state.hyperlink = ReadHyperlink(item);
						break;
				}
			}
			// Returning null instead of an empty object leaves the element's Metadata unset when
			// the drawing has no name, description, title or hidden flag.
			return metadata.IsEmpty ? null : metadata;
		}

		private Hyperlink ReadHyperlink(XElement hlinkClick)
		{
			// The "id" attribute is a relationship id, resolved through the part's relationships
			// rather than used as an address directly.
			var uri = hlinkClick["id"];
			Relationship relationship;
			if (!context.Relationships.TryGetValue(uri, out relationship))
			{
				// Does not exist.
				return null;
			}

			bool isBookmarkLink = false;

			// A link to a bookmark in the current document is an internal relationship whose target
			// starts with '#' followed by the bookmark name.
			string address;
			if (!relationship.IsExternal && relationship.Target.StartsWith("#", System.StringComparison.Ordinal))
			{
				isBookmarkLink = true;
				// The leading '#' is removed, so a target of "#Intro" becomes the bookmark name
				// "Intro".
				address = relationship.Target.Substring(1);
			}
			else
			{
				// Any other target, external or internal, is resolved to an absolute address by
				// the read context.
				address = ReadContext.RelativeDocumentRelsToAbsolute(relationship);
			}

			return new Hyperlink(context.Document, address)
			{
				IsBookmarkLink = isBookmarkLink,
				ScreenTip = hlinkClick["tooltip"],
				TargetFrame = hlinkClick["tgtFrame"],
			};
		}

		/// <summary>
		/// Only graphicFrameLocks is examined; other children of the frame properties are ignored.
		/// </summary>
		private static void ReadCommonNonVisualDrawingProperties(XElement cNvGraphicFramePr, ref bool lockAspectRatio)
		{
			foreach (var item in cNvGraphicFramePr.Elements)
			{
				if (item.Name == "graphicFrameLocks")
				{
					// Aspect ratio is unlocked by default.
					lockAspectRatio = item.AttributeAsBoolean("noChangeAspect", lockAspectRatio);
				}
			}
		}

		/// <summary>
		/// Returns the element read from the first graphicData child, or null when there is none.
		/// </summary>
		private DrawingElement ReadGraphic(XElement graphic, State state)
		{
			foreach (var item in graphic.Elements)
			{
				switch (item.Name)
				{
					case "graphicData":
						return ReadGraphicData(item, state);
				}
			}
			return null;
		}

		private DrawingElement ReadGraphicData(XElement graphicData, State state)
		{
			// An unsupported graphicData uri yields null, and ReadAnchorInline then produces no
			// element for the anchor.
			if (!DrawingMLConvert.IsNamespaceUriSupported(graphicData["uri"])) return null;

			// The first recognized child decides the result; shape, picture, group and chart
			// children each have their own reader.
			foreach (var item in graphicData.Elements)
			{
				switch (item.Name)
				{
					case "wsp":
						return ReadShape(item, state);
					case "pic":
						return ReadPicture(item, state);
					case "wgp":
						return ReadGroup(item, state);
					case "chart":
						return ReadChart(item);
				}
			}
			return null;
		}

		/// <summary>
		/// Reads a shape or text box; spPr, style and bodyPr feed the State, and the State is
		/// applied to the result by SetShapeProperties.
		/// </summary>
		private Shape ReadShape(XElement wsp, State state)
		{
			TextBox textbox = null;
			string raw_bodyPr = null;
			foreach (var item in wsp.Elements)
			{
				switch (item.Name)
				{
					case "spPr":
						ReadShapeProperties(item, state);		// Shape type, adjust values, outline, fill.
						break;
					case "style":
						state.preservationData["style"] = item.Xml;	// Shape style reference.
						break;
					// A txbx produces a TextBox, which becomes the returned shape instead of a
					// plain Shape.
					case "txbx":	// Textual content of shape.
						textbox = ReadShapeTextualContent(item);
						break;
					case "linkedTxbx":	// Linked text boxes are not supported.
						// A linked text box drops the whole shape immediately, so properties read
						// so far are discarded.
						return null;
					case "bodyPr":	// Body properties of shape.
						raw_bodyPr = item.Xml;
						// The body properties are parsed from their raw XML, which is also kept in
						// case there is no text box to attach the format to.
						XElement.Root(raw_bodyPr, element => state.textBoxFormat = ReadBodyProperties(element));
						break;
				}
			}

			// Handled after the loop so that bodyPr and txbx may appear in either order.
			if (textbox != null)
			{
				textbox.TextBoxFormat = state.textBoxFormat;
			}
			else if (raw_bodyPr != null)
			{
				// Without a text box the format has nowhere to go, so bodyPr is preserved as raw
				// XML instead.
				state.preservationData["bodyPr"] = raw_bodyPr;
			}

			// Drop if the shape consists only of preserved features e.g. gradient-filled freeform.
			if (state.shapeType == ShapeType.Custom && !context.PreserveUnsupportedFeatures)
			{
				return null;
			}

			// Build result.
			var shape = textbox ?? new Shape(context.Document);
			SetShapeProperties(shape, state);
			return shape;
		}

		/// <summary>
		/// The picture itself comes from blipFill; spPr adds transform, geometry, fill and outline
		/// through the shared State.
		/// </summary>
		private Picture ReadPicture(XElement pic, State state)
		{
			Picture picture = null;
			var picturePreservationData = new PicturePreservationData();
			foreach (var item in pic.Elements)
			{
				switch (item.Name)
				{
					case "blipFill":
						picture = ReadPictureFill(item, picturePreservationData);
						break;
					case "spPr":
						ReadShapeProperties(item, state);
						break;
				}
			}

			// SetShapeProperties returns at once when no blipFill produced a picture.
			SetShapeProperties(picture, state);

			if (picture != null && context.PreserveUnsupportedFeatures)
			{
				// Picture-specific preserved data (dpi, rotWithShape, unsupported blip children
				// and extensions) is attached separately from the drawing's State fragment.
				picture.PictureTag = picturePreservationData;
			}
			return picture;
		}

		/// <summary>
		/// Routes each spPr child into State; anything not handled is preserved under "spPr/" plus
		/// the element name.
		/// </summary>
		private void ReadShapeProperties(XElement spPr, State state)
		{
			foreach (var item in spPr.Elements)
			{
				switch (item.Name)
				{
					case "xfrm":
						LayoutData transformLayout, transformChildLayout;
						// The child layout from chOff/chExt is read but not kept here; only
						// ReadGroupShapeProperties stores it.
						state.transform = ReadTransform(item, out transformLayout, out transformChildLayout);
						state.transformLayout = transformLayout;
						break;
					case "prstGeom":
					case "custGeom":
						// ReadGeometry may also add preserved entries for unknown presets or
						// custom geometry.
						state.shapeType = ReadGeometry(item, state.preservationData, out state.adjustValues);
						break;
					case "noFill":
					case "solidFill":
					case "gradFill":
					case "blipFill":
					case "pattFill":
					case "grpFill":
						state.fill = ReadFill(item);
						break;
					case "ln":
						state.outline = ReadOutline(item);
						break;
					default:
						state.preservationData["spPr/" + item.Name] = item.Xml;
						break;
				}
			}
		}

		/// <summary>
		/// Same routing as ReadShapeProperties, except that the xfrm's child offset and extent are
		/// also stored, giving ReadGroup the coordinate space of its children.
		/// </summary>
		private void ReadGroupShapeProperties(XElement spPr, State state)
		{
			foreach (var item in spPr.Elements)
			{
				switch (item.Name)
				{
					case "xfrm":
						state.transform = ReadTransform(item, out state.transformLayout, out state.transformChildLayout);
						break;
					case "prstGeom":
					case "custGeom":
						state.shapeType = ReadGeometry(item, state.preservationData, out state.adjustValues);
						break;
					case "noFill":
					case "solidFill":
					case "gradFill":
					case "blipFill":
					case "pattFill":
					case "grpFill":
						state.fill = ReadFill(item);
						break;
					case "ln":
						state.outline = ReadOutline(item);
						break;
					default:
						state.preservationData["spPr/" + item.Name] = item.Xml;
						break;
				}
			}
		}

		private TextBox ReadShapeTextualContent(XElement txbx)
		{
			// -1 marks a missing id; the story id is set only for a non-negative id and a
			// successfully read text box.
			int id = txbx.AttributeAsInt("id", -1);
			var textBoxBlocks = context.ReadTextBoxBlocks(txbx);
			if (id >= 0 && textBoxBlocks != null)
			{
				textBoxBlocks.StoryId = id;
			}
			return textBoxBlocks;
		}

		private TextBoxFormat ReadBodyProperties(XElement bodyPr)
		{
			// WrapText is true when wrap is absent, empty or "square"; any other value turns
			// wrapping off.
			string wrap = bodyPr["wrap"];
			var format = new TextBoxFormat
			{
				WrapText = string.IsNullOrEmpty(wrap) || wrap == "square",
				InternalMargin = new Padding(
					bodyPr.AttributeAsInt("lIns", 91440),
					bodyPr.AttributeAsInt("tIns", 45720),
					bodyPr.AttributeAsInt("rIns", 91440),
					bodyPr.AttributeAsInt("bIns", 45720),
					LengthUnit.Emu
				),
				TextDirection = DrawingMLConvert.ToTextDirection(bodyPr["vert"]),
				VerticalAlignment = DrawingMLConvert.ToVerticalAlignment(bodyPr["anchor"]),
				DoNotRotateText = bodyPr.AttributeAsBoolean("upright"),
			};

			var preservationData = CreatePreservedFragment();
			// Attributes read into the format above are skipped; every other attribute is
			// preserved under "attribute/" plus its name.
			foreach (var item in bodyPr.Attributes)
			{
				switch (item.Key)
				{
					case "wrap":
					case "lIns":
					case "tIns":
					case "rIns":
					case "bIns":
					case "vert":
					case "anchor":
					case "upright":
						continue;
					default:
						preservationData["attribute/" + item.Key] = item.Value;
						break;
				}
			}
			// The three autofit elements set the AutoFit mode; if several appear, the last one
			// wins. Any other child is preserved as raw XML.
			foreach (var item in bodyPr.Elements)
			{
				switch (item.Name)
				{
					case "noAutofit":
						format.AutoFit = TextAutoFit.None;
						break;
					case "normAutofit":
						format.AutoFit = TextAutoFit.ShrinkTextOnOverflow;
						ReadNormalAutoFit(item, format);
						break;
					case "spAutoFit":
						format.AutoFit = TextAutoFit.ResizeShapeToFitText;
						break;
					default:
						preservationData[item.Name] = item.Xml;
						break;
				}
			}

			// The fragment is always built but attached only when unsupported features are
			// preserved.
			if (context.PreserveUnsupportedFeatures)
			{
				format.Tag = preservationData;
			}
			return format;
		}

		/// <summary>
		/// Absent attributes leave the format's shrink values unchanged; both are converted by
		/// FromPercent.
		/// </summary>
		private static void ReadNormalAutoFit(XElement normAutofit, TextBoxFormat format)
		{
			foreach (var item in normAutofit.Attributes)
			{
				switch (item.Key)
				{
					case "fontScale":
						format.AutoFitShrinkTextFontScaleInternal = OpenXmlConvert.FromPercent(item.Value);
						break;
					case "lnSpcReduction":
						format.AutoFitShrinkTextLineSpaceReductionInternal = OpenXmlConvert.FromPercent(item.Value);
						break;
				}
			}
		}

		#endregion

		/// <summary>
		/// dpi and rotWithShape are stored for preservation only; srcRect gives the crop, and every
		/// other child such as stretch is kept as raw XML.
		/// </summary>
		private Picture ReadPictureFill(XElement blipFill, PicturePreservationData picturePreservationData)
		{
			Picture picture = null;
			var crop = RelativePadding.None;

			picturePreservationData.DPISetting = blipFill.GetAttribute<int>("dpi");
			picturePreservationData.RotateWithShape = blipFill.GetAttribute<bool>("rotWithShape");

			foreach (var item in blipFill.Elements)
			{
				switch (item.Name)
				{
					case "blip":
						picture = ReadBlip(item, picturePreservationData);
						break;
					case "srcRect":
						// Each side is converted by FromPercent; the crop defaults to
						// RelativePadding.None when srcRect is absent.
						crop = new RelativePadding(
							OpenXmlConvert.FromPercent(item["l"]),
							OpenXmlConvert.FromPercent(item["t"]),
							OpenXmlConvert.FromPercent(item["r"]),
							OpenXmlConvert.FromPercent(item["b"]));
						break;
					default:
						picturePreservationData.BlipFillXmlFragment[item.Name] = item.Xml;
						break;
				}
			}

			// The crop is applied only when the blip yielded a picture.
			if (picture != null)
			{
				// Set crop value.
				picture.cropValue = crop;
			}

			return picture;
		}

		private Picture ReadBlip(XElement blip, PicturePreservationData picturePreservationData)
		{
			// Zero stands for "no adjustment" and leaves the picture's own brightness and contrast
			// untouched below.
			float brightness = 0;
			float contrast = 0;
			string embed = blip["embed"];
			string link = blip["link"];

			// SVG extension.
			string svgBlipRelationshipId = null;
			OnlineVideo onlineVideo = null;
			picturePreservationData.CompressionState = blip["cstate"];
			foreach (var item in blip.Elements)
			{
				switch (item.Name)
				{
					case "lum":
						brightness = (float)OpenXmlConvert.FromPercent(item["bright"]);
						contrast = (float)OpenXmlConvert.FromPercent(item["contrast"]);
						break;
					case "extLst":
						ReadExtLst(item, picturePreservationData, out svgBlipRelationshipId, out onlineVideo);
						break;
					default:
						picturePreservationData.BlipXmlFragment[item.Name] = item.Xml;
						break;
				}
			}

			Picture svgPicture = null;
			string pictureSource;
			// With an SVG extension the SVG relationship becomes the picture source and the embed
			// or link target is read as a second picture whose data becomes the bitmap fallback.
			if (!string.IsNullOrEmpty(svgBlipRelationshipId))
			{
				pictureSource = svgBlipRelationshipId;
				svgPicture = context.ReadPictureStream(embed ?? link);
			}
			else
			{
				// embed is preferred over link; if both are null the context receives null.
				pictureSource = embed ?? link;
			}

			var picture = context.ReadPictureStream(pictureSource);
			if (picture != null)
			{
				if (brightness != 0) picture.Brightness = brightness;
				if (contrast != 0) picture.Contrast = contrast;
				// Only the fallback's data is kept; the fallback Picture object itself is not
				// returned.
				if (svgPicture != null) picture.bitmapData = svgPicture.data;
				picture.OnlineVideo = onlineVideo;
			}
			return picture;
		}

		/// <summary>
		/// Sorts the blip extension list into an SVG relationship id, an online video, and raw XML
		/// of every other extension for preservation.
		/// </summary>
		private void ReadExtLst(XElement extLst, PicturePreservationData picturePreservationData, out string svgBlipRid, out OnlineVideo onlineVideo)
		{
			// Extensions not supported by this application are stored in this list.
			var nonSupportedExtensions = new List<string>();

			svgBlipRid = null;
			onlineVideo = null;
			foreach (var item in extLst.Elements)
			{
				var name = item.Name;
				var uri = name == "ext" ? item["uri"] : null;
				var raw_XML = item.Xml;

				// Extension that is specific to SVG images.
				string svgRid;
				OnlineVideo video;
				// Any "ext" containing an svgBlip child counts as the SVG extension, whatever its
				// uri; a later match overwrites an earlier one.
				if (name == "ext" && TryReadExtSvgBlip(raw_XML, out svgRid)) { svgBlipRid = svgRid; }
				// Extension for online video.
				else if (name == "ext" && uri == "{C809E66F-F1BF-436E-b5F7-EEA9579F0CBA}" && TryReadOnlineVideo(raw_XML, out video)) { onlineVideo = video; }
				else
				{
					// Preserve unsupported EXT item.
					nonSupportedExtensions.Add(raw_XML);
				}
			}

			// BlipExtLst is set only when something was left over, so an extension list made only
			// of recognized extensions leaves it untouched.
			if (nonSupportedExtensions.Count > 0)
			{
				picturePreservationData.BlipExtLst = nonSupportedExtensions;
			}
		}

		/// <summary>
		/// Parses the extension's raw XML and succeeds on the first svgBlip child; its embed
		/// attribute is preferred over link, so the id may still be null on success.
		/// </summary>
		private bool TryReadExtSvgBlip(string xml, out string svgBlipRid)
		{
			bool success = false;
			string rid = null;
			XElement.Root(xml, element =>
			{
				foreach (var item in element.Elements)
				{
					if (item.Name == "svgBlip")
					{
						rid = item["embed"] ?? item["link"];
						success = true;
						break;
					}
				}
			});
			svgBlipRid = rid;
			return success;
		}

		/// <summary>
		/// Succeeds on the first webVideoPr child; missing w or h attributes become 0.
		/// </summary>
		private static bool TryReadOnlineVideo(string xml, out OnlineVideo onlineVideo)
		{
			OnlineVideo webVideoPr = null;
			XElement.Root(xml, element =>
			{
				foreach (var item in element.Elements)
				{
					if (item.Name == "webVideoPr")
					{
						webVideoPr = new OnlineVideo(item["embeddedHtml"], item.GetAttribute<int>("w") ?? 0, item.GetAttribute<int>("h") ?? 0);
						break;
					}
				}
			});
			onlineVideo = webVideoPr;
			return onlineVideo != null;
		}

		#region Graphic Design Elements

		/// <summary>
		/// rot is divided by 60000, so rot = 5400000 gives 90 degrees; offsets and extents are
		/// converted from EMU to points, and childLayout stays null unless chOff or chExt is
		/// present.
		/// </summary>
		private static Transform ReadTransform(XElement xfrm, out LayoutData layout, out LayoutData childLayout)
		{
			layout = new LayoutData();
			childLayout = null;

			Transform transform = new Transform
			{
				Rotation = xfrm.AttributeAsInt("rot", 0) / 60000.0,
				FlipHorizontal = xfrm.AttributeAsBoolean("flipH", false),
				FlipVertical = xfrm.AttributeAsBoolean("flipV", false),
			};
			foreach (var item in xfrm.Elements)
			{
				switch (item.Name)
				{
					case "off":
						layout.Left = LengthUnitConverter.Convert(item.AttributeAsInt("x"), LengthUnit.Emu, LengthUnit.Point);
						layout.Top = LengthUnitConverter.Convert(item.AttributeAsInt("y"), LengthUnit.Emu, LengthUnit.Point);
						break;
					case "ext":
						layout.Width = LengthUnitConverter.Convert(item.AttributeAsInt("cx"), LengthUnit.Emu, LengthUnit.Point);
						layout.Height = LengthUnitConverter.Convert(item.AttributeAsInt("cy"), LengthUnit.Emu, LengthUnit.Point);
						break;
					case "chOff":
						childLayout = childLayout ?? new LayoutData();
						childLayout.Left = LengthUnitConverter.Convert(item.AttributeAsInt("x"), LengthUnit.Emu, LengthUnit.Point);
						childLayout.Top = LengthUnitConverter.Convert(item.AttributeAsInt("y"), LengthUnit.Emu, LengthUnit.Point);
						break;
					case "chExt":
						childLayout = childLayout ?? new LayoutData();
						childLayout.Width = LengthUnitConverter.Convert(item.AttributeAsInt("cx"), LengthUnit.Emu, LengthUnit.Point);
						childLayout.Height = LengthUnitConverter.Convert(item.AttributeAsInt("cy"), LengthUnit.Emu, LengthUnit.Point);
						break;
				}
			}

			// With exactly one flip the stored rotation is mirrored: rot = 5400000 with flipH only
			// gives 360 - 90 = 270. With both or neither flip, or a zero rotation, it is left as
			// read.
			if (transform.FlipHorizontal != transform.FlipVertical && transform.Rotation != 0)
			{
				transform.Rotation = 360 - transform.Rotation;
			}

			return transform;
		}

		/// <summary>
		/// Dispatches on the geometry element; callers pass only prstGeom or custGeom, and any
		/// other name is treated as custom.
		/// </summary>
		private static ShapeType ReadGeometry(XElement geom, PreservedOpenXmlFragment preservationData, out IDictionary<string, double> adjustValues)
		{
			adjustValues = null;
			switch (geom.Name)
			{
				case "prstGeom":
					return ReadPresetGeometry(geom, preservationData, out adjustValues);
				case "custGeom":
					return ReadCustomGeometry(geom, preservationData, out adjustValues);
				default:
					return ShapeType.Custom;
			}
		}

		/// <summary>Reads item as shape type or preset geometry.</summary>
		/// <param name="prstGeom"></param>
		/// <returns>Shape type, <see cref="ShapeType.Custom"/> if unsupported.</returns>
		private static ShapeType ReadPresetGeometry(XElement prstGeom, PreservedOpenXmlFragment preservationData, out IDictionary<string, double> adjustValues)
		{
			adjustValues = null;
			string prst = prstGeom["prst"];
			// An unknown preset maps to Custom, and its name is preserved so that it can be
			// written back.
			var shapeType = DrawingMLConvert.ToShapeType(prst);
			if (shapeType == ShapeType.Custom) preservationData["spPr/prstGeom/prst"] = prst;
			foreach (var item in prstGeom.Elements)
			{
				if (item.Name == "avLst")
				{
					// Adjust values come from avLst; the dictionary stays null when the element is
					// absent.
					adjustValues = DrawingMLConvert.ReadShapeAdjustValues(item);
				}
			}
			return shapeType;
		}

		/// <summary>
		/// Always returns Custom, which makes ReadShape drop the shape when preservation is off;
		/// every child other than avLst is preserved under "spPr/custGeom/".
		/// </summary>
		private static ShapeType ReadCustomGeometry(XElement custGeom, PreservedOpenXmlFragment preservationData, out IDictionary<string, double> adjustValues)
		{
			// Custom geometry is unsupported now.
			adjustValues = null;
			foreach (var item in custGeom.Elements)
			{
				if (item.Name == "avLst")
				{
					adjustValues = DrawingMLConvert.ReadShapeAdjustValues(item);
				}
				else
				{
					preservationData["spPr/custGeom/" + item.Name] = item.Xml;
				}
			}
			return ShapeType.Custom;
		}

		/// <summary>Read DrawingML fill.</summary>
		/// <param name="fill"></param>
		/// <returns>Brush, an empty brush if item is noFill, or null if unsupported and not preserved.</returns>
		private Brush ReadFill(XElement fill)
		{
			switch (fill.Name)
			{
				case "noFill":
					return new Brush(BrushType.Empty);
				case "grpFill":
					return new Brush(BrushType.GroupFill);
				case "solidFill":
					string raw_item = fill.Xml;
					SolidColorBrush solidFill = null;
					// The solid fill is read from its raw XML; when it holds no recognized color,
					// it becomes a preserved brush carrying that XML, or null when preserving is
					// off.
					XElement.Root(raw_item, element => solidFill = ReadSolidFill(element));
					if (solidFill != null) return solidFill;

					// Unsupported feature.
					if (!context.PreserveUnsupportedFeatures) return null;

					// Preserve
					return new PreservedBrush { Tag = CreatePreservedFragment(raw_item) };

				default:
					if (context.PreserveUnsupportedFeatures)
					{
						// Preserve
						string name = fill.Name;
						var raw_fill = fill.Xml;

						// Relationships referenced by a preserved picture fill are handed to the context.
						if (name == "blipFill") context.UnsupportPreservedRelationships(raw_fill);

						return new PreservedBrush { Tag = CreatePreservedFragment(raw_fill) };
					}
					return null;
			}
		}

		/// <summary>
		/// Walks the children until ReadColor yields a color; non-color children return null and
		/// are skipped, and the first color found wins. With no color the result is null.
		/// </summary>
		private SolidColorBrush ReadSolidFill(XElement solidFill)
		{
			System.Nullable<Color> color = null;
			using (var iter = solidFill.Elements.GetEnumerator())
			{
				while (iter.MoveNext() && ((color = ReadColor(iter.Current, context.ThemeColors)) == null))
				{
				}
			}

			return color != null ? new SolidColorBrush { Color = color.Value } : null;
		}

		/// <summary>Reads shape outline (DrawingML).</summary>
		private Outline ReadOutline(XElement ln)
		{
			// Lines start with a round join; a width, compound type or fill is set only when
			// present and readable.
			var result = new Outline { Pen = new Pen { RoundLineJoin = true } };	// ln - a:line

			var preservationData = CreatePreservedFragment();
			foreach (var attribute in ln.Attributes)
			{
				switch (attribute.Key)
				{
					case "w":
						int w;
						// An unparsable width is skipped, leaving the pen's default width.
						if (!ValueConvert.TryParse(attribute.Value, out w)) break;
						result.Pen.Width = DrawingMLConvert.ToPoint(w);
						break;

					case "cmpd":
						result.Pen.CompoundType = DrawingMLConvert.ToPenCompoundType(attribute.Value);
						break;
					default:
						preservationData["attribute/" + attribute.Key] = attribute.Value;
						break;
				}
			}

			foreach (var item in ln.Elements)
			{
				switch (item.Name)
				{
					case "noFill":
					case "solidFill":
					case "gradFill":
					case "pattFill":
						// A fill that ReadFill cannot represent comes back null and leaves the
						// pen's fill unchanged, so the line is not made empty by an unsupported
						// fill.
						var brush = ReadFill(item);
						if (brush == null) break;
						result.Pen.Fill = brush;
						break;

					case "headEnd":
						result.HeadEnd = ReadLineEndProperties(item);
						break;
					case "tailEnd":
						result.TailEnd = ReadLineEndProperties(item);
						break;

					default:
						preservationData[item.Name] = item.Xml;
						break;
				}
			}

			// Unhandled attributes are preserved under "attribute/" and unhandled elements under
			// their names, but attached only when preserving.
			if (context.PreserveUnsupportedFeatures) result.Pen.Tag = preservationData;

			return result;
		}

		/// <summary>
		/// Maps the len, w and type attributes of a headEnd or tailEnd element.
		/// </summary>
		private LineEndProperties ReadLineEndProperties(XElement item)
		{
			return new LineEndProperties
			{
				Length = DrawingMLConvert.ToLineEndLength(item["len"]),
				Width = DrawingMLConvert.ToLineEndWidth(item["w"]),
				Type = DrawingMLConvert.ToLineEndType(item["type"]),
			};
		}

		/// <summary>Reads DrawingML color.</summary>
		public static System.Nullable<Color> ReadColor(XElement item, IDictionary<string, Color> themeColors)
		{
			// Returns null for any element that is not one of the four color kinds; ReadSolidFill
			// relies on this to skip non-color children.
			switch (item.Name)
			{
				case "srgbClr":
					return ReadRgbHexColor(item);
				case "prstClr":
					return ReadPresetColor(item);
				case "schemeClr":
					return ReadThemeColor(item, themeColors);
				case "sysClr":
					return ReadSystemColor(item);
				default:
					return null;
			}
		}

		/// <summary>
		/// The hex value is converted first and then any alpha, lumMod and lumOff children are
		/// applied in document order.
		/// </summary>
		private static Color ReadRgbHexColor(XElement srgbClr)
		{
			var color = OpenXmlConvert.ToColor(srgbClr["val"], false);
			return ReadColorTransforms(srgbClr.Elements, color);
		}

		private static Color ReadPresetColor(XElement prstClr)
		{
			var color = DrawingMLConvert.FromPresetColor(prstClr["val"]);
			return ReadColorTransforms(prstClr.Elements, color);
		}

		private static Color ReadThemeColor(XElement schemeClr, IDictionary<string, Color> themeColors)
		{
			var name = schemeClr["val"];
			Color color;
			// Context theme colors are used first; if there are none, or the name is missing, the
			// built-in table in DrawingMLConvert supplies the color.
			if (themeColors == null || !themeColors.TryGetValue(name, out color))
			{
				color = DrawingMLConvert.themeColors[name];
			}
			else if (color.IsAuto)
			{
				// An automatic theme color is resolved for the two main text and background slots:
				// tx1 becomes black, lt1 white; other automatic colors stay as they are.
				switch (name)
				{
					case "tx1":
						color = Color.Black;
						break;
					case "lt1":
						color = Color.White;
						break;
				}
			}

			return ReadColorTransforms(schemeClr.Elements, color);
		}

		/// <summary>
		/// windowText always becomes black, whatever lastClr says; any other system color uses
		/// lastClr, or Color.Empty when that attribute is absent. Color transforms are not applied
		/// to system colors.
		/// </summary>
		private static Color ReadSystemColor(XElement sysClr)
		{
			// Window text.
			if (sysClr["val"] == "windowText") return Color.Black;

			// The last color.
			var lastClr = sysClr["lastClr"];
			return lastClr != null ? OpenXmlConvert.ToColor(lastClr, false) : Color.Empty;
		}

		/// <summary>
		/// Reads transformed color, specified 100,000th of a percent.
		/// This transform is used to specify the alpha color value, LumMod (luminance modulate), or LumOffset (luminance offset).
		/// </summary>
		private static Color ReadColorTransforms(XEnumerable colorTransforms, Color color)
		{
			// Transforms are applied in document order, each to the result of the previous one, so
			// lumMod followed by lumOff differs from the reverse order.
			foreach (var item in colorTransforms)
			{
				double h, s, l;
				switch (item.Name)
				{
					case "alpha":
						// alpha (Alpha)
						color = new Color((byte)System.Math.Round(OpenXmlConvert.FromPercent(item["val"]) * 0xFF), color);
						break;
					case "lumMod":
						// lumMod (Luminance Modulation)
						color.GetHueSaturationLuminance(out h, out s, out l);
						// Luminance is scaled and clamped to [0, 1]: l = 0.6 with a fraction of
						// 0.75 gives 0.45.
						l *= OpenXmlConvert.FromPercent(item["val"]);
						l = System.Math.Max(System.Math.Min(l, 1.0), 0.0);
						color = Color.FromHueSaturationLuminance(h, s, l);
						break;
					case "lumOff":
						// lumOff (Luminance Offset)
						color.GetHueSaturationLuminance(out h, out s, out l);
						// Luminance is shifted and clamped: l = 0.45 plus a fraction of 0.6 gives
						// 1.05, which is clamped to 1.0.
						l += OpenXmlConvert.FromPercent(item["val"]);
						l = System.Math.Max(System.Math.Min(l, 1.0), 0.0);
						color = Color.FromHueSaturationLuminance(h, s, l);
						break;
				}
			}
			return color;
		}

		/// <summary>
		/// Copies the State's geometry, fill and outline onto a shape; a null shape is tolerated so
		/// callers need not check. Fill and outline are set only when read, leaving the shape's own
		/// defaults otherwise.
		/// </summary>
		private static void SetShapeProperties(Shape shape, State state)
		{
			if (shape == null) return;
			if (state.shapeType != null) shape.SetShapeTypeUnsafe(state.shapeType.Value);	// Set preserved preset geometry.
			// AdjustValues is never left null: without an avLst the shape gets an empty
			// dictionary.
			shape.AdjustValues = state.adjustValues ?? new Dictionary<string, double>();
			if (state.fill != null) shape.Fill = state.fill;
			if (state.outline != null)
			{
				shape.Outline = state.outline.Pen;
				shape.HeadEnd = state.outline.HeadEnd;
				shape.TailEnd = state.outline.TailEnd;
			}
		}
		#endregion

		/// <summary>
		/// Shares the caller's State, so a group's cNvPr hyperlink and grpSpPr transform and fill
		/// reach the anchor; each child is read separately with its own State.
		/// </summary>
		private Group ReadGroup(XElement groupElement, State state)
		{
			var group = new Group(context.Document);
			DrawingMetadata metadata = null;
			foreach (var item in groupElement.Elements)
			{
				switch (item.Name)
				{
					case "cNvPr":
						metadata = ReadNonVisualDrawingProperties(item, state);
						break;
					case "grpSpPr":
						ReadGroupShapeProperties(item, state);
						break;
					case "grpSp":
					case "wsp":
					case "pic":
					case "chart":
					// graphicFrame and contentPart have no reader, so they reach
					// ReadDrawingAsPartOfGroup only to be preserved whole or dropped.
					case "graphicFrame":
					case "contentPart":
						var child = ReadDrawingAsPartOfGroup(item);
						if (child != null) group.DrawingsInternal.Add(child);
						break;
				}
			}

			if (metadata != null)
			{
				group.Metadata = metadata;
			}
			// Assigned even when null, i.e. when the group's xfrm had neither chOff nor chExt.
			group.DrawingsInternal.LayoutData = state.transformChildLayout;
			if (state.fill != null)
			{
				group.Fill = state.fill;
			}
			return group;
		}

		/// <summary>
		/// The child's raw XML is kept first so that an unreadable child can still be preserved
		/// whole as a PreservedDrawingElement.
		/// </summary>
		private DrawingElement ReadDrawingAsPartOfGroup(XElement element)
		{
			var raw_XML = element.Xml;
			DrawingElement drawingElement = null;
			XElement.Root(raw_XML, e =>
			{
				var state = new State();
				switch (e.Name)
				{
					case "grpSp":
						drawingElement = ReadGroup(e, state);
						break;
					case "wsp":
						drawingElement = ReadShape(e, state);
						break;
					case "pic":
						drawingElement = ReadPicture(e, state);
						break;
					case "chart":
						drawingElement = ReadChart(e);
						break;
				}

				if (drawingElement != null)
				{
					// A child of a group is positioned from its own xfrm in points, relative to
					// the group's top-left corner. A child with no xfrm, a chart for one, keeps
					// its own layout.
					if (state.transformLayout != null)
					{
						drawingElement.Layout = new FloatingLayout(
							new HorizontalPosition(state.transformLayout.Left, LengthUnit.Point, HorizontalPositionAnchor.TopLeftCorner),
							new VerticalPosition(state.transformLayout.Top, LengthUnit.Point, VerticalPositionAnchor.TopLeftCorner),
							new Size(state.transformLayout.Width, state.transformLayout.Height, LengthUnit.Point)
						);
						drawingElement.Layout.Transform = state.transform;
					}

					if (context.PreserveUnsupportedFeatures)
					{
						// Preserve unsupported and preservation-needed features.
						drawingElement.Tag = state.preservationData;
					}
				}
				else
				{
					// Preserve the drawing element as a whole.
					if (context.PreserveUnsupportedFeatures)
					{
						// When preservation is off the child is dropped and ReadGroup skips it.
						drawingElement = new PreservedDrawingElement(context.Document) { Tag = raw_XML };
					}
				}
			});
			return drawingElement;
		}

		/// <summary>
		/// The chart's "id" relationship is handed to the context, which reads the chart part
		/// itself.
		/// </summary>
		private Chart ReadChart(XElement chartElement)
		{
			var chartId = chartElement["id"];
			return context.ReadExcelChart(chartId);
		}

		/// <summary>Creates a preservation fragment.</summary>
		private static PreservedOpenXmlFragment CreatePreservedFragment() => new PreservedOpenXmlFragment(DrawingMLConvert.PreservationKey);
		/// <summary>Creates a preservation fragment.</summary>
		private static PreservedOpenXmlFragment CreatePreservedFragment(string xml) => new PreservedOpenXmlFragment(DrawingMLConvert.PreservationKey) { [string.Empty] = xml };
	}
}
