/*
 * Turns the attributes of a style:graphic-properties element into an OdtGraphicProperties object
 * and registers the resulting graphic style in the reader context. ReadGraphicsStyle walks the
 * children of a style element and hands the reader to ReadGraphicProperties whenever it sits on a
 * graphic-properties tag. Single attributes are converted and stored at once. The padding and wrap
 * attributes are buffered in locals and merged only after every attribute has been seen, so their
 * order in the XML does not matter. A named style goes into context.GraphicStyles, and an unnamed
 * one becomes context.DefaultGraphicStyle.
 */
using RalsaLin.Document.OpenDocument.Models;
using RalsaLin.Document.OpenDocument.Styles;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class DrawingStyleReader
    {
        /// <summary>
        /// Returns a new properties object on every call. Attributes it does not recognise are only
        /// logged through PrintSkippedAttributeInfo and leave no trace in the result.
        /// </summary>
        private static OdtGraphicProperties ReadGraphicProperties(OdtXmlTextReader reader)
        {
            var properties = new OdtGraphicProperties();

            // The shorthand and the four per-side values are kept apart so that a side-specific
            // value can override the shorthand, whichever attribute comes first.
            double? fo_padding_all = null;
            double? fo_padding_bottom = null;
            double? fo_padding_left = null;
            double? fo_padding_right = null;
            double? fo_padding_top = null;
            bool foPaddingIsPresent = false;

            // Set when any of the four wrap attributes appears, so TextWrapping stays null for
            // styles that mention none of them.
            bool styleWrapIsPresent = false;
            string style_wrap = null;
            string style_run_through = null;
            bool? style_wrap_contour = null;
            string style_wrap_contour_mode = null;

            foreach (var attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    // COMBINATION
                    case "fo:padding":
                        fo_padding_all = attribute.Value.ToPoint();
                        foPaddingIsPresent = true;
                        break;

                    case "fo:padding-bottom":
                        fo_padding_bottom = attribute.Value.ToPoint();
                        foPaddingIsPresent = true;
                        break;

                    case "fo:padding-left":
                        fo_padding_left = attribute.Value.ToPoint();
                        foPaddingIsPresent = true;
                        break;

                    case "fo:padding-right":
                        fo_padding_right = attribute.Value.ToPoint();
                        foPaddingIsPresent = true;
                        break;

                    case "fo:padding-top":
                        fo_padding_top = attribute.Value.ToPoint();
                        foPaddingIsPresent = true;
                        break;

                    case "style:wrap":
                        style_wrap = attribute.Value;
                        styleWrapIsPresent = true;
                        break;

                    case "style:run-through":
                        style_run_through = attribute.Value;
                        styleWrapIsPresent = true;
                        break;

                    case "style:wrap-contour":
                        // bool.Parse accepts only true or false, ignoring case and surrounding
                        // white space; any other value throws FormatException and aborts reading
                        // the style.
                        style_wrap_contour = bool.Parse(attribute.Value);
                        styleWrapIsPresent = true;
                        break;

                    case "style:wrap-contour-mode":
                        style_wrap_contour_mode = attribute.Value;
                        styleWrapIsPresent = true;
                        break;


                    // SINGLE
                    case "draw:auto-grow-height":
                        properties.DrawAutoGrowHeight = attribute.Value;
                        break;

                    case "draw:auto-grow-width":
                        properties.DrawAutoGrowWidth = attribute.Value;
                        break;

                    case "draw:fill-color":
                        properties.DrawFillColor = attribute.Value.ToColor();
                        break;

                    case "draw:fill-image-name":
                        properties.FillImageName = attribute.Value;
                        break;

                    case "draw:opacity":
                        properties.DrawOpacity = attribute.Value;
                        break;

                    case "draw:stroke":
                        properties.DrawStroke = attribute.Value;
                        break;

                    case "draw:textarea-horizontal-align":
                        properties.DrawTextareaHorizontalAlign = attribute.Value;
                        break;

                    case "draw:textarea-vertical-align":
                        properties.DrawTextareaVerticalAlign = attribute.Value;
                        break;

                    case "fo:background-color":
                        properties.FoBackgroundColor = attribute.Value.ToColor();
                        break;

                    case "fo:border":
                        properties.FoBorder = OdtFoBorder.Parse(attribute.Value, MultipleBorderTypes.Outside);
                        break;

                    case "fo:clip":
                        properties.FoClip = attribute.Value.ToPadding();
                        break;

                    case "fo:wrap-option":
                        properties.FoWrapOption = attribute.Value;
                        break;

                    case "style:horizontal-pos":
                        properties.StyleHorizontalPos = attribute.Value.ToHorizontalPositionType();
                        break;

                    case "style:horizontal-rel":
                        properties.StyleHorizontalRel = attribute.Value.ToHorizontalPositionAnchor();
                        break;

                    case "style:vertical-pos":
                        properties.StyleVerticalPos = attribute.Value.ToVerticalPositionType();
                        break;

                    case "style:vertical-rel":
                        properties.StyleVerticalRel = attribute.Value.ToVerticalPositionAnchor();
                        break;

                    case "svg:stroke-width":
                        properties.SvgStrokeWidth = attribute.Value.ToPoint();
                        break;

                    case "svg:stroke-color":
                        properties.SvgStrokeColor = attribute.Value.ToColor();
                        break;

                    case "svg:stroke-opacity":
                        properties.SvgStrokeOpacity = attribute.Value.ToPoint();
                        break;

                    case "text:anchor-type":
                        properties.TextAnchorType = attribute.Value;
                        break;

                    default:
                        OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);
                        break;
                }
            }

            // Each side takes its own value first, then the shorthand, then 0. Example: fo:padding
            // that ToPoint turns into 5 plus fo:padding-left that gives 8 yields left 8 and top,
            // right and bottom 5, while fo:padding-top alone sets top and leaves the other three
            // sides at 0.
            if (foPaddingIsPresent)
            {
                properties.FoPadding = new Padding(
                    fo_padding_left ?? fo_padding_all ?? 0,
                    fo_padding_top ?? fo_padding_all ?? 0,
                    fo_padding_right ?? fo_padding_all ?? 0,
                    fo_padding_bottom ?? fo_padding_all ?? 0);
            }

            if (styleWrapIsPresent)
            {
                // Any of the four values may still be null here, and OdtTextWrapping receives them
                // exactly as they were read.
                properties.TextWrapping = new OdtTextWrapping(style_wrap, style_run_through, style_wrap_contour, style_wrap_contour_mode);
            }

            return properties;
        }

        /// <summary>
        /// Reads the children of the current style element and builds an OdtGraphicStyle from them.
        /// If several graphic-properties children appear, the last one wins; if none appears, the
        /// style is built with null properties.
        /// </summary>
        public static OdtStyleBase ReadGraphicsStyle(OdtXmlTextReader reader, OdtReaderContext context, string name)
        {
            OdtGraphicProperties properties = null;

            foreach (var tag in reader.ReadChildren())
            {
                if (tag == "style:graphic-properties")
                {
                    properties = ReadGraphicProperties(reader);
                }
            }

            var style = new OdtGraphicStyle(properties);

            // A null name marks the default graphic style and replaces any earlier default. A
            // named style overwrites an earlier entry with the same name through the indexer
            // instead of throwing. The value of the assignment, the new style, is returned in both
            // cases.
            if (name != null)
            {
                return context.GraphicStyles[name] = style;
            }
            else
            {
                return context.DefaultGraphicStyle = style;
            }
        }


    }
}
