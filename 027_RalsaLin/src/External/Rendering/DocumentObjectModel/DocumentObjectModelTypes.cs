// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;

namespace External.Rendering.DocumentObjectModel
{
    internal interface IDocumentElementsContainer
    {
        DocumentElements Elements { get; }
    }

    internal interface IBlockParent
    {
    }

    internal interface IParagraphElementsContainer
    {
    }

    internal abstract class ParagraphElement : DocumentObject
    {
    }

    internal sealed class Footnote : ParagraphElement, IParagraphElementsContainer
    {
    }

    internal sealed class ParagraphBorders : Borders
    {
    }

    internal sealed class PageBorders : Borders
    {
    }

    internal enum TabPositioningBase
    {
        Margin,
        Indent,
    }

    internal enum VerticalAlignment
    {
        Top,
        Center,
        Bottom,
    }

    internal enum OutlineLevel
    {
        BodyText,
        Level1,
        Level2,
        Level3,
        Level4,
        Level5,
        Level6,
        Level7,
        Level8,
        Level9,
    }

    internal enum LineSpacingRule
    {
        Single,
        OnePtFive,
        Double,
        AtLeast,
        Exactly,
        Multiple,
        Grid,
    }

    internal enum LineNumberRestartSetting
    {
        None,
        NewPage,
        NewSection,
        Continuous,
    }
}
