/*
 * Parses an ODF graphic style into an OdtGraphicStyle and registers it in the reader context.
 * ReadGraphicsStyle walks the style's child elements and passes each style:graphic-properties
 * element to ReadGraphicProperties. That method maps the attributes it recognizes onto an
 * OdtGraphicProperties object, converting colors, lengths and position values through string
 * extension methods. Padding and text-wrap attributes are collected first and combined into one
 * Padding and one OdtTextWrapping only after the whole attribute list has been read, so their
 * order in the XML does not matter. The finished style becomes the default graphic style when no
 * name is given; otherwise it is stored under its name.
 */
using System.Collections.Generic;
using RalsaLin.Office.Document.OpenDocument.Models;
using RalsaLin.Office.Document.OpenDocument.Styles;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
    internal static class DrawingStyleReader
    {
        /// <summary>
        /// Walks every attribute of the current element once. Unknown keys are only reported
        /// through PrintSkippedAttributeInfo. A properties object is always returned, even when no
        /// attribute matched, and only the recognized members are set on it.
        /// </summary>
        private static OdtGraphicProperties ReadGraphicProperties(OdtXmlTextReader reader)
        {
            OdtGraphicProperties graphicProperties = new OdtGraphicProperties();
            // The shorthand fo:padding and the four side-specific values are held separately so
            // that a side attribute overrides the shorthand whichever of them appears first.
            double? paddingAll = null;
            double? paddingBottom = null;
            double? paddingLeft = null;
            double? paddingRight = null;
            double? paddingTop = null;
            // These flags record whether any attribute of a group was present. Without them,
            // FoPadding and TextWrapping would be set to empty values instead of staying unset
            // when the element has none of those attributes.
            bool isPaddingSet = false;
            string textWrap = null;
            string textRunThrough = null;
            bool? textWrapContour = null;
            string textWrapContourMode = null;
            bool isTextWrapping = false;

            foreach (KeyValuePair<string, string> attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "draw:auto-grow-height":
                        graphicProperties.DrawAutoGrowHeight = attribute.Value;
                        break;
                    case "draw:auto-grow-width":
                        graphicProperties.DrawAutoGrowWidth = attribute.Value;
                        break;
                    case "draw:fill-color":
                        graphicProperties.DrawFillColor = attribute.Value.ToColor();
                        break;
                    case "draw:fill-image-name":
                        graphicProperties.FillImageName = attribute.Value;
                        break;
                    case "draw:opacity":
                        graphicProperties.DrawOpacity = attribute.Value;
                        break;
                    case "draw:stroke":
                        graphicProperties.DrawStroke = attribute.Value;
                        break;
                    case "draw:textarea-horizontal-align":
                        graphicProperties.DrawTextareaHorizontalAlign = attribute.Value;
                        break;
                    case "draw:textarea-vertical-align":
                        graphicProperties.DrawTextareaVerticalAlign = attribute.Value;
                        break;
                    case "fo:background-color":
                        graphicProperties.FoBackgroundColor = attribute.Value.ToColor();
                        break;
                    case "fo:border":
                        // The single fo:border value is parsed with the Outside border type, so
                        // one border description covers the outer edges of the frame.
                        graphicProperties.FoBorder = OdtFoBorder.Parse(attribute.Value, LightWord.Settings.MultipleBorderTypes.Outside);
                        break;
                    case "fo:clip":
                        graphicProperties.FoClip = attribute.Value.ToPadding();
                        break;
                    case "fo:padding":
                        paddingAll = attribute.Value.ToPoint();
                        isPaddingSet = true;
                        break;
                    case "fo:padding-bottom":
                        paddingBottom = attribute.Value.ToPoint();
                        isPaddingSet = true;
                        break;
                    case "fo:padding-left":
                        paddingLeft = attribute.Value.ToPoint();
                        isPaddingSet = true;
                        break;
                    case "fo:padding-right":
                        paddingRight = attribute.Value.ToPoint();
                        isPaddingSet = true;
                        break;
                    case "fo:padding-top":
                        paddingTop = attribute.Value.ToPoint();
                        isPaddingSet = true;
                        break;
                    case "fo:wrap-option":
                        graphicProperties.FoWrapOption = attribute.Value;
                        break;
                    case "style:horizontal-pos":
                        graphicProperties.StyleHorizontalPos = attribute.Value.ToHorizontalPositionType();
                        break;
                    case "style:horizontal-rel":
                        graphicProperties.StyleHorizontalRel = attribute.Value.ToHorizontalPositionAnchor();
                        break;
                    case "style:vertical-pos":
                        graphicProperties.StyleVerticalPos = attribute.Value.ToVerticalPositionType();
                        break;
                    case "style:vertical-rel":
                        graphicProperties.StyleVerticalRel = attribute.Value.ToVerticalPositionAnchor();
                        break;
                    case "style:wrap":
                        textWrap = attribute.Value;
                        isTextWrapping = true;
                        break;
                    case "style:run-through":
                        textRunThrough = attribute.Value;
                        isTextWrapping = true;
                        break;
                    case "style:wrap-contour":
                        // bool.Parse accepts only "true" or "false", ignoring case and surrounding
                        // white space. Any other value throws FormatException, which is not caught
                        // here and leaves this method.
                        textWrapContour = bool.Parse(attribute.Value);
                        isTextWrapping = true;
                        break;
                    case "style:wrap-contour-mode":
                        textWrapContourMode = attribute.Value;
                        isTextWrapping = true;
                        break;
                    case "svg:stroke-width":
                        graphicProperties.SvgStrokeWidth = attribute.Value.ToPoint();
                        break;
                    case "svg:stroke-color":
                        graphicProperties.SvgStrokeColor = attribute.Value.ToColor();
                        break;
                    case "svg:stroke-opacity":
                        graphicProperties.SvgStrokeOpacity = attribute.Value.ToPoint();
                        break;
                    case "text:anchor-type":
                        graphicProperties.TextAnchorType = attribute.Value;
                        break;
                    default:
                        // Skipped attributes are only logged, and parsing carries on with the next
                        // attribute.
                        attribute.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            if (isPaddingSet)
            {
                // Each side falls back first to fo:padding and then to 0. Example:
                // fo:padding="0.1in" with fo:padding-left="0.2in" takes the left side from its own
                // attribute and top, right and bottom from the shorthand. With only fo:padding-top
                // set, the other three sides become 0.
                graphicProperties.FoPadding = new Padding(paddingLeft ?? paddingAll ?? 0, paddingTop ?? paddingAll ?? 0, paddingRight ?? paddingAll ?? 0, paddingBottom ?? paddingAll ?? 0);
            }
            if (isTextWrapping)
            {
                // Wrap attributes that were never set are passed as null, so OdtTextWrapping
                // receives only the values the element actually stated.
                graphicProperties.TextWrapping = new OdtTextWrapping(textWrap, textRunThrough, textWrapContour, textWrapContourMode);
            }

            return graphicProperties;
        }

        /// <summary>
        /// Builds a graphic style from the children of the current style element. When several
        /// style:graphic-properties children appear, the last one wins. When there are none, the
        /// style is built with null properties.
        /// </summary>
        public static OdtStyleBase ReadGraphicsStyle(OdtXmlTextReader reader, OdtReaderContext context, string name)
        {
            OdtGraphicProperties graphicProperties = null;
            foreach (string tag in reader.ReadChildren())
            {
                if (tag == "style:graphic-properties")
                    graphicProperties = ReadGraphicProperties(reader);
            }

            OdtGraphicStyle style = new OdtGraphicStyle(graphicProperties);
            // A null name marks the default style and replaces context.DefaultGraphicStyle. A
            // named style is added to context.GraphicStyles under that key, or overwrites an
            // existing entry. The assignment expression returns the same style object in both
            // cases.
            return name == null ? (context.DefaultGraphicStyle = style) : (context.GraphicStyles[name] = style);
        }
    }
}
