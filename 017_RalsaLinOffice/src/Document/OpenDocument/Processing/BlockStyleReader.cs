/*
 * Turns an ODF paragraph style element into paragraph and character format data and records it in
 * the shared reader context. ReadParagraphStyle walks the style's child elements: text properties
 * go to InlineStyleReader, and paragraph properties go to ReadParagraphProperties.
 * ReadParagraphProperties maps fo: and style: attributes onto ParagraphFormatData, then merges the
 * per-side and shorthand border and padding values, then reads drop-cap and tab-stop children.
 * Attributes not handled are passed to OdtExtensions.PrintSkippedAttributeInfo and otherwise
 * ignored. The finished style is stored either under its name or as the context's default
 * paragraph style.
 */
using System.Collections.Generic;
using RalsaLin.Office.Document.OpenDocument.Models;
using RalsaLin.Office.Document.OpenDocument.Styles;
using RalsaLin.Office.Document.StyleImplementation;

namespace RalsaLin.Office.Document.OpenDocument.Processing;

internal static class BlockStyleReader
{
    /// <summary>
    /// Builds drop-cap settings from the current element's attributes, keeping the
    /// OdtDropCapProperties defaults for any attribute that is absent. Length and lines use
    /// int.Parse, so a non-integer value throws instead of being skipped.
    /// </summary>
    private static OdtDropCapProperties ReadDropCap(OdtXmlTextReader reader)
    {
        var dropCapProps = new OdtDropCapProperties();
        foreach (var attribute in reader.GetAttributes())
        {
            switch (attribute.Key)
            {
                case "style:length":
                    dropCapProps.Length = int.Parse(attribute.Value);
                    break;
                case "style:lines":
                    dropCapProps.Lines = int.Parse(attribute.Value);
                    break;
                default:
                    OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);
                    break;
            }
        }
        return dropCapProps;
    }

    /// <summary>
    /// A missing attribute keeps its starting value here, so a bare tab-stop element yields
    /// position 0 with no alignment and no leader.
    /// </summary>
    private static TabStop ReadTabStop(OdtXmlTextReader reader)
    {
        var alignment = TabStopAlignment.None;
        double position = 0;
        var leader = TabStopLeader.None;
        foreach (var attribute in reader.GetAttributes())
        {
            switch (attribute.Key)
            {
                case "style:type":
                    alignment = attribute.Value.ToTabStopAlignment();
                    break;
                case "style:position":
                    position = attribute.Value.ToPoint();
                    break;
                case "style:leader-style":
                    leader = attribute.Value.ToTabStopLeader();
                    break;
                default:
                    OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);
                    break;
            }
        }
        return new TabStop(position, alignment, leader);
    }

    /// <summary>
    /// Because this is a yield iterator, the reader only advances as the caller enumerates.
    /// Children other than style:tab-stop are passed over without reading their attributes.
    /// </summary>
    private static IEnumerable<TabStop> ReadTabStops(OdtXmlTextReader reader)
    {
        foreach (var name in reader.ReadChildren())
        {
            if (name == "style:tab-stop")
            {
                yield return ReadTabStop(reader);
            }
        }
    }

    /// <summary>
    /// Attributes are read first and children second. Both out values stay null unless the matching
    /// attribute or child element is present. Only props is returned. The ParagraphFormat built
    /// over it is used to set background and borders and is then discarded.
    /// </summary>
    private static ParagraphFormatData ReadParagraphProperties(
        OdtXmlTextReader reader,
        OdtReaderContext context,
        out int? pageNumber,
        out OdtDropCapProperties? dropCapProperties)
    {
        var props = new ParagraphFormatData()
        {
            Document = context.Document,
        };
        var format = new ParagraphFormat(props);
        // Side-specific and shorthand values for padding, border and line width are held until
        // every attribute is seen. Attribute order is arbitrary, and each side needs both values
        // together.
        int? padding = null;
        int? bottomPadding = null;
        int? leftPadding = null;
        int? rightPadding = null;
        int? topPadding = null;
        OdtFoBorder? fo_border = null;
        OdtFoBorder? fo_border_bottom = null;
        OdtFoBorder? fo_border_left = null;
        OdtFoBorder? fo_border_right = null;
        OdtFoBorder? fo_border_top = null;
        OdtStyleBorderLine? styleBorder = null;
        OdtStyleBorderLine? styleBorderBottom = null;
        OdtStyleBorderLine? styleBorderLeft = null;
        OdtStyleBorderLine? styleBorderRight = null;
        OdtStyleBorderLine? styleBorderTop = null;
        pageNumber = null;
        dropCapProperties = null;
        foreach (var attribute in reader.GetAttributes())
        {
            switch (attribute.Key)
            {
                case "fo:background-color":
                    // A color that ToColor cannot resolve becomes Color.Empty instead of null.
                    format.BackgroundColor = attribute.Value.ToColor(null) ?? Color.Empty;
                    break;
                case "fo:border":
                    fo_border = OdtFoBorder.Parse(attribute.Value, MultipleBorderTypes.Outside);
                    break;
                case "fo:border-bottom":
                    fo_border_bottom = OdtFoBorder.Parse(attribute.Value, MultipleBorderTypes.Bottom);
                    break;
                case "fo:border-left":
                    fo_border_left = OdtFoBorder.Parse(attribute.Value, MultipleBorderTypes.Left);
                    break;
                case "fo:border-right":
                    fo_border_right = OdtFoBorder.Parse(attribute.Value, MultipleBorderTypes.Right);
                    break;
                case "fo:border-top":
                    fo_border_top = OdtFoBorder.Parse(attribute.Value, MultipleBorderTypes.Top);
                    break;
                case "fo:break-before":
                    // Both flags are rewritten on every occurrence. "page" sets only
                    // PageBreakBefore, "column" sets only ColumnBreakBefore, and any other value
                    // such as "auto" clears both.
                    props.PageBreakBefore = attribute.Value == "page";
                    props.ColumnBreakBefore = attribute.Value == "column";
                    break;
                case "fo:keep-together":
                    // Any value other than "always" or "auto" sets null rather than a boolean.
                    props.KeepLinesTogether = attribute.Value switch
                    {
                        "always" => true,
                        "auto" => false,
                        _ => null,
                    };
                    break;
                case "fo:keep-with-next":
                    props.KeepWithNext = attribute.Value switch
                    {
                        "always" => true,
                        "auto" => false,
                        _ => null,
                    };
                    break;
                case "fo:line-height":
                    {
                        // For "150%" the value is 150 and the unit is "%", giving LineSpacing 1.5
                        // with the Multiple rule. A value with a length unit is converted to
                        // points and uses the Exactly rule.
                        double value = attribute.Value.ToLength(out string? unit);
                        if (unit == "%")
                        {
                            props.LineSpacing = value / 100;
                            props.LineSpacingRule = LineSpacingRule.Multiple;
                        }
                        else
                        {
                            props.LineSpacing = value.ToPoint(unit.ToLengthUnit().Value);
                            props.LineSpacingRule = LineSpacingRule.Exactly;
                        }
                        break;
                    }
                case "fo:margin-bottom":
                    props.SpaceAfter = attribute.Value.ToPoint();
                    break;
                case "fo:margin-left":
                    props.LeftIndentation = attribute.Value.ToPoint();
                    break;
                case "fo:margin-right":
                    props.RightIndentation = attribute.Value.ToPoint();
                    break;
                case "fo:margin-top":
                    props.SpaceBefore = attribute.Value.ToPoint();
                    break;
                case "fo:padding":
                    // Padding is kept as a whole number; the point value is rounded by RoundToInt.
                    padding = attribute.Value.ToPoint().RoundToInt();
                    break;
                case "fo:padding-bottom":
                    bottomPadding = attribute.Value.ToPoint().RoundToInt();
                    break;
                case "fo:padding-left":
                    leftPadding = attribute.Value.ToPoint().RoundToInt();
                    break;
                case "fo:padding-right":
                    rightPadding = attribute.Value.ToPoint().RoundToInt();
                    break;
                case "fo:padding-top":
                    topPadding = attribute.Value.ToPoint().RoundToInt();
                    break;
                case "fo:orphans":
                    // An orphans count of 2 or more turns WidowControl on, and 1 or 0 turns it
                    // off. A non-integer value throws from int.Parse.
                    props.WidowControl = int.Parse(attribute.Value) > 1;
                    break;
                case "fo:text-align":
                    props.Alignment = attribute.Value.ToHorizontalAlignment();
                    break;
                case "fo:text-indent":
                    // The sign is flipped, so a positive first-line indent in the file becomes a
                    // negative SpecialIndentation, and a negative one becomes positive.
                    props.SpecialIndentation = -attribute.Value.ToPoint();
                    break;
                case "style:border-line-width":
                    styleBorder = OdtStyleBorderLine.Parse(attribute.Value);
                    break;
                case "style:border-line-width-bottom":
                    styleBorderBottom = OdtStyleBorderLine.Parse(attribute.Value);
                    break;
                case "style:border-line-width-left":
                    styleBorderLeft = OdtStyleBorderLine.Parse(attribute.Value);
                    break;
                case "style:border-line-width-right":
                    styleBorderRight = OdtStyleBorderLine.Parse(attribute.Value);
                    break;
                case "style:border-line-width-top":
                    styleBorderTop = OdtStyleBorderLine.Parse(attribute.Value);
                    break;
                case "style:contextual-spacing":
                    props.NoSpaceBetweenParagraphsOfSameStyle = attribute.Value == "true";
                    break;
                case "style:join-border":
                    props.JoinBorder = attribute.Value == "true";
                    break;
                // This writes the same two properties as fo:line-height, so if both attributes
                // appear, the one read last decides the spacing.
                case "style:line-height-at-least":
                    props.LineSpacing = attribute.Value.ToPoint();
                    props.LineSpacingRule = LineSpacingRule.AtLeast;
                    break;
                case "style:page-number":
                    // Unlike fo:orphans, a non-numeric page number is tolerated here and simply
                    // leaves pageNumber null.
                    if (int.TryParse(attribute.Value, out int pageNumberI))
                    {
                        pageNumber = pageNumberI;
                    }
                    break;
                case "style:writing-mode":
                    props.RightToLeft = attribute.Value.IsRightToLeft();
                    break;
                default:
                    OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);
                    break;
            }
        }

        // For each side, SetBorder gets the side-specific value followed by the shorthand value,
        // for the fo border, the style line width and the padding in turn.
        FormatReaderUtility.SetBorder(format.Borders, MultipleBorderTypes.Bottom,
            fo_border_bottom, fo_border, styleBorderBottom, styleBorder, bottomPadding, padding);
        FormatReaderUtility.SetBorder(format.Borders, MultipleBorderTypes.Left,
            fo_border_left, fo_border, styleBorderLeft, styleBorder, leftPadding, padding);
        FormatReaderUtility.SetBorder(format.Borders, MultipleBorderTypes.Right,
            fo_border_right, fo_border, styleBorderRight, styleBorder, rightPadding, padding);
        FormatReaderUtility.SetBorder(format.Borders, MultipleBorderTypes.Top,
            fo_border_top, fo_border, styleBorderTop, styleBorder, topPadding, padding);

        // Only drop-cap and tab-stops children are handled. Any other child element is enumerated
        // past without being read.
        foreach (var name in reader.ReadChildren())
        {
            switch (name)
            {
                case "style:drop-cap":
                    dropCapProperties = ReadDropCap(reader);
                    break;
                case "style:tab-stops":
                    // New stops are appended after any tabs already in props, starting from
                    // TabStopCollectionData.Empty when there are none. Insert's result is assigned
                    // back on each pass. With two tab-stop children they are inserted at index 0
                    // and then at index 1, which keeps document order.
                    var tabStops = props.Tabs ?? TabStopCollectionData.Empty;
                    foreach (var tabStop in ReadTabStops(reader))
                    {
                        tabStops = tabStops.Insert(tabStops.Count, tabStop);
                    }
                    props.Tabs = tabStops;
                    break;
            }
        }

        return props;
    }

    /// <summary>
    /// Reads one paragraph style element and returns the stored style. A null name marks the
    /// default style, and any other name registers a named style.
    /// </summary>
    public static OdtStyleBase ReadParagraphStyle(OdtXmlTextReader reader, OdtReaderContext context, string? name)
    {
        ParagraphFormatData? props = null;
        CharacterFormatData? charProps = null;
        int? pageNumber = null;
        bool? baseDirChanged = null;
        // If a child kind appears more than once, the later one replaces the earlier result.
        foreach (var child in reader.ReadChildren())
        {
            switch (child)
            {
                case "style:text-properties":
                    charProps = InlineStyleReader.ReadTextProperties(reader, context, out baseDirChanged);
                    break;
                case "style:paragraph-properties":
                    props = ReadParagraphProperties(reader, context, out pageNumber, out var dropCapProperties);
                    if (dropCapProperties != null)
                    {
                        // The drop cap is recorded under the style name only when the properties
                        // element contained a style:drop-cap child. Reading a style with the same
                        // name again replaces that entry.
                        context.DropCapProperties[name] = dropCapProperties.Value;
                    }
                    break;
            }
        }
        // A style with no properties child still gets empty format data, so OdtParagraphStyle
        // never receives null.
        props ??= new ParagraphFormatData();
        charProps ??= new CharacterFormatData();
        // The flag from the text properties is copied to SuppressAutoHyphens only when
        // ReadTextProperties set it. Otherwise the value from the paragraph properties stays as it
        // is.
        if (baseDirChanged != null)
        {
            props.SuppressAutoHyphens = baseDirChanged;
        }

        var style = new OdtParagraphStyle(props, charProps, pageNumber);
        // The assignment expression both stores the style and returns it. A repeated name
        // overwrites the earlier entry in ParagraphStyles, and an unnamed style replaces
        // DefaultParagraphStyle.
        return name != null ?
            (context.ParagraphStyles[name] = style) :
            (context.DefaultParagraphStyle = style);
    }
}
