/*
 * Turns a DrawingML drawing element into the document model: a shape, text box, picture, group or
 * chart placed in a floating or inline layout, and possibly wrapped in a hyperlink. Reading runs
 * top-down from Read through ReadAnchorInline and ReadGraphic to a reader for each kind of
 * drawing, and these write what they find into one State object. The layout step runs after the
 * whole anchor has been scanned and takes the transform and hyperlink back out of that State. Each
 * group member gets a fresh State. Parts the model cannot represent are kept as raw XML in
 * preserved fragments, which are attached as tags only when the context asks to preserve
 * unsupported features.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.VectorGraphics;
using RalsaLin.Office.Drawing.OpenXml.Drawing;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.OpenXml.Preservation;
using RalsaLin.Office.OpenXml;
using RalsaLin.Office.OpenXml.Xml;
using RalsaLin.Office.OpenXml.XPath;

namespace RalsaLin.Office.Document.OpenXml.Drawing
{
	/// <summary>
	/// Each Read call creates a new instance; data for one drawing is passed along in State objects
	/// rather than kept in reader fields.
	/// </summary>
	internal sealed class DrawingMLReader : DrawingReader
	{
		/// <summary>
		/// Collects what the property readers find for one drawing so that the anchor-level code
		/// and SetShapeProperties can apply it after parsing; a later element of the same kind
		/// overwrites an earlier value.
		/// </summary>
		private sealed class State
		{
			/// <summary>
			/// Raw XML of unsupported parts, keyed by a path-like name such as "spPr/" plus the
			/// element name; it becomes the drawing's Tag only when preservation is enabled.
			/// </summary>
			public readonly PreservedOpenXmlFragment preservationData = CreatePreservedFragment();
			/// <summary>
			/// Set by <see cref="ReadGeometry"/>.
			/// </summary>
			public ShapeType? shapeType;
			/// <summary>
			/// Set by <see cref="ReadGeometry"/>.
			/// </summary>
			public IDictionary<string, double> adjustValues;
			/// <summary>
			/// Set by <see cref="ReadTransform"/>.
			/// </summary>
			public Transform transform;
			/// <summary>
			/// Set by <see cref="ReadFill"/>.
			/// </summary>
			public RalsaLin.Office.Document.Drawing.Brush fill;
			/// <summary>
			/// Set by <see cref="ReadOutline"/>.
			/// </summary>
			public Outline outline;
			/// <summary>
			/// Set by <see cref="ReadBodyProperties"/>.
			/// </summary>
			public TextBoxFormat textBoxFormat;
			/// <summary>
			/// Set by <see cref="ReadNonVisualDrawingProperties"/>.
			/// </summary>
			public Hyperlink hyperlink;
			/// <summary>
			/// Set by <see cref="ReadGroupShapeProperties"/>.
			/// </summary>
			public LayoutData transformChildLayout;
			/// <summary>
			/// Offset and extent in points from the element's own xfrm; ReadDrawingAsPartOfGroup
			/// turns them into a floating layout for group members, while a top-level anchor takes
			/// its size from extent instead.
			/// </summary>
			public LayoutData transformLayout;
		}

		/// <summary>
		/// Private, so instances only come from Read.
		/// </summary>
		private DrawingMLReader(IDrawingReaderContext context) : base(context)
		{
		}

		/// <summary>
		/// Returns a Hyperlink that holds the drawing when a click link was resolved into state,
		/// otherwise the drawing element itself, or null when no anchor or inline child yields one.
		/// </summary>
		public static RalsaLin.Office.Document.Drawing.Inline Read(
			XElement drawing, IDrawingReaderContext context)
		{
			return new DrawingMLReader(context).ReadDrawing(drawing);
		}

		private RalsaLin.Office.Document.Drawing.Inline ReadDrawing(XElement drawing)
		{
			var state = new State();
			DrawingElement drawingElement = null;

			// If several anchor or inline children appear, the last one read wins, though all of
			// them share the same State.
			foreach (var element in drawing.Elements)
			{
				switch (element.Name)
				{
					case "anchor": drawingElement = ReadAnchorInline(element, true, state); break;
					case "inline": drawingElement = ReadAnchorInline(element, false, state); break;
				}
			}

			// The Tag is set after reading so that it picks up everything stored in the fragment
			// during the whole walk, including the wrap polygon.
			if (drawingElement != null && context.PreserveUnsupportedFeatures)
				drawingElement.Tag = state.preservationData;

			// A link with no drawing to display is dropped, and the bare drawing element is not
			// returned either.
			if (state.hyperlink != null && drawingElement != null)
			{
				var hyperlink = state.hyperlink;
				hyperlink.DisplayInlines.Add(drawingElement);
				return hyperlink;
			}

			return drawingElement;
		}

		/// <summary>
		/// The attribute is read as long; a value outside the int range becomes 0 instead of
		/// overflowing, so 3000000000 yields 0.
		/// </summary>
		private static int GetDistanceFromText(long value)
		{
			return value < Int32.MinValue || value > Int32.MaxValue ? 0 : (int)value;
		}

		/// <summary>
		/// Reads one anchor (isFloating true) or inline element. Attributes on the element are read
		/// first, then child elements fill local variables, and only after the scan are the results
		/// combined into a layout.
		/// </summary>
		private DrawingElement ReadAnchorInline(XElement anchorInline,
			bool isFloating, State state)
		{
			int distanceFromLeft = GetDistanceFromText(anchorInline.AttributeAsLong("distL"));
			int distanceFromTop = GetDistanceFromText(anchorInline.AttributeAsLong("distT"));
			int distanceFromRight = GetDistanceFromText(anchorInline.AttributeAsLong("distR"));
			int distanceFromBottom = GetDistanceFromText(anchorInline.AttributeAsLong("distB"));

			bool behindText = anchorInline.AttributeAsBoolean("behindDoc");
			bool simplePos = anchorInline.AttributeAsBoolean("simplePos");
			bool layoutInCell = anchorInline.AttributeAsBoolean("layoutInCell");
			// Z order; -1 when the attribute is absent, which becomes a null RelativeHeight below.
			int zIndex = anchorInline.AttributeAsInt("relativeHeight", -1);
			bool anchorLock = anchorInline.AttributeAsBoolean("locked");

			// Defaults used when no positionH or positionV child is present.
			var horizontalPosition = new HorizontalPosition(
				HorizontalPositionType.Absolute, HorizontalPositionAnchor.Column);
			var verticalPosition = new VerticalPosition(
				VerticalPositionType.Absolute, VerticalPositionAnchor.Paragraph);
			Size size = new Size();
			Padding effectPadding = Padding.Empty;
			RelativeSize relativeSize = null;
			TextWrappingStyle textWrappingStyle = TextWrappingStyle.Square;
			WrapTextType wrapText = WrapTextType.Both;
			string wrapPolygon = null;
			DrawingElement drawingElement = null;
			DrawingMetadata metadata = null;
			bool lockAspectRatio = false;

			foreach (var pivc in anchorInline.GetElements(OpenXmlReaderHelper.FallbackSelector))
			{
				switch (pivc.Name)
				{
					// The simplePos attribute chooses between the simplePos child and
					// positionH/positionV; whichever set it rules out is ignored even when
					// present.
					case "simplePos": if (simplePos) ReadSimplePosition(pivc,
						out horizontalPosition, out verticalPosition); break;
					case "positionH": if (!simplePos) horizontalPosition
						= ReadHorizontalPosition(pivc); break;
					case "positionV": if (!simplePos) verticalPosition
						= ReadVerticalPosition(pivc); break;
					case "extent": size = ReadSize(pivc); break;
					case "effectExtent": effectPadding = ReadEffectPadding(pivc); break;
					// All four wrap kinds share ReadWrap, which may replace the anchor's distances
					// and effect padding with the wrap element's own values and captures its
					// polygon XML.
					case "wrapSquare":
						textWrappingStyle = TextWrappingStyle.Square;
						ReadWrap(pivc, out wrapText, ref distanceFromLeft, ref distanceFromTop,
							ref distanceFromRight, ref distanceFromBottom, ref effectPadding, out wrapPolygon);
						break;
					case "wrapTight":
						textWrappingStyle = TextWrappingStyle.Tight;
						ReadWrap(pivc, out wrapText, ref distanceFromLeft, ref distanceFromTop,
							ref distanceFromRight, ref distanceFromBottom, ref effectPadding, out wrapPolygon);
						break;
					case "wrapThrough":
						textWrappingStyle = TextWrappingStyle.Through;
						ReadWrap(pivc, out wrapText, ref distanceFromLeft, ref distanceFromTop,
							ref distanceFromRight, ref distanceFromBottom, ref effectPadding, out wrapPolygon);
						break;
					case "wrapTopAndBottom":
						textWrappingStyle = TextWrappingStyle.TopAndBottom;
						ReadWrap(pivc, out wrapText, ref distanceFromLeft, ref distanceFromTop,
							ref distanceFromRight, ref distanceFromBottom, ref effectPadding, out wrapPolygon);
						break;
					// wrapNone has no distances of its own; the behindDoc attribute decides
					// whether the drawing sits behind or in front of the text.
					case "wrapNone": textWrappingStyle = behindText
						? TextWrappingStyle.BehindText : TextWrappingStyle.InFrontOfText; break;
					case "docPr": metadata = ReadNonVisualDrawingProperties(pivc, state); break;
					case "cNvGraphicFramePr": ReadCommonNonVisualDrawingProperties(
						pivc, ref lockAspectRatio); break;
					// Reading the graphic also fills state (transform, fill, outline), which the
					// layout step below uses.
					case "graphic": drawingElement = ReadGraphic(pivc, state); break;
					// Either relative-size child creates the RelativeSize on first use, so if only
					// one is present the other axis stays unset.
					case "sizeRelH": relativeSize = relativeSize
						?? new RelativeSize(); relativeSize.Horizontal = ReadHorizontalRelativeSize(pivc); break;
					case "sizeRelV": relativeSize = relativeSize
						?? new RelativeSize(); relativeSize.Vertical = ReadVerticalRelativeSize(pivc); break;
				}
			}

			// Validate the size
			if (size.IsEmpty) return null;

			// A missing or unsupported graphic gets no layout, and null is returned. In a floating
			// layout, negative distances are clamped to 0, so distL -5 becomes 0.
			if (drawingElement != null)
			{
				// Put the wrapping polygon to the fragment
				if (!String.IsNullOrEmpty(wrapPolygon))
					state.preservationData["wrap/wrapPolygon"] = wrapPolygon;

				// Create the layout

				drawingElement.Layout = isFloating
					? new FloatingLayout(horizontalPosition, verticalPosition, size)
					{
						WrappingStyle = textWrappingStyle,
						BehindText = behindText,
						WrapText = wrapText,
						DistanceFromText = new Padding(
							Math.Max(distanceFromLeft, 0), Math.Max(distanceFromTop, 0),
							Math.Max(distanceFromRight, 0), Math.Max(distanceFromBottom, 0),
							LengthUnit.Emu),
						RelativeHeight = zIndex >= 0 ? (int?)zIndex : null,
						LayoutInCell = layoutInCell,
						AnchorLock = anchorLock
					}
					: (Layout)new InlineLayout(size);

				// These settings apply to both layout kinds. Transform is whatever xfrm the
				// graphic's shape properties held, or null when none was read.
				drawingElement.Layout.EffectPadding = effectPadding;
				drawingElement.Layout.Transform = state.transform;
				drawingElement.Layout.LockAspectRatio = lockAspectRatio;
				drawingElement.Layout.RelativeSize = relativeSize;
				drawingElement.Metadata = metadata;
			}

			return drawingElement;
		}

		/// <summary>
		/// Used when simplePos is set: the x and y attributes are EMU offsets from the page, and
		/// the anchor is forced to Page.
		/// </summary>
		private static void ReadSimplePosition(XElement simplePos,
			out HorizontalPosition positionH, out VerticalPosition positionV)
		{
			positionH = new HorizontalPosition((double)simplePos.AttributeAsInt("x"), LengthUnit.Emu, HorizontalPositionAnchor.Page);
			positionV = new VerticalPosition((double)simplePos.AttributeAsInt("y"), LengthUnit.Emu, VerticalPositionAnchor.Page);
		}

		/// <summary>
		/// The relativeFrom attribute names the anchor. An align child sets the alignment type, and
		/// a posOffset child sets an EMU offset converted by DrawingMLConvert.ToPoint. With neither
		/// child, the result is an absolute offset of 0.
		/// </summary>
		private static HorizontalPosition ReadHorizontalPosition(XElement positionH)
		{
			var relativeFrom = DrawingMLConvert.ToHorizontalPositionAnchor(positionH["relativeFrom"]);
			double offsetInPoints = 0.0;
			var type = HorizontalPositionType.Absolute;

			foreach (var pivc in positionH.Elements)
			{
				switch (pivc.Name)
				{
					case "align": type = DrawingMLConvert.ToHorizontalPositionType(pivc.Content); break;
					case "posOffset": offsetInPoints = DrawingMLConvert.ToPoint(pivc.ContentAsInt()); break;
				}
			}

			return new HorizontalPosition(relativeFrom, offsetInPoints, type);
		}

		/// <summary>
		/// Relative width is carried in a HorizontalPosition: the anchor comes from relativeFrom,
		/// and the offset is the pctWidth percentage read on a 100000 scale. Without pctWidth the
		/// percentage is 0.
		/// </summary>
		private static HorizontalPosition ReadHorizontalRelativeSize(XElement sizeRelH)
		{
			var relativeFrom = DrawingMLConvert.ToHorizontalPositionAnchor(sizeRelH["relativeFrom"]);
			double offset = 0.0;

			foreach (var pivc in sizeRelH.Elements)
				if (pivc.Name == "pctWidth") offset = OpenXmlConvert.FromPercent(pivc.Content, 100000.0);

			return new HorizontalPosition(relativeFrom, offset, HorizontalPositionType.Absolute);
		}

		/// <summary>
		/// Vertical counterpart of ReadHorizontalPosition, with the same defaults.
		/// </summary>
		private static VerticalPosition ReadVerticalPosition(XElement positionV)
		{
			var relativeFrom = DrawingMLConvert.ToVerticalPositionAnchor(positionV["relativeFrom"]);
			double offsetInPoints = 0.0;
			var type = VerticalPositionType.Absolute;

			foreach (var pivc in positionV.Elements)
			{
				switch (pivc.Name)
				{
					case "align": type = DrawingMLConvert.ToVerticalPositionType(pivc.Content); break;
					case "posOffset": offsetInPoints = DrawingMLConvert.ToPoint(pivc.ContentAsInt()); break;
				}
			}

			return new VerticalPosition(relativeFrom, offsetInPoints, type);
		}

		/// <summary>
		/// Vertical counterpart of ReadHorizontalRelativeSize, reading pctHeight.
		/// </summary>
		private static VerticalPosition ReadVerticalRelativeSize(XElement sizeRelV)
		{
			var relativeFrom = DrawingMLConvert.ToVerticalPositionAnchor(sizeRelV["relativeFrom"]);
			double offset = 0.0;

			foreach (var pivc in sizeRelV.Elements)
				if (pivc.Name == "pctHeight") offset = OpenXmlConvert.FromPercent(pivc.Content, 100000.0);

			return new VerticalPosition(relativeFrom, offset, VerticalPositionType.Absolute);
		}

		/// <summary>
		/// cx and cy are kept in EMU; ReadAnchorInline drops the drawing when the resulting size is
		/// empty.
		/// </summary>
		private static Size ReadSize(XElement extent)
		{
			return new Size(
				(double)extent.AttributeAsInt("cx"),
				(double)extent.AttributeAsInt("cy"), LengthUnit.Emu);
		}

		/// <summary>
		/// Extra space beyond the extent that the drawing's effects take, kept in EMU on all four
		/// sides.
		/// </summary>
		private static Padding ReadEffectPadding(XElement effectExtent)
		{
			return new Padding(
				(double)effectExtent.AttributeAsInt("l"),
				(double)effectExtent.AttributeAsInt("t"),
				(double)effectExtent.AttributeAsInt("r"),
				(double)effectExtent.AttributeAsInt("b"), LengthUnit.Emu);
		}

		/// <summary>
		/// Each distance attribute on the wrap element overrides the anchor's value only when
		/// present; otherwise the ref value passed in is kept. wrapPolygon is reset to null, so
		/// only the last wrap element read supplies a polygon.
		/// </summary>
		private static void ReadWrap(XElement wrap,
			out WrapTextType wrapText, ref int distL,
			ref int distT, ref int distR, ref int distB,
			ref Padding effectPadding, out string wrapPolygon)
		{
			wrapText = DrawingMLConvert.ToWrapTextType(wrap["wrapText"]);
			distL = wrap.AttributeAsInt("distL", distL);
			distT = wrap.AttributeAsInt("distT", distT);
			distR = wrap.AttributeAsInt("distR", distR);
			distB = wrap.AttributeAsInt("distB", distB);
			wrapPolygon = null;

			foreach (var pivc in wrap.Elements)
			{
				switch (pivc.Name)
				{
					case "effectExtent": effectPadding = ReadEffectPadding(pivc); break;
					// The polygon is kept as raw XML and later preserved; it is not interpreted.
					case "wrapPolygon": wrapPolygon = pivc.Xml; break;
				}
			}
		}

		/// <summary>
		/// Builds metadata from name, descr, title and hidden, and returns null when all of them
		/// are empty. A hlinkClick child is stored in state instead of being returned, which is how
		/// ReadDrawing later finds the link.
		/// </summary>
		private DrawingMetadata ReadNonVisualDrawingProperties(
			XElement nonVisualPropertiesElement, State state)
		{
			DrawingMetadata metadata = new DrawingMetadata
			{
				Name = nonVisualPropertiesElement["name"],
				Description = nonVisualPropertiesElement["descr"],
				Title = nonVisualPropertiesElement["title"],
				Hidden = nonVisualPropertiesElement.AttributeAsBoolean("hidden", false)
			};

			foreach (var element in nonVisualPropertiesElement.Elements)
			{
				if (element.Name == "hlinkClick") state.hyperlink = ReadHyperlink(element);
			}

			return !metadata.IsEmpty ? metadata : null;
		}

		/// <summary>
		/// Resolves the relationship id through the context; an unknown id yields null, and so no
		/// hyperlink.
		/// </summary>
		private Hyperlink ReadHyperlink(XElement hlinkClick)
		{
			var relationshipId = hlinkClick["id"];
			Relationship relationship;
			if (!context.Relationships.TryGetValue(relationshipId, out relationship))
				return null;

			bool isBookmarkLink = false;
			string target;

			// An internal relationship whose target starts with '#' points to a bookmark, and the
			// '#' is stripped, so "#Intro" gives the bookmark target "Intro". Other targets go
			// through ReadContext.RelativeDocumentRelsToAbsolute.
			if (!relationship.IsExternal && relationship.Target.StartsWith("#", StringComparison.Ordinal))
			{
				isBookmarkLink = true;
				target = relationship.Target.Substring(1);
			}
			else target = ReadContext.RelativeDocumentRelsToAbsolute(relationship);

			return new Hyperlink(context.Document, target)
			{
				IsBookmarkLink = isBookmarkLink,
				ScreenTip = hlinkClick["tooltip"],
				TargetFrame = hlinkClick["tgtFrame"]
			};
		}

		/// <summary>
		/// Only noChangeAspect on graphicFrameLocks is read; when it is absent, the incoming value
		/// is kept.
		/// </summary>
		private static void ReadCommonNonVisualDrawingProperties(
			XElement cNvGraphicFramePr, ref bool lockAspectRatio)
		{
			foreach (var element in cNvGraphicFramePr.Elements)
			{
				if (element.Name == "graphicFrameLocks")
					lockAspectRatio = element.AttributeAsBoolean("noChangeAspect", lockAspectRatio);
			}
		}

		/// <summary>
		/// Returns the result for the first graphicData child, or null when there is none.
		/// </summary>
		private DrawingElement ReadGraphic(XElement graphic, State state)
		{
			foreach (var element in graphic.Elements)
			{
				if (element.Name == "graphicData") return ReadGraphicData(element, state);
			}

			return null;
		}

		private DrawingElement ReadGraphicData(XElement graphicData, State state)
		{
			// Graphic data with an unsupported uri is skipped entirely, giving null and therefore
			// no drawing.
			if (!DrawingMLConvert.IsNamespaceUriSupported(graphicData["uri"]))
				return null;

			// The first recognized child decides the kind; later children are not read.
			foreach (var element in graphicData.Elements)
			{
				switch (element.Name)
				{
					case "wsp": return ReadShape(element, state);
					case "pic": return ReadPicture(element, state);
					case "wgp": return ReadGroup(element, state);
					case "chart": return ReadChart(element);
				}
			}

			return null;
		}

		/// <summary>
		/// When the shape has txbx content, the returned object is the TextBox itself; otherwise it
		/// is a plain Shape. A linkedTxbx child makes the whole shape return null.
		/// </summary>
		private Shape ReadShape(XElement wsp, State state)
		{
			TextBox content = null;
			string bodyPr = null;

			foreach (var element in wsp.Elements)
			{
				switch (element.Name)
				{
					case "spPr": ReadShapeProperties(element, state); break;
					case "style": state.preservationData["style"] = element.Xml; break;
					case "txbx": content = ReadShapeTextualContent(element); break;
					case "linkedTxbx": return null;
					// The XML string is kept for preservation and also re-parsed through
					// XElement.Root, so the callback can build the text box format into state.
					case "bodyPr":
						bodyPr = element.Xml;
						XElement.Root(bodyPr, e => state.textBoxFormat = ReadBodyProperties(e));
						break;
				}
			}

			// This runs after the loop, so bodyPr may come before or after txbx. Without a text
			// box, bodyPr is preserved as raw XML instead.
			if (content != null) content.TextBoxFormat = state.textBoxFormat;
			else if (bodyPr != null) state.preservationData["bodyPr"] = bodyPr;

			// Custom geometry, which includes presets DrawingMLConvert does not know, is dropped
			// unless unsupported features are preserved.
			if (state.shapeType == ShapeType.Custom && !context.PreserveUnsupportedFeatures)
				return null;

			var shape = content ?? new Shape(context.Document);
			SetShapeProperties(shape, state);
			return shape;
		}

		/// <summary>
		/// Returns null when no blipFill yields a picture; shape properties are still read into
		/// state, but SetShapeProperties ignores a null picture.
		/// </summary>
		private Picture ReadPicture(XElement pic, State state)
		{
			Picture picture = null;
			PicturePreservationData picturePreservationData = new PicturePreservationData();

			foreach (var element in pic.Elements)
			{
				switch (element.Name)
				{
					case "blipFill": picture = ReadPictureFill(element, picturePreservationData); break;
					case "spPr": ReadShapeProperties(element, state); break;
				}
			}

			SetShapeProperties(picture, state);

			if (picture != null && context.PreserveUnsupportedFeatures)
				picture.PictureTag = picturePreservationData;

			return picture;
		}

		/// <summary>
		/// Routes each shape property child into state: xfrm to the transform (child offsets are
		/// discarded), geometry to shape type and adjust values, the fill kinds to ReadFill and ln
		/// to ReadOutline. Anything else is preserved raw under "spPr/" plus its name.
		/// </summary>
		private void ReadShapeProperties(XElement spPr, State state)
		{
			foreach (var element in spPr.Elements)
			{
				switch (element.Name)
				{
					case "xfrm": state.transform = ReadTransform(element,
						out state.transformLayout, out _); break;

					// The goto case chains let several names share one body; prstGeom and custGeom
					// both go through ReadGeometry, which branches on the name again.
					case "prstGeom": goto case "custGeom";
					case "custGeom": state.shapeType = ReadGeometry(
						 element, state.preservationData, out state.adjustValues); break;

					case "noFill": goto case "grpFill";
					case "solidFill": goto case "grpFill";
					case "gradFill": goto case "grpFill";
					case "blipFill": goto case "grpFill";
					case "pattFill": goto case "grpFill";
					case "grpFill": state.fill = ReadFill(element); break;
					case "ln": state.outline = ReadOutline(element); break;
					default: state.preservationData["spPr/" + element.Name] = element.Xml; break;
				}
			}
		}

		/// <summary>
		/// Same routing as ReadShapeProperties, except that xfrm also keeps chOff/chExt in
		/// transformChildLayout, which ReadGroup hands to its member collection.
		/// </summary>
		private void ReadGroupShapeProperties(XElement spPr, State state)
		{
			foreach (var element in spPr.Elements)
			{
				switch (element.Name)
				{
					case "xfrm":
						state.transform = ReadTransform(element,
							out state.transformLayout, out state.transformChildLayout);
						break;

					case "prstGeom": goto case "custGeom";
					case "custGeom": state.shapeType = ReadGeometry(
						 element, state.preservationData, out state.adjustValues); break;

					case "noFill": goto case "grpFill";
					case "solidFill": goto case "grpFill";
					case "gradFill": goto case "grpFill";
					case "blipFill": goto case "grpFill";
					case "pattFill": goto case "grpFill";
					case "grpFill": state.fill = ReadFill(element); break;
					case "ln": state.outline = ReadOutline(element); break;
					default: state.preservationData["spPr/" + element.Name] = element.Xml; break;
				}
			}
		}

		/// <summary>
		/// The context reads the text blocks. The id attribute, -1 when absent, becomes StoryId
		/// only when it is non-negative and content was read.
		/// </summary>
		private TextBox ReadShapeTextualContent(XElement txbx)
		{
			int id = txbx.AttributeAsInt("id", -1);
			var content = context.ReadTextBoxBlocks(txbx);

			if (id >= 0 && content != null)
				content.StoryId = id;

			return content;
		}

		/// <summary>
		/// Builds the text box format from bodyPr. Missing insets default to 91440 EMU left and
		/// right and 45720 EMU top and bottom, which is 0.1 and 0.05 inch at 914400 EMU per inch.
		/// </summary>
		private TextBoxFormat ReadBodyProperties(XElement bodyPr)
		{
			var wrap = bodyPr["wrap"];

			// wrap absent or "square" means the text wraps; any other value, such as "none", turns
			// wrapping off.
			var format = new TextBoxFormat
			{
				WrapText = String.IsNullOrEmpty(wrap) || wrap == "square",
				InternalMargin = new Padding(
					bodyPr.AttributeAsInt("lIns", 91440),
					bodyPr.AttributeAsInt("tIns", 45720),
					bodyPr.AttributeAsInt("rIns", 91440),
					bodyPr.AttributeAsInt("bIns", 45720),
					LengthUnit.Emu),
				TextDirection = DrawingMLConvert.ToTextDirection(bodyPr["vert"]),
				VerticalAlignment = DrawingMLConvert.ToVerticalAlignment(
					bodyPr["anchor"]),
				DoNotRotateText = bodyPr.AttributeAsBoolean("upright")
			};

			var preservation = CreatePreservedFragment();

			// Attributes already mapped above are skipped, and every other one is kept under
			// "attribute/" plus its name.
			foreach (var attribute in bodyPr.Attributes)
			{
				switch (attribute.Key)
				{
					case "wrap": break;
					case "lIns": break;
					case "tIns": break;
					case "rIns": break;
					case "bIns": break;
					case "vert": break;
					case "anchor": break;
					case "upright": break;
					default: preservation["attribute/" + attribute.Key] = attribute.Value; break;
				}
			}

			// Each autofit child sets the mode, so the last one read wins. Other children are
			// preserved under their own name.
			foreach (var element in bodyPr.Elements)
			{
				switch (element.Name)
				{
					case "noAutofit": format.AutoFit = TextAutoFit.None; break;
					case "normAutofit":
						format.AutoFit = TextAutoFit.ShrinkTextOnOverflow;
						ReadNormalAutoFit(element, format);
						break;
					case "spAutoFit": format.AutoFit = TextAutoFit.ResizeShapeToFitText; break;
					default: preservation[element.Name] = element.Xml; break;
				}
			}

			if (context.PreserveUnsupportedFeatures)
				format.Tag = preservation;

			return format;
		}

		/// <summary>
		/// fontScale and lnSpcReduction are percentages on a 100000 scale, stored in the format's
		/// internal properties; other attributes are ignored.
		/// </summary>
		private static void ReadNormalAutoFit(XElement normAutofit, TextBoxFormat format)
		{
			foreach (var attribute in normAutofit.Attributes)
			{
				switch (attribute.Key)
				{
					case "fontScale":
						format.AutoFitShrinkTextFontScaleInternal
							= OpenXmlConvert.FromPercent(attribute.Value, 100000.0);
						break;
					case "lnSpcReduction":
						format.AutoFitShrinkTextLineSpaceReductionInternal
							= OpenXmlConvert.FromPercent(attribute.Value, 100000.0);
						break;
				}
			}
		}

		/// <summary>
		/// Reads the picture from blip and the crop from srcRect, each side a percentage on a
		/// 100000 scale. dpi and rotWithShape go to the preservation data. Without a blip the crop
		/// is discarded and null is returned.
		/// </summary>
		private Picture ReadPictureFill(XElement blipFill, PicturePreservationData picturePreservationData)
		{
			Picture picture = null;
			RelativePadding cropValue = RelativePadding.None;
			picturePreservationData.DPISetting = blipFill.GetAttribute<int>("dpi");
			picturePreservationData.RotateWithShape = blipFill.GetAttribute<bool>("rotWithShape");

			foreach (var element in blipFill.Elements)
			{
				switch (element.Name)
				{
					case "blip": picture = ReadBlip(element, picturePreservationData); break;
					case "srcRect":
						cropValue = new RelativePadding(
							OpenXmlConvert.FromPercent(element["l"], 100000.0),
							OpenXmlConvert.FromPercent(element["t"], 100000.0),
							OpenXmlConvert.FromPercent(element["r"], 100000.0),
							OpenXmlConvert.FromPercent(element["b"], 100000.0));
						break;
					default:
						picturePreservationData.BlipFillXmlFragment[element.Name] = element.Xml;
						break;
				}
			}

			if (picture != null)
				picture.cropValue = cropValue;

			return picture;
		}

		/// <summary>
		/// Loads the picture through its relationship and applies the lum brightness and contrast.
		/// </summary>
		private Picture ReadBlip(XElement blip, PicturePreservationData picturePreservationData)
		{
			float brightness = 0, contrast = 0;
			var embed = blip["embed"];
			var link = blip["link"];
			string svgBlip = null;
			OnlineVideo onlineVideo = null;

			picturePreservationData.CompressionState = blip["cstate"];

			foreach (var element in blip.Elements)
			{
				switch (element.Name)
				{
					// Both values are percentages on a 100000 scale; a zero or missing value
					// leaves the picture's own setting untouched below.
					case "lum":
						brightness = (float)OpenXmlConvert.FromPercent(element["bright"], 100000.0);
						contrast = (float)OpenXmlConvert.FromPercent(element["contrast"], 100000.0);
						break;
					case "extLst":
						ReadExtLst(element, picturePreservationData, out svgBlip, out onlineVideo);
						break;
					default: picturePreservationData.BlipXmlFragment[element.Name] = element.Xml; break;
				}
			}

			Picture svgPicture = null;
			string relationshipId;

			// With an SVG extension, the picture is read from the SVG relationship, while the
			// embed or link bitmap is read separately and its data copied into bitmapData.
			if (!String.IsNullOrEmpty(svgBlip))
			{
				relationshipId = svgBlip;
				svgPicture = context.ReadPictureStream(embed ?? link);
			}
			else relationshipId = embed ?? link;

			// When the context returns null, none of the settings below are applied and null is
			// returned.
			var picture = context.ReadPictureStream(relationshipId);

			if (picture != null)
			{
				if (brightness != 0.0f) picture.Brightness = brightness;
				if (contrast != 0.0f) picture.Contrast = contrast;
				if (svgPicture != null) picture.bitmapData = svgPicture.data;
				picture.OnlineVideo = onlineVideo;
			}

			return picture;
		}

		/// <summary>
		/// Splits the blip extensions into an SVG relationship id, an online video, and everything
		/// else. The rest is kept as raw XML, and BlipExtLst is set only when something remains.
		/// </summary>
		private void ReadExtLst(XElement extLst,
			PicturePreservationData picturePreservationData,
			out string svgBlipRid, out OnlineVideo onlineVideo)
		{
			var extLstElements = new List<string>();
			svgBlipRid = null;
			onlineVideo = null;

			foreach (var element in extLst.Elements)
			{
				var name = element.Name;
				var uri = (name == "ext") ? element["uri"] : null;
				var xml = element.Xml;

				// An ext is checked for svgBlip first. The video check applies only to one
				// specific extension uri, and an ext that fails both checks is preserved.
				if (name == "ext" && TryReadExtSvgBlip(xml, out var svg)) svgBlipRid = svg;
				else if (name == "ext" && uri == "{C809E66F-F1BF-436E-b5F7-EEA9579F0CBA}"
					&& TryReadOnlineVideo(xml, out var video)) onlineVideo = video;
				else extLstElements.Add(xml);
			}

			if (extLstElements.Count > 0)
				picturePreservationData.BlipExtLst = extLstElements;
		}

		/// <summary>
		/// Re-parses the ext XML and reports success on the first svgBlip child, preferring embed
		/// over link. Success can come with a null id, which ReadBlip then treats as no SVG.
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
						return;
					}
				}
			});

			svgBlipRid = rid;
			return success;
		}

		/// <summary>
		/// Re-parses the ext XML and builds an OnlineVideo from the first webVideoPr child; a
		/// missing w or h becomes 0.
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
						webVideoPr = new OnlineVideo(item["embeddedHtml"],
							item.GetAttribute<int>("w") ?? 0, item.GetAttribute<int>("h") ?? 0);
						return;
					}
				}
			});

			onlineVideo = webVideoPr;
			return onlineVideo != null;
		}

		/// <summary>
		/// Rotation is given in 60000ths of a degree, so rot 5400000 gives 90. off/ext fill layout
		/// in points, and chOff/chExt create childLayout on demand, so it stays null when neither
		/// appears. layout is never null.
		/// </summary>
		private static Transform ReadTransform(XElement xfrm,
			out LayoutData layout, out LayoutData childLayout)
		{
			layout = new LayoutData();
			childLayout = null;

			var transform = new Transform
			{
				Rotation = (double)xfrm.AttributeAsInt("rot", 0) / 60000.0,
				FlipHorizontal = xfrm.AttributeAsBoolean("flipH", false),
				FlipVertical = xfrm.AttributeAsBoolean("flipV", false),
			};

			foreach (var element in xfrm.Elements)
			{
				switch (element.Name)
				{
					case "off":
						layout.Left = LengthUnitConverter.Convert(element.AttributeAsInt("x"), LengthUnit.Emu, LengthUnit.Point);
						layout.Top = LengthUnitConverter.Convert(element.AttributeAsInt("y"), LengthUnit.Emu, LengthUnit.Point);
						break;
					case "ext":
						layout.Width = LengthUnitConverter.Convert(element.AttributeAsInt("cx"), LengthUnit.Emu, LengthUnit.Point);
						layout.Height = LengthUnitConverter.Convert(element.AttributeAsInt("cy"), LengthUnit.Emu, LengthUnit.Point);
						break;
					case "chOff":
						(childLayout ?? (childLayout = new LayoutData())).Left = LengthUnitConverter.Convert(element.AttributeAsInt("x"), LengthUnit.Emu, LengthUnit.Point);
						childLayout.Top = LengthUnitConverter.Convert(element.AttributeAsInt("y"), LengthUnit.Emu, LengthUnit.Point);
						break;
					case "chExt":
						(childLayout ?? (childLayout = new LayoutData())).Width = LengthUnitConverter.Convert(element.AttributeAsInt("cx"), LengthUnit.Emu, LengthUnit.Point);
						childLayout.Height = LengthUnitConverter.Convert(element.AttributeAsInt("cy"), LengthUnit.Emu, LengthUnit.Point);
						break;
				}
			}

			// With exactly one flip the rotation direction is mirrored, so flipH with rot 90
			// becomes 270; two flips or no rotation leave it unchanged.
			if (transform.FlipHorizontal != transform.FlipVertical && transform.Rotation != 0)
				transform.Rotation = 360.0 - transform.Rotation;

			return transform;
		}

		/// <summary>
		/// Dispatches on the element name; adjust values stay null unless an avLst child is read.
		/// </summary>
		private static ShapeType ReadGeometry(XElement geom,
			PreservedOpenXmlFragment preservationData,
			out IDictionary<string, double> adjustValues)
		{
			adjustValues = null;
			switch (geom.Name)
			{
				case "prstGeom": return ReadPresetGeometry(geom, preservationData, out adjustValues);
				case "custGeom": return ReadCustomGeometry(geom, preservationData, out adjustValues);
				default: return ShapeType.Custom;
			}
		}

		/// <summary>
		/// A preset unknown to DrawingMLConvert maps to Custom, and its name is preserved.
		/// </summary>
		private static ShapeType ReadPresetGeometry(XElement prstGeom,
			PreservedOpenXmlFragment preservationData, out IDictionary<string, double> adjustValues)
		{
			adjustValues = null;

			var presetName = prstGeom["prst"];
			var shapeType = DrawingMLConvert.ToShapeType(presetName);

			if (shapeType == ShapeType.Custom)
				preservationData["spPr/prstGeom/prst"] = presetName;

			foreach (var element in prstGeom.Elements)
			{
				if (element.Name == "avLst") adjustValues = DrawingMLConvert.ReadShapeAdjustValues(element);
			}

			return shapeType;
		}

		/// <summary>
		/// Custom geometry is always reported as Custom; its children other than avLst are kept raw
		/// under "spPr/custGeom/" plus their name.
		/// </summary>
		private static ShapeType ReadCustomGeometry(XElement custGeom,
			PreservedOpenXmlFragment preservationData, out IDictionary<string, double> adjustValues)
		{
			adjustValues = null;

			foreach (var element in custGeom.Elements)
			{
				if (element.Name == "avLst") adjustValues = DrawingMLConvert.ReadShapeAdjustValues(element);
				else preservationData["spPr/custGeom/" + element.Name] = element.Xml;
			}

			return ShapeType.Custom;
		}

		/// <summary>
		/// noFill and grpFill map to fixed brush types, and solidFill is parsed for a color; other
		/// fills are only kept as preserved XML, or null when preservation is off.
		/// </summary>
		private RalsaLin.Office.Document.Drawing.Brush ReadFill(XElement fill)
		{
			switch (fill.Name)
			{
				case "noFill": return new RalsaLin.Office.Document.Drawing.Brush(BrushType.Empty);
				case "grpFill": return new RalsaLin.Office.Document.Drawing.Brush(BrushType.GroupFill);
				case "solidFill":
					// The fill XML is captured first so that it can be re-parsed and, if no color
					// is recognized, preserved whole.
					var xml = fill.Xml;
					SolidColorBrush solidFill = null;
					XElement.Root(xml, e => solidFill = ReadSolidFill(e));

					if (solidFill != null) return solidFill;
					if (!context.PreserveUnsupportedFeatures) return null;
					return new PreservedBrush { Tag = CreatePreservedFragment(xml) };
				default:
					if (context.PreserveUnsupportedFeatures)
					{
						var name = fill.Name;
						var fillXml = fill.Xml;

						// For blipFill, the XML is also passed to
						// context.UnsupportPreservedRelationships before being preserved.
						if (name == "blipFill")
							context.UnsupportPreservedRelationships(fillXml);

						return new PreservedBrush { Tag = CreatePreservedFragment(fillXml) };
					}
					return null;
			}
		}

		/// <summary>
		/// The first child that ReadColor recognizes gives the color. When no child is recognized
		/// the result is null, so ReadFill can fall back.
		/// </summary>
		private SolidColorBrush ReadSolidFill(XElement solidFill)
		{
			Color? color = null;

			foreach (var element in solidFill.Elements)
				if ((color = ReadColor(element, context.ThemeColors)) != null) break;

			return !color.HasValue ? null : new SolidColorBrush { Color = color.Value };
		}

		/// <summary>
		/// Groups the pen with the line-end settings so that one ln read fills all three shape
		/// properties.
		/// </summary>
		private class Outline
		{
			public Pen Pen { get; set; }
			public LineEndProperties HeadEnd { get; set; }
			public LineEndProperties TailEnd { get; set; }
		}

		private Outline ReadOutline(XElement ln)
		{
			// The pen starts with round joins; join children are not read here and end up in
			// preservation.
			var outline = new Outline { Pen = new Pen { RoundLineJoin = true } };
			PreservedOpenXmlFragment preservation = CreatePreservedFragment();

			foreach (var attribute in ln.Attributes)
			{
				switch (attribute.Key)
				{
					// The width in EMU goes through DrawingMLConvert.ToPoint; an unparsable value
					// leaves the pen's default width.
					case "w":

						if (ValueConvert.TryParse(attribute.Value, out int width))
							outline.Pen.Width = DrawingMLConvert.ToPoint(width);

						break;
					case "cmpd":
						outline.Pen.CompoundType = DrawingMLConvert.ToPenCompoundType(attribute.Value);
						break;

					default: preservation["attribute/" + attribute.Key] = attribute.Value; break;
				}
			}

			foreach (var element in ln.Elements)
			{
				switch (element.Name)
				{
					// Fill
					case "noFill": goto case "gradFill";
					// noFill and solidFill jump to the shared gradFill/pattFill body. A null brush
					// (unsupported and not preserved) keeps the pen's existing fill.
					case "solidFill": goto case "gradFill";
					case "gradFill":
					case "pattFill": RalsaLin.Office.Document.Drawing.Brush brush = ReadFill(element);
						if (brush == null) break;
						outline.Pen.Fill = brush;
						break;

					case "headEnd": outline.HeadEnd = ReadLineEndProperties(element); break;
					case "tailEnd": outline.TailEnd = ReadLineEndProperties(element); break;
					default: preservation[element.Name] = element.Xml; break;
				}
			}


			// The fragment is built either way but attached only when preservation is enabled.
			if (context.PreserveUnsupportedFeatures)
				outline.Pen.Tag = preservation;

			return outline;
		}

		/// <summary>
		/// Maps len, w and type through DrawingMLConvert.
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

		/// <summary>
		/// Public and static. An element name other than the four color kinds yields null, which
		/// ReadSolidFill uses to move on to the next child.
		/// </summary>
		public static Color? ReadColor(XElement item, IDictionary<string, Color> themeColors)
		{
			switch (item.Name)
			{
				case "srgbClr": return ReadRgbHexColor(item);
				case "prstClr": return ReadPresetColor(item);
				case "schemeClr": return ReadThemeColor(item, themeColors);
				case "sysClr": return ReadSystemColor(item);
				default: return null;
			}
		}

		/// <summary>
		/// Reads the RGB hex color.
		/// </summary>
		/// <param name="srgbClr">The SRGB CLR.</param>
		/// <returns>A <see cref="Color"/>.</returns>
		private static Color ReadRgbHexColor(XElement srgbClr)
		{
			// Read main color for prstClr
			Color mainColor = OpenXmlConvert.ToColor(srgbClr["val"]);
			// Read transform for prstClr
			return ReadColorTransforms(srgbClr.Elements, mainColor);
		}

		/// <summary>
		/// Reads the preset color.
		/// </summary>
		/// <param name="prstClr">The PRST CLR.</param>
		/// <returns>A <see cref="Color"/>.</returns>
		private static Color ReadPresetColor(XElement prstClr)
		{
			// Read main color for prstClr
			Color mainColor = DrawingMLConvert.FromPresetColor(prstClr["val"]);
			// Read transform for prstClr
			return ReadColorTransforms(prstClr.Elements, mainColor);
		}

		/// <summary>
		/// Read Scheme Color
		/// </summary>
		/// <param name="schemeClr">Scheme color</param>
		/// <param name="themeColors">Collection of theme colors.</param>
		/// <returns>Returns an instance of <see cref="Color"/>.</returns>
		private static Color ReadThemeColor(XElement schemeClr, IDictionary<string, Color> themeColors)
		{
			// Read main color for themeColors
			var name = schemeClr["val"];

			// When the theme passed in lacks the name, the built-in DrawingMLConvert table
			// supplies it, and the auto check below is skipped.
			Color mainColor;
			// default value for themeColors
			if (themeColors == null || !themeColors.TryGetValue(name, out mainColor))
				mainColor = DrawingMLConvert.themeColors[name];
			// Default case we have to mimic Word behavior
			else if (mainColor.IsAuto)
			{
				// Word behavior force Light1 to White while Text1 is forced to black even
				// if associated color value are different
				switch (name)
				{
					case "tx1": mainColor = Color.Black; break;

					case "lt1": mainColor = Color.White; break;
				}
			}

			// Read transform for themeColors
			return ReadColorTransforms(schemeClr.Elements, mainColor);
		}

		/// <summary>
		/// windowText gives Black regardless of lastClr; other system colors use lastClr and give
		/// Color.Empty when it is missing.
		/// </summary>
		private static Color ReadSystemColor(XElement sysClr)
		{
			if (sysClr["val"] == "windowText") return Color.Black;

			var color = sysClr["lastClr"];
			if (color == null) return Color.Empty;
			return OpenXmlConvert.ToColor(color);
		}

		/// <summary>
		/// Reads the color transforms.
		/// </summary>
		/// <param name="colorTransforms">The color transforms.</param>
		/// <param name="color">The color.</param>
		/// <returns>A <see cref="Color"/>.</returns>
		private static Color ReadColorTransforms(XEnumerable colorTransforms, Color color)
		{
			// Transforms apply in document order, each working on the previous result. For
			// example, luminance 0.4 with lumMod 0.75 gives 0.3, and a following lumOff 0.2 gives
			// 0.5. Names other than alpha, lumMod and lumOff are passed over.
			foreach (var item in colorTransforms)
			{
				switch (item.Name)
				{
					// Make color opacity (also see fill.opacity in VAML)
					case "alpha":
						// The opacity factor is scaled to a byte: 0.5 gives 127.5, which
						// Math.Round's default round-to-even turns into 128.
						color = new Color((byte)Math.Round(OpenXmlConvert.FromPercent(item["val"], 100000) * 255),
							color);
						break;

					// HSL (1/2)
					case "lumMod":
						double hue;
						double saturation;
						double luminance;
						color.GetHueSaturationLuminance(out hue, out saturation, out luminance);

						luminance *= OpenXmlConvert.FromPercent(item["val"], 100000);
						// Clamped to the 0..1 range, so a lumMod factor above 1 cannot push
						// luminance past white.
						luminance = Math.Max(Math.Min(luminance, 1), 0);

						color = Color.FromHueSaturationLuminance(hue, saturation, luminance);
						break;

					// HSL (2/2)
					case "lumOff":
						color.GetHueSaturationLuminance(out hue, out saturation, out luminance);

						luminance += OpenXmlConvert.FromPercent(item["val"], 100000);
						luminance = Math.Max(Math.Min(luminance, 1), 0);

						color = Color.FromHueSaturationLuminance(hue, saturation, luminance);
						break;
				}
			}

			return color;
		}

		/// <summary>
		/// Copies what the property readers left in state onto the shape; a null shape does
		/// nothing. Afterwards the adjust values are never null, and the fill or outline replaces
		/// the shape's own only when one was read.
		/// </summary>
		private static void SetShapeProperties(Shape shape, State state)
		{
			if (shape == null) return;

			if (state.shapeType.HasValue)
				shape.SetShapeTypeUnsafe(state.shapeType.Value);

			shape.AdjustValues = state.adjustValues ?? new Dictionary<string, double>();

			if (state.fill != null) shape.Fill = state.fill;

			if (state.outline != null)
			{
				shape.Outline = state.outline.Pen;
				shape.HeadEnd = state.outline.HeadEnd;
				shape.TailEnd = state.outline.TailEnd;
			}
		}

		/// <summary>
		/// Builds a group from wgp or a nested grpSp. Its cNvPr and grpSpPr are read into the given
		/// state, while each member goes through ReadDrawingAsPartOfGroup with a state of its own,
		/// so member properties never reach the group.
		/// </summary>
		private Group ReadGroup(XElement groupElement, State state)
		{
			var group = new Group(context.Document);
			DrawingMetadata metadata = null;

			foreach (var element in groupElement.Elements)
			{
				switch (element.Name)
				{
					case "cNvPr": metadata = ReadNonVisualDrawingProperties(element, state); break;
					case "grpSpPr": ReadGroupShapeProperties(element, state); break;
					// graphicFrame and contentPart are handed on too, but ReadDrawingAsPartOfGroup
					// has no case for them, so they come back as preserved elements or null.
					case "grpSp": goto case "contentPart";
					case "wsp": goto case "contentPart";
					case "pic": goto case "contentPart";
					case "chart": goto case "contentPart";
					case "graphicFrame": goto case "contentPart";
					case "contentPart": var drawingElement = ReadDrawingAsPartOfGroup(element);
						if (drawingElement != null)
							group.DrawingsInternal.Add(drawingElement);
						break;
				}
			}

			if (metadata != null) group.Metadata = metadata;
			// Child offset and extent from grpSpPr; null when the group's xfrm had no chOff or
			// chExt.
			group.DrawingsInternal.LayoutData = state.transformChildLayout;
			if (state.fill != null) group.Fill = state.fill;
			return group;
		}

		/// <summary>
		/// The element is captured as XML and re-parsed, so that it can be kept whole when it
		/// cannot be read.
		/// </summary>
		private DrawingElement ReadDrawingAsPartOfGroup(XElement element)
		{
			var xml = element.Xml;
			DrawingElement drawingElement = null;

			XElement.Root(xml, e =>
			{
				// A fresh State for each member keeps one member's transform, fill or hyperlink
				// from carrying over to the next.
				var state = new State();

				switch (e.Name)
				{
					case "grpSp": drawingElement = ReadGroup(e, state); break;
					case "wsp": drawingElement = ReadShape(e, state); break;
					case "pic": drawingElement = ReadPicture(e, state); break;
					case "chart": drawingElement = ReadChart(e); break;
				}

				if (drawingElement != null)
				{
					// A member with an xfrm gets a floating layout at its offset and extent in
					// points, anchored to the top-left corner; without an xfrm, its layout is left
					// as the reader set it.
					if (state.transformLayout != null)
					{
						drawingElement.Layout = new FloatingLayout(
							// Offset X/Y
							new HorizontalPosition(state.transformLayout.Left,
								LengthUnit.Point, HorizontalPositionAnchor.TopLeftCorner),
							new VerticalPosition(state.transformLayout.Top,
								LengthUnit.Point, VerticalPositionAnchor.TopLeftCorner),
							new Size(state.transformLayout.Width, state.transformLayout.Height, LengthUnit.Point));
						drawingElement.Layout.Transform = state.transform;
					}

					if (context.PreserveUnsupportedFeatures)
						drawingElement.Tag = state.preservationData;
				}
				else if (context.PreserveUnsupportedFeatures)
					drawingElement = new PreservedDrawingElement(context.Document) { Tag = xml };
			});

			return drawingElement;
		}

		/// <summary>
		/// The id attribute is a relationship id passed to the context, which loads the chart; a
		/// null result leaves no drawing.
		/// </summary>
		private Chart ReadChart(XElement chartElement)
		{
			return context.ReadExcelChart(chartElement["id"]);
		}

		/// <summary>
		/// All fragments use DrawingMLConvert.PreservationKey as their key.
		/// </summary>
		private static PreservedOpenXmlFragment CreatePreservedFragment()
		{
			return new PreservedOpenXmlFragment(DrawingMLConvert.PreservationKey);
		}

		/// <summary>
		/// Variant that holds a whole XML string as its single entry, used for fills that are
		/// preserved rather than parsed.
		/// </summary>
		private static PreservedOpenXmlFragment CreatePreservedFragment(string xml)
		{
			return new PreservedOpenXmlFragment(DrawingMLConvert.PreservationKey) { [String.Empty] = xml };
		}
	}
}
