/*
 * Reads a VML pict element into the drawing model. Read builds a reader around the context and
 * hands the element to ReadPict, which picks the last rect, shape, roundrect or group child. A
 * group is refused, the others become a Shape, or a ShapeTextBox when a textbox is present, and a
 * pict with none of them is preserved as XML text. One State per pict collects fill, stroke,
 * visibility and preservation settings: attributes are stored first, then stroke and fill children
 * overwrite them before the shape is built. Layout comes from the style attribute, read through
 * VmlConvert in points.
 */
namespace RalsaLin.Office.Document.OpenXml.Drawing
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Runtime.CompilerServices;
    using System.Text;
    using External.OpenXml;
    using External.Xml;
    using RalsaLin.Office.Document;
    using RalsaLin.Office.Document.Drawing;
    using Brush = RalsaLin.Office.Document.Drawing.Brush;
    using Color = RalsaLin.Office.Document.Drawing.Color;
    using Format = RalsaLin.Office.Document.Format;
    using Point = RalsaLin.Office.Document.Drawing.Point;
    using RunExtensions = RalsaLin.Office.Document.OpenXml.Format.RunExtensions;
    using Size = RalsaLin.Office.Document.Drawing.Size;

    /// <summary>
    /// Reader for <strong>pict</strong> element.<para/>
    /// See also <strong>CT_Pict</strong> in <strong>sml.xsd</strong>.
    /// </summary>
    internal sealed partial class VmlReader : DrawingReader
    {
        /// <summary>
        /// Each call uses a new reader, so the only thing carried from one pict to the next is what
        /// the context itself stores.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static DrawingElement Read(XElement pict, IDrawingReaderContext context)
        {
            return new VmlReader(context).ReadPict(pict);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private DrawingElement ReadPict(XElement pict)
        {
            // The state's preservation data is used for all nested components and can be reused for all other preserved components.
            var state = new State();

            XElement group = null;

            // Only these four element names count; when several appear the later one replaces the
            // earlier, so a pict holding a rect followed by a shape reads the shape.
            foreach (var e in pict.Elements())
                switch (e.Name.LocalName)
                {
                    case "rect":
                    case "group":
                    case "shape":
                    case "roundrect":
                        group = e; // the last is selected
                        break;
                }

            if (group != null)
                switch (group.Name.LocalName)
                {
                    case "group":
                        // A group throws NotSupportedException instead of being kept as a
                        // preserved fragment.
                        throw new NotSupportedException();
                    case "rect":
                    case "shape":
                    case "roundrect":
                        return this.ReadShape(group, state);
                }

            // With no recognized shape child, the whole pict markup is kept as its XML text in a
            // PreservedOpenXmlFragment.
            return VmlReader.CreatePreservedFragment(pict.ToString());
        }

        /// <summary>
        /// Only the first shapetype with an id sets Context.ObjectType; later ones, and one without
        /// an id, leave it as it is.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ReadShapetype(XElement shapetype)
        {
            var id = shapetype.Attribute("id")?.Value;

            if (id != null && this.Context.ObjectType == null)
            {
                this.Context.ObjectType = new ObjectType(id);

                this.InitializeShapeType(this.Context.ObjectType, new Dictionary<string, double>());
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private Shape ReadShape(XElement shape, State state)
        {
            // Shapes without an id get one generated with the "_x0000_s" prefix; this id is the
            // key for the stored path statement below.
            var id = shape.Attribute("id")?.Value;
            var idString = id ?? IdGenerator.NextId("_x0000_s", this.Context);

            // A missing type attribute reads as "#_x0000_t4"; the type string decides whether the
            // shape is closed or open and, further down, its ShapeType.
            var typeString = shape.Attribute("type")?.Value ?? "#_x0000_t4";

            var isShapeClosed = VmlConvert.IsShapeClosed(typeString);

            var fillString = shape.Attribute("fillcolor")?.Value;
            var strokeString = shape.Attribute("strokecolor")?.Value;
            var fillColor = fillString == null ? Color.White : VmlConvert.ToColor(fillString, Color.White);
            var strokeColor = strokeString == null ? Color.Black : VmlConvert.ToColor(strokeString, Color.Black);

            var strokeWeightString = shape.Attribute("strokeweight")?.Value;
            // Without a strokeweight attribute the weight is 0.75 pt; a bare number is read as
            // points.
            var strokeWeight = VmlConvert.ToPoint(strokeWeightString, 0.75); // 0,75pt: LibreOffice

            var fillOnString = shape.Attribute("filled")?.Value;
            // Open shapes are never filled and always stroked; closed shapes are filled and
            // stroked unless the attribute is exactly "f".
            var fillOn = isShapeClosed && fillOnString != "f";
            var strokeOnString = shape.Attribute("stroked")?.Value;
            var strokeOn = !isShapeClosed || strokeOnString != "f";

            // Only the first fill child counts: the result is its opacity, or null when that child
            // has none, even if a later fill child sets one.
            var fillOpacity = shape.Elements(WordprocessingMLNamespace + "fill")
                .Select(f => f.Attribute("opacity")?.Value)
                .Select(o => o == null ? (byte?)null : VmlConvert.ToOpacity(o))
                .FirstOrDefault();

            // These attribute values go into State first so that the stroke and fill children read
            // next can overwrite them.
            state.fillOn = fillOn;
            state.strokeOn = strokeOn;
            state.fillColor = state.fillColor.G > 0 ? fillColor : Color.White;
            state.strokeColor = state.strokeColor.G > 0 ? strokeColor : Color.White;
            state.strokeWeight = strokeWeight;
            state.fillOpacity = fillOpacity;

            var format = new Format();
            var stroke = shape.Element(WordprocessingMLNamespace + "stroke");

            // The stroke child overwrites State's stroke on, weight and color; a child without a
            // color attribute sets the stroke color to White even when strokecolor was given.
            if (stroke != null)
            {
                var pen = this.ReadLineStrokeSettings(stroke, state);
            }

            var fill = shape.Element(WordprocessingMLNamespace + "fill");
            // The fill child likewise overwrites fill on, opacity and color; an absent opacity
            // becomes 255 and an absent color becomes White.
            var brush = fill != null ? this.ReadShapeFillProperties(fill, state) : null;

            var styleAttribute = shape.Attribute("style")?.Value;

            string preservedStyle;
            var layout = VmlReader.ReadStyleAttribute(
                styleAttribute,
                state,
                default(Point),
                default(Size),
                isShapeClosed,
                out preservedStyle);

            var rotation = 0d;

            var anchorlock = shape.Element(WordprocessingMLNamespace + "anchorlock");
            var anchor = new Anchor();

            if (anchorlock != null)
            {
                anchor.IsLocked = true;
            }

            if (isShapeClosed)
            {
                var statement = shape.Element(WordprocessingMLNamespace + "path")
                    ?.Attribute("v")?.Value;

                if (statement != null)
                {
                    // A later shape with the same id replaces the path statement stored under it.
                    this.Context.PathStatements[idString] = statement;
                }
            }
            else
            {
                // Line package definition

                layout = layout
                    .With(Unit.Pt, l => l.Left, l => l.Width)
                    .With(Unit.Pt, l => l.Top, l => l.Height);
            }

            // Throws NotSupportedException for any type other than the three references VmlConvert
            // maps.
            var shapetype = VmlConvert.ToShapeType(typeString);

            string opacity = null;

            var wrap = state.wrap;

            // Built from State, so stroke and fill child values win over the attributes read
            // earlier; rotation stays 0, and flip, opacity and gradient stay null.
            var shapeResult = new Shape(
                shapetype,
                layout,
                state.fillColor,
                state.strokeColor,
                state.strokeWeight,
                null, // gradient fill
                anchor,
                rotation,
                null, // flip
                opacity,
                wrap,
                state.preservationData);

            shapeResult.FormatSettings = format;

            var textbox = shape.Element(WordprocessingMLNamespace + "textbox");

            // With a textbox, the plain shape is wrapped and returned as a ShapeTextBox whose
            // TextBox holds the text and the shape style's non-layout properties.
            if (textbox != null)
            {
                var result = new ShapeTextBox(shapeResult, null);
                var textBoxContent = this.ReadTextBox(textbox, state);

                if (styleAttribute != null)
                {
                    var textboxStyle = VmlReader.ReadTextBoxStyleAttribute(styleAttribute, state);

                    if (textboxStyle != null)
                    {
                        textBoxContent.Style = textboxStyle;
                    }
                }

                result.TextBox = textBoxContent;

                return result;
            }

            return shapeResult;
        }

        /// <summary>
        /// Turns a style attribute into a Dimension in points, and returns through preservedStyle
        /// the positioning and wrap properties in the listed set as "name:value;" text. A null
        /// style gives an empty Dimension and a null preservedStyle; a style without listed
        /// properties gives an empty string. Visibility off sets state.hidden, and a z-index that
        /// is neither "auto" nor an integer makes parsing throw.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static Layout ReadStyleAttribute(
            string style,
            State state,
            Point position,
            Size size,
            bool isShapeClosed,
            out string preservedStyle)
        {
            const double Zero = 0;

            var x = position.X;
            var y = position.Y;
            var w = size.Width;
            var h = size.Height;

            Dimension dimension = null;
            bool hasY = false, hasWidth = false, hasHeight = false;

            Dictionary<string, string> newStyle = null;
            StringBuilder styleBuilder = null;

            if (style != null)
            {
                newStyle = new Dictionary<string, string>();

                // A null builder lets GetStyleProperties allocate its own.
                foreach (var pair in VmlConvert.GetStyleProperties(style, styleBuilder))
                {
                    var name = pair.Key.Trim();
                    var value = pair.Value.Trim();

                    switch (name)
                    {
                        case "margin-left":
                            {
                                // margin-left starts a new Dimension and re-applies any top, width
                                // or height already read, so their order in the style does not
                                // matter. Example: "margin-top:5pt;margin-left:10pt" ends with x
                                // 10 and y 5.
                                x = VmlConvert.ToPoint(value, x);
                                dimension = new Dimension(Unit.Pt, x: x);
                                if (hasY) dimension = dimension.WithY(Unit.Pt, y);
                                if (hasWidth) dimension = dimension.WithWidth(Unit.Pt, w);
                                if (hasHeight) dimension = dimension.WithHeight(Unit.Pt, h);
                                continue;
                            }

                        case "margin-top":
                            {
                                y = VmlConvert.ToPoint(value, y);
                                dimension = (dimension ?? new Dimension()).WithY(Unit.Pt, y);
                                hasY = true;
                                continue;
                            }

                        case "width":
                            {
                                // Open shapes get zero width and height whatever the style says.
                                w = isShapeClosed ? VmlConvert.ToPoint(value, w) : Zero;
                                dimension = (dimension ?? new Dimension()).WithWidth(Unit.Pt, w);
                                hasWidth = true;
                                continue;
                            }

                        case "height":
                            {
                                h = isShapeClosed ? VmlConvert.ToPoint(value, h) : Zero;
                                dimension = (dimension ?? new Dimension()).WithHeight(Unit.Pt, h);
                                hasHeight = true;
                                continue;
                            }

                        case "visibility":
                            {
                                if (Constants.Visibility.Off == value)
                                    state.hidden = true;

                                break;
                            }

                        case "border-top-width":
                        case "border-right-width":
                        case "border-bottom-width":
                        case "border-left-width":
                            {
                                position = new Point(
                                    name == "border-left-width" ? position.X + VmlConvert.ToPoint(value, 0) : position.X,
                                    name == "border-top-width" ? position.Y + VmlConvert.ToPoint(value, 0) : position.Y);
                                continue;
                            }
                        case "z-index":
                            {
                                VmlConvert.ToZIndex(value);

                                break;
                            }
                        case "position":
                        case "mso-wrap-style":
                        case "mso-position-horizontal":
                        case "mso-position-horizontal-relative":
                        case "mso-position-vertical":
                        case "mso-position-vertical-relative":
                        case "position-vertical":
                        case "position-vertical-relative":
                        case "flip":
                        case "rotation":
                        case "mso-wrap-distance-left":
                        case "mso-wrap-distance-right":
                        case "mso-wrap-distance-top":
                        case "mso-wrap-distance-bottom":
                        case "mso-width-percent":
                        case "mso-height-percent":
                            {
                                // A later duplicate of a name replaces the earlier value.
                                newStyle[name] = value;
                                continue;
                            }

                        default:
                            // Other properties, such as colors or fonts, are neither applied nor
                            // kept in preservedStyle; ReadTextBoxStyleAttribute recovers them from
                            // the original style.
                            continue;
                    }
                }
            }

            // Each kept property becomes one "name:value;" entry.
            preservedStyle = newStyle == null
                ? null
                : string.Concat(newStyle.Select(p => p.Key + ":" + p.Value + ";"));

            return dimension ?? new Dimension();
        }

        /// <summary>
        /// Fill is on unless the on attribute is exactly "f". Each o:colors child with a value is
        /// passed to ReadColorsValue together with the fill's color, color2 and opacity2 text.
        /// Returns a SolidFill of the fully opaque fill color with the separate opacity, or null
        /// when fill is off.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private Brush ReadShapeFillProperties(
            XElement fill,
            State state)
        {
            var color = fill.Attribute("color")?.Value;
            var color2 = fill.Attribute("color2")?.Value;
            var opacity = fill.Attribute("opacity")?.Value;
            var on = fill.Attribute("on")?.Value;
            var opacity2 = fill.Attribute("opacity2")?.Value;

            state.fillOn = on != "f";
            state.fillOpacity = VmlConvert.ToOpacity(opacity);

            state.fillColor = VmlConvert.ToColor(color, Color.White);

            var colors = fill.Elements(OfficeDocumentNamespace + "colors");

            foreach (var c in colors)
            {
                var colorsValue = c.Attribute("value")?.Value;

                if (colorsValue != null)
                {
                    this.ReadColorsValue(colorsValue, color, color2, opacity2, state.fillOpacity);
                }
            }

            return state.fillOn ? new RalsaLin.Office.Document.Drawing.SolidFill(
                state.fillColor.WithOpacity(byte.MaxValue),
                state.fillOpacity.Value) : null;
        }

        /// <summary>
        /// Stroke is on unless the on attribute is exactly "f"; the weight defaults to 0.75 pt and
        /// the color to White. Returns a Pen with the opaque color and that weight, or null when
        /// stroke is off.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private Pen ReadLineStrokeSettings(
            XElement stroke,
            State state)
        {
            var on = stroke.Attribute("on")?.Value;
            var color = stroke.Attribute("color")?.Value;

            state.strokeOn = on != "f";
            state.strokeWeight = VmlConvert.ToPoint(stroke.Attribute("weight")?.Value, 0.75);

            state.strokeColor = VmlConvert.ToColor(color, Color.White);

            var width = state.strokeWeight;

            return state.strokeOn
                ? new Pen(
                    state.strokeColor.WithOpacity(byte.MaxValue),
                    width)
                : null;
        }

        /// <summary>
        /// A styled textbox gets a layout from its style, read as a closed shape so width and
        /// height count, and that layout's font family and size fill the format where it has none.
        /// Each paragraph of txbxContent goes to the context's text reader, and any child other
        /// than a paragraph throws NotSupportedException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private TextBox ReadTextBox(XElement textbox, State state)
        {
            TextBox result;

            var format = new Format();

            var style = textbox.Attribute("style")?.Value;

            if (style != null)
            {
                var layout = VmlReader.ReadStyleAttribute(style, state, default(Point), default(Size), true, out var preservedLayout);

                result = new TextBox(layout, state.preservationData);

                if (format.FontFamily == null)
                {
                    format.FontFamily = layout.FontFamily;
                }

                if (format.FontSize == null)
                {
                    format.FontSize = layout.FontSize;
                }
            }
            else
            {
                result = new TextBox(null, state.preservationData);
            }

            var layoutText = this.Context.CreateTextReader();

            foreach (var e in textbox.Element(WordprocessingMLNamespace + "txbxContent").Elements())
            {
                switch (e.Name.LocalName)
                {
                    case "p":
                        {
                            var rElement = e.Element(WordprocessingMLNamespace + "r");

                            // Only the first run of a paragraph is inspected, and only its run
                            // properties without an rStyle are merged into the format.
                            if (rElement != null)
                                foreach (var rPr in rElement.Elements(
                                    WordprocessingMLNamespace + "rPr"))
                            {
                                var rStyle = rPr.Element(WordprocessingMLNamespace + "rStyle")?.Attribute(WordprocessingMLNamespace + "val").Value;

                                if (rStyle == null)
                                {
                                    format = RunExtensions.ReadRunProperties(this.Context, rPr, format);
                                }
                            }

                            layoutText.ReadNextText(e);
                            break;
                        }
                    default:
                        throw new NotSupportedException();
                }
            }

            return result;
        }

        /// <summary>
        /// The relationship id in the relationship namespace is resolved through the main document
        /// part, and that part's URI string becomes the picture's resource id.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private Picture ReadImageData(XElement imagedata, State state)
        {
            var id = imagedata.Attribute(OfficeDocumentRelationship.Namespace + "id")?.Value;

            var result = new Picture
            {
                ResourceId = this.Document.MainDocumentPart.GetPartById(id).Uri.OriginalString,
                Height = state.strokeWeight,
                Width = state.strokeWeight
            };

            return result;
        }

        /// <summary>
        /// Applies each wrap attribute that is present to the layout and returns the result; absent
        /// attributes leave it untouched. Anchors and side go through the strict VmlConvert
        /// parsers, and distances are lengths read as points.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static Layout ReadTextWrapping(XElement wrap, Layout layout)
        {
            var anchorx = wrap.Attribute("anchorx")?.Value;
            var anchory = wrap.Attribute("anchory")?.Value;
            var xCharPosition = double.Parse(wrap.Attribute("x-char-pos")?.Value ?? "0", System.Globalization.CultureInfo.InvariantCulture);
            var yLinePosition = double.Parse(wrap.Attribute("y-line-pos")?.Value ?? "0", System.Globalization.CultureInfo.InvariantCulture);
            var side = wrap.Attribute("side")?.Value;
            var distb = wrap.Attribute("distb")?.Value;
            var distl = wrap.Attribute("distl")?.Value;
            var distr = wrap.Attribute("distr")?.Value;
            var distt = wrap.Attribute("distt")?.Value;

            if (anchorx != null)
            {
                layout = layout.WithHorizontalPositionAnchor(VmlConvert.ToHorizontalPositionAnchor(anchorx));
            }

            if (anchory != null)
            {
                layout = layout.WithVerticalPositionAnchor(VmlConvert.ToVerticalPositionAnchor(anchory));
            }

            if (side != null)
            {
                layout = layout.WithWrapTextType(VmlConvert.ToWrapTextType(side));
            }

            if (distt != null)
            {
                layout = layout.WithTextDistanceTop(VmlConvert.ToPoint(distt, 0));
            }
            if (distb != null)
            {
                layout = layout.WithTextDistanceBottom(VmlConvert.ToPoint(distb, 0));
            }
            if (distl != null)
            {
                layout = layout.WithTextDistanceLeft(VmlConvert.ToPoint(distl, 0));
            }
            if (distr != null)
            {
                layout = layout.WithTextDistanceRight(VmlConvert.ToPoint(distr, 0));
            }

            // x-char-pos and y-line-pos are applied only when their magnitude reaches the
            // floating-point tolerance, so a missing or zero value leaves the position as it was.
            if (Math.Abs(xCharPosition) >= Constants.FloatingPointTolerance)
            {
                layout = layout.WithPositionX(PointValue.FromPoint(xCharPosition));
            }

            if (Math.Abs(yLinePosition) >= Constants.FloatingPointTolerance)
            {
                layout = layout.WithPositionY(PointValue.FromPoint(yLinePosition));
            }

            return layout;
        }

        /// <summary>
        /// Returns the style's properties other than the positioning and wrap properties that
        /// ReadStyleAttribute keeps. Example: "position:absolute;width:10pt;color:red" keeps
        /// "position:absolute;", so the result is "width:10pt;color:red;". When the kept text is at
        /// least as long as the style, the style is returned unchanged. Like ReadStyleAttribute,
        /// the call can also update state, such as hidden.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        private static string ReadTextBoxStyleAttribute(string style, State state)
        {
            var formatStyles = style;

            var layout = VmlReader.ReadStyleAttribute(style, state, default(Point), default(Size), true, out var preservedFormatStyles);

            var textboxStyleLength = style.Length - preservedFormatStyles.Length;

            if (textboxStyleLength > 0)
            {
                // Keeps every style property whose name is not among the kept layout properties.
                var keptNames = new HashSet<string>(VmlConvert.GetStyleProperties(preservedFormatStyles, default(StringBuilder))
                    .Select(p => p.Key.Trim()));

                formatStyles = string.Concat(VmlConvert.GetStyleProperties(style, default(StringBuilder))
                    .Where(p => !keptNames.Contains(p.Key.Trim()))
                    .Select(p => p.Key.Trim() + ":" + p.Value.Trim() + ";"));
            }

            return formatStyles;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        private static PreservedOpenXmlFragment CreatePreservedFragment()
        {
            return new PreservedOpenXmlFragment();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        [System.Diagnostics.Contracts.Pure]
        private static PreservedOpenXmlFragment CreatePreservedFragment(string xml)
        {
            var preservedData = VmlReader.CreatePreservedFragment();
            preservedData.Xml = xml;

            return preservedData;
        }

        /// <summary>
        /// Mutable settings shared by the methods that read one pict. Fill and stroke colors start
        /// as White, and the one preservation fragment is handed to both the shape and its text
        /// box.
        /// </summary>
        private sealed class State
        {
            public readonly PreservedOpenXmlFragment preservationData = VmlReader.CreatePreservedFragment();

            public IDictionary<string, double> adjustValues = new Dictionary<string, double>();
            public bool fillOn;
            public bool strokeOn;
            public Color fillColor = Color.White;
            public Color strokeColor = Color.White;
            public double strokeWeight;
            public byte? fillOpacity;
            public bool hidden;

            public bool? wrap;
            public double textBoxRotation;
            public Padding? internalMargin;
            public VerticalAlignment? verticalAlignment;
            public bool? resizeShapeToFitText;
        }
    }
}
