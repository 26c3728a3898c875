namespace External.Rendering.DocumentObjectModel
{
    // Enums of the rendering object model.

    internal enum TextDirection
    {
        LeftToRight,
        TopToBottom,
        BottomToTop,
        Horizontal,
        Up,
    }

    internal enum Side
    {
        Left,
        Top,
        Right,
        Bottom,
    }

    internal enum BorderType
    {
        Top,
        Left,
        Bottom,
        Right,
        Horizontal,
        Vertical,
        DiagonalDown,
        DiagonalUp,
    }

    internal enum BorderStyle
    {
        None,
        Empty,
        Single,
        Double,
        Dot,
        DashSmallGap,
        DashLargeGap,
        DashDot,
        DashDotDot,
    }

    internal enum TabAlignment
    {
        Left,
        Center,
        Right,
        Decimal,
    }

    internal enum TabLeader
    {
        Spaces,
        Dots,
        Dashes,
        Lines,
        Heavy,
    }

    internal enum ParagraphAlignment
    {
        Left,
        Center,
        Right,
        Justify,
    }

    internal enum Underline
    {
        None,
        Single,
        Words,
        Double,
        Dotted,
        Dash,
        DotDash,
        DotDotDash,
    }

    internal enum BreakType
    {
        BreakNextPage,
        BreakNextColumn,
        Continuous,
        BreakEvenPage,
        BreakOddPage,
    }

    internal enum HyperlinkType
    {
        Local,
        Web,
        File,
    }

    internal enum WidthUnit
    {
        Auto,
        Point,
        Percent,
    }

    internal enum SymbolName
    {
        LineBreak,
        Tab,
        CarriageReturn,
    }
}

namespace External.Rendering.DocumentObjectModel.Shapes
{
    internal enum RelativeHorizontal
    {
        Margin,
        Page,
        Column,
        Character,
        LeftMargin,
        RightMargin,
        InsideMargin,
        OutsideMargin,
    }

    internal enum RelativeVertical
    {
        Margin,
        Page,
        Paragraph,
        Line,
        TopMargin,
        BottomMargin,
        InsideMargin,
        OutsideMargin,
    }

    internal enum ShapePosition
    {
        Undefined,
        Left,
        Right,
        Center,
        Top,
        Bottom,
        Inside,
        Outside,
    }

    internal enum WrapStyle
    {
        None,
        TopBottom,
        InFrontOfText,
        Square,
    }
}

namespace External.Rendering.DocumentObjectModel.Tables
{
    internal enum RowHeightRule
    {
        Auto,
        AtLeast,
        Exact,
    }
}

namespace External.Rendering
{
    internal enum BlockBreakType
    {
        None,
        Page,
        Column,
    }
}

namespace External.Rendering.DocumentObjectModel
{
    internal enum UnitType
    {
        Point,
        Centimeter,
        Inch,
        Millimeter,
    }
}
